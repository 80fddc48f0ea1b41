' Prepares the report overview form when it opens. It restores the window position, grid column
' widths and display options from the current user's registry, or falls back to fixed defaults
' when nothing is stored or a read fails. It then sets menu check marks, tab order, permissions
' and colours from those values. Next it picks the employee short sign, proposes a report number
' and fills the grid and combo lists. The flags bolFertig and bolChange stay False during loading
' and are set True only at the end of their steps, so the order of the calls matters.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools


Partial Public Class FrmRapporteUebersicht
    Inherits Form

    ''' <summary>
    ''' Runs once on the form's Load event, in a fixed order: first shared flags, then registry
    ''' settings, then controls, and last the data that depends on the chosen employee.
    ''' </summary>
    Private Sub FrmRapporteUebersicht_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If gWoerterbuchAus = 0 Then
            'Rechtschreibprüfung aktivieren
            UltraSpellChecker_deutsch(UltraSpellChecker)
        Else
            ' With the dictionary switched off, spell checking is disabled only on the comment and
            ' remark fields.
            UltraSpellChecker.SetSpellCheckerSettings(TxtKommentar, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(False))
            UltraSpellChecker.SetSpellCheckerSettings(TxtBemerkung, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(False))
        End If

        ' The report type codes are the characters "0" and "1". The invoice type starts as the
        ' first of them.
        strRapportArt1 = "0"c
        strRapportArt2 = "1"c
        bolMitarbeiter = True

        DtpRapDat.Value = DateTime.Today
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = DateTime.Today
        gFakturenArt = strRapportArt1
        ' Both flags stay False until loading is finished. bolFertig is set True just before the
        ' grid is filled, and bolChange is set True after all the lists are filled.
        bolFertig = False
        bolChange = False
        ' Resets the shared display flags first. Both registry branches below then set them again,
        ' either from stored values or to False.
        gZeitAusEin = False
        gZeitStdMin = False
        gTageszeitenEinAus = False
        gFWAusEin = False
        gProInfoAusEin = False
        gTabProNr = False
        gTabAnsNr = False
        gTabAnsBet = False
        gTabLstBez = False
        gPositionshalter = False

        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim aSoftware As String
        Dim intSpalteRapId As Short
        Dim intSpalteAnsatzNr As Short
        Dim intSpalteLeiFak As Short
        Dim intSpalteBetrag As Short
        Dim intSpalteFakNr As Short
        Dim intSpalteRabatt As Short
        Dim intSpalteProAnz As Short
        Dim intSpaltenZeitEin As Short
        Dim intSpaltenZeitAus As Short
        Dim strPfadReg As String
        Dim key As Microsoft.Win32.RegistryKey = Nothing

        ' Starts from this software's own name and registry path.
        aSoftware = gSoftware
        strPfadReg = gPfadReg

        ' Until error handling is switched off at L1, any runtime error (a missing key or a value
        ' that can't be converted) jumps to L0. The defaults there then replace whatever was
        ' already read.
        On Error GoTo L0
        ' If FuncRegistry reports no WindowState value under "SIEMI2023", the code switches to the
        ' gSoftwareVV name and the gPfadRegVV path and tries to read that section instead.
        If FuncRegistry("CurrentUser", "RapportUebersicht", "WindowState", "SIEMI2023") = False Then
            aSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "RapportUebersicht", "WindowState", aSoftware) = True Then
            ' Opens the key with write access. Each GetValue result is an Object that is converted
            ' on assignment. A value that doesn't exist gives Nothing, which becomes 0 or False.
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "RapportUebersicht", True)
            intLeft = key.GetValue("Left")
            intTop = key.GetValue("Top")
            intWidth = key.GetValue("Width")
            intHeight = key.GetValue("Height")
            gxRapporteBearbeiten = key.GetValue("LeftRB")
            gyRapporteBearbeiten = key.GetValue("TopRB")
            intWindowState = key.GetValue("WindowState")
            ' intSpaltenRap needs at least 21 slots. Slots 0 to 20 map to the values Spalte0w to
            ' Spalte20w.
            intSpaltenRap(0) = key.GetValue("Spalte0w")
            intSpaltenRap(1) = key.GetValue("Spalte1w")
            intSpaltenRap(2) = key.GetValue("Spalte2w")
            intSpaltenRap(3) = key.GetValue("Spalte3w")
            intSpaltenRap(4) = key.GetValue("Spalte4w")
            intSpaltenRap(5) = key.GetValue("Spalte5w")
            intSpaltenRap(6) = key.GetValue("Spalte6w")
            intSpaltenRap(7) = key.GetValue("Spalte7w")
            intSpaltenRap(8) = key.GetValue("Spalte8w")
            intSpaltenRap(9) = key.GetValue("Spalte9w")
            intSpaltenRap(10) = key.GetValue("Spalte10w")
            intSpaltenRap(11) = key.GetValue("Spalte11w")
            intSpaltenRap(12) = key.GetValue("Spalte12w")
            intSpaltenRap(13) = key.GetValue("Spalte13w")
            intSpaltenRap(14) = key.GetValue("Spalte14w")
            intSpaltenRap(15) = key.GetValue("Spalte15w")
            intSpaltenRap(16) = key.GetValue("Spalte16w")
            intSpaltenRap(17) = key.GetValue("Spalte17w")
            intSpaltenRap(18) = key.GetValue("Spalte18w")
            intSpaltenRap(19) = key.GetValue("Spalte19w")
            intSpaltenRap(20) = key.GetValue("Spalte20w")
            gZeitAusEin = key.GetValue("ZeitAusEin")
            gZeitStdMin = key.GetValue("ZeitStdMin")
            gTageszeitenEinAus = key.GetValue("TageszeitenEinAus")
            gFWAusEin = key.GetValue("FWAusEin")
            gProInfoAusEin = key.GetValue("ProjektInfoAusEin")
            gProVorschauAusEin = key.GetValue("ProjektVorschauAusEin")
            gTabProNr = key.GetValue("TabulatorProNr")
            gTabAnsNr = key.GetValue("TabulatorAnsNr")
            gTabAnsBet = key.GetValue("TabulatorAnsBet")
            gTabLstBez = key.GetValue("TabulatorLstBez")
            gPositionshalter = key.GetValue("Positionshalter")
            ' When nothing is stored, sorting defaults to expression 0 and direction "2", the same
            ' as in the fallback branch.
            intSortExpression = key.GetValue("SortExpression", 0)
            strSortDirection = key.GetValue("SortDirection", "2")

            ' Column visibility flags default to 1 (shown) when the key exists but the value
            ' doesn't. In the fallback branch, by contrast, the ID and rate number columns default
            ' to 0.
            intSpalteRapId = key.GetValue("xRapporteId", 1)
            intSpalteAnsatzNr = key.GetValue("xAnsatzNummer", 1)
            intSpalteLeiFak = key.GetValue("xLeistungenFaktor", 1)
            intSpalteBetrag = key.GetValue("xBetrag", 1)
            intSpalteFakNr = key.GetValue("xFakturenNummer", 1)
            intSpalteRabatt = key.GetValue("xRabatt", 1)
            intSpalteProAnz = key.GetValue("xProAnzahl", 1)
            intSpaltenZeitEin = key.GetValue("xZeitEin", 1)
            intSpaltenZeitAus = key.GetValue("xZeitAus", 1)

            ' Only a stored 1 ticks the box. Any other value, including a missing one, clears it.
            If key.GetValue("RapportFensterProgrammStartAus") = 1 Then
                CbRapportFensterProgrammStartAus.Checked = True
            Else
                CbRapportFensterProgrammStartAus.Checked = False
            End If
            ' The key is closed here on the success path. On the error path it is closed at L0.
            key.Close()
            key = Nothing
        Else


' Reached when no settings exist or after any error while reading. Example defaults: the window
' opens at 0,0 with size 1200×700.
L0:
            If key IsNot Nothing Then key.Close()
            intLeft = 0
            intTop = 0
            intWidth = 1200
            intHeight = 700
            gxRapporteBearbeiten = 0
            gyRapporteBearbeiten = 0
            ' Any value other than 0 leads to a normal window state below, so this default of 2
            ' opens the form as a normal window, not maximised.
            intWindowState = 2
            intSpaltenRap(0) = 70
            intSpaltenRap(1) = 75
            intSpaltenRap(2) = 200
            intSpaltenRap(3) = 100
            intSpaltenRap(4) = 20
            intSpaltenRap(5) = 50
            intSpaltenRap(6) = 200
            intSpaltenRap(7) = 35
            intSpaltenRap(8) = 50
            intSpaltenRap(9) = 80
            intSpaltenRap(10) = 100
            intSpaltenRap(11) = 100
            intSpaltenRap(12) = 100
            intSpaltenRap(13) = 80
            intSpaltenRap(14) = 80
            intSpaltenRap(15) = 10
            intSpaltenRap(16) = 70
            intSpaltenRap(17) = 200
            intSpaltenRap(18) = 15
            intSpaltenRap(19) = 15
            intSpaltenRap(20) = 200
            gZeitAusEin = False
            gZeitStdMin = False
            gTageszeitenEinAus = False
            gFWAusEin = False
            gProInfoAusEin = False
            gProVorschauAusEin = False
            gTabProNr = False
            gTabAnsNr = False
            gTabAnsBet = False
            gTabLstBez = False
            gPositionshalter = False
            intSortExpression = 0
            strSortDirection = "2"
            ' Here only the ID and rate number columns start hidden. The other seven column flags
            ' start shown.
            intSpalteRapId = 0
            intSpalteAnsatzNr = 0
            intSpalteLeiFak = 1
            intSpalteBetrag = 1
            intSpalteFakNr = 1
            intSpalteRabatt = 1
            intSpalteProAnz = 1
            intSpaltenZeitEin = 1
            intSpaltenZeitAus = 1
            CbRapportFensterProgrammStartAus.Checked = False
        End If

L1:
        ' Switches error handling off, so errors from here on are raised normally.
        On Error GoTo 0
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight


        ' A stored 0 maximises the window. Every other value, including the default 2, gives a
        ' normal window with the size set above.
        If intWindowState = 0 Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If

        ' With gEigeneDaten set, the rate amount label and field are hidden. The rate number list
        ' stays enabled in both cases.
        If gEigeneDaten = True Then
            LblAnsatzBetrag.Visible = False
            UneAnsatzBetrag.Visible = False
            CmbAnsatzNr.Enabled = True
        Else
            LblAnsatzBetrag.Visible = True
            UneAnsatzBetrag.Visible = True
            CmbAnsatzNr.Enabled = True
        End If

        PopulateAnsatzNr()
        DatenAnzeigeLoeschen()
        ToolStripStatusLabel1.Text = "Rapport"
        'Ausdruck mit Mitarbeiter freigegeben, True=Ausdruck frei, False=Ausdruck gesperrt
        If Not FunkMenuFrei("mnuAusRapMit") Then
            ' Each print button is shown only when FunkMenuFrei grants its menu key:
            ' "mnuAusRapMit" for this one, "mnuAusRapArbD" for the second.
            BtnDrucken.Visible = False
        Else
            BtnDrucken.Visible = True
        End If

        If Not FunkMenuFrei("mnuAusRapArbD") Then
            BtnDrucken2.Visible = False
        Else
            BtnDrucken2.Visible = True
        End If

        'Menubutton TageszeitEinAus checken
        If gTageszeitenEinAus = True Then
            MnuTageszeitEinAus.Checked = True
        Else
            MnuTageszeitEinAus.Checked = False
        End If

        'Menubutton ZeitAusEin checken
        If gZeitAusEin = True Then
            MnuZeitAusEin.Checked = True
        Else
            MnuZeitAusEin.Checked = False
        End If

        'Menubutton ZeitStdMin checken
        If gZeitStdMin = True Then
            MnuZeitStdMin.Checked = True
        Else
            MnuZeitStdMin.Checked = False
        End If

        'Menubutton FWAusEin checken
        If gFWAusEin = True Then
            MnuFWAusEin.Checked = True
        Else
            MnuFWAusEin.Checked = False
        End If

        'Menubutton ProInfoAusEin checken
        If gProInfoAusEin = True Then
            MnuProInfoAusEin.Checked = True
        Else
            MnuProInfoAusEin.Checked = False
        End If

        'Menubutton ProVorschau checken
        If gProVorschauAusEin = True Then
            MnuProVorschau.Checked = True
        Else
            MnuProVorschau.Checked = False
        End If

        'Menubutton TabulatorProNr checken
        If gTabProNr = True Then
            ' A field that is switched into the tab sequence gets a low index (5, 7, 8 or 9). When
            ' switched out it gets the same number plus 100, for example 105, which puts it behind
            ' the regular entry fields.
            CmbProjekteNummer.TabIndex = 5
            MnuTabProNr.Checked = True
        Else
            CmbProjekteNummer.TabIndex = 105
            MnuTabProNr.Checked = False
        End If

        'Menubutton TabulatorAnsNr checken
        If gTabAnsNr = True Then
            CmbAnsatzNr.TabIndex = 8
            MnuTabAnsNr.Checked = True
        Else
            CmbAnsatzNr.TabIndex = 108
            MnuTabAnsNr.Checked = False
        End If

        'Menubutton TabulatorAnsBet checken
        If gTabAnsBet = True Then
            UneAnsatzBetrag.TabIndex = 9
            MnuTabAnsBet.Checked = True
        Else
            UneAnsatzBetrag.TabIndex = 109
            MnuTabAnsBet.Checked = False
        End If

        'Menubutton TabulatorLstBez checken
        If gTabLstBez = True Then
            CmbLeistungsbezeichnung.TabIndex = 7
            MnuTabLstBez.Checked = True
        Else
            CmbLeistungsbezeichnung.TabIndex = 107
            MnuTabLstBez.Checked = False
        End If

        'Menubutton Positionshalter checken
        If gPositionshalter = True Then
            MnuPositionshalter.Checked = True
        Else
            MnuPositionshalter.Checked = False
        End If

        If UneProAnzahl.Visible = True Then
            ' The quantity field joins the tab sequence at 14 only when it is visible. Otherwise
            ' it keeps its existing index.
            UneProAnzahl.TabIndex = 14
        End If

        'Berechtigung prüfen
        If gStatus > 7 Then
            BtnCopy.Enabled = False
        End If

        If gStatus > 6 Then
            CmbKurzzeichen.Enabled = False
        End If

        If gWoerterbuchAus = 0 Then
            BtnValidieren.Visible = True
        Else
            BtnValidieren.Visible = False
        End If

        Dim i As Short
        For i = 0 To TabControl1.TabCount - 1
            ' myArrColorBackColor is read in Color.FromArgb order: alpha, red, green, blue. The
            ' same colour is applied to every tab page and to the four panels below.
            TabControl1.TabPages(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        PanelBearbeiten.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PanelUebersicht.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PanelInfo.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PanelTageszeiten.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' The recording short sign starts as the login sign and may be replaced below.
        strKurzzRapErf = gKurzz
        PopulateMitarbeiter()
        intMitarbeiterId = MitarbeiterIdLesen(gKurzz)
        ' The expression gKurzz = "ADMIN" = False reads as "login sign is not ADMIN". A known
        ' employee other than ADMIN gets their own sign preselected in both lists. Otherwise the
        ' first list entry is used.
        If intMitarbeiterId > 0 And gKurzz = "ADMIN" = False Then
            CmbKurzzeichen.Text = gKurzz
            CmbKurzzeichen1.Text = gKurzz
        ElseIf CmbKurzzeichen.Items.Count > 0 Then
            CmbKurzzeichen.SelectedIndex = 0
            strKurzzRapErf = CmbKurzzeichen.Text
        Else

            ' Without any employee the rest of loading is skipped. bolFertig and bolChange then
            ' stay False, and the grid is never filled.
            strKurzzRapErf = ""
            bolMitarbeiter = False
            Exit Sub
        End If

        ' gRapNrVorschlag values 1 to 3 choose the label for the number proposal and switch it on.
        ' Both 0 and any other value mean no proposal.
        If gRapNrVorschlag = 0 Then
            MnuJJJJKW.Text = "keine Auswahl"
            gJJJJKW = False
        ElseIf gRapNrVorschlag = 1 Then
            MnuJJJJKW.Text = "Jahr, Monat, Tag aus/ein"
            gJJJJKW = True
        ElseIf gRapNrVorschlag = 2 Then
            MnuJJJJKW.Text = "Jahr und Kalenderwoche aus/ein"
            gJJJJKW = True
        ElseIf gRapNrVorschlag = 3 Then
            MnuJJJJKW.Text = "Jahr und Monat aus/ein"
            gJJJJKW = True
        Else
            MnuJJJJKW.Text = "keine Auswahl"
            gJJJJKW = False
        End If

        'Menubutton gJJJJKW einschalten
        If gJJJJKW <> 0 Then
            MnuJJJJKW.Checked = True
        Else
            MnuJJJJKW.Checked = False
        End If

        'Menubutton RapporteId
        If intSpalteRapId = 1 Then
            MnuRapporteId.Checked = True
        Else
            MnuRapporteId.Checked = False
        End If

        'Menubutton AnsatzNummer
        If intSpalteAnsatzNr = 1 Then
            MnuAnsatzNummer.Checked = True
        Else
            MnuAnsatzNummer.Checked = False
        End If

        'Menubutton Leistungen / Faktor
        If intSpalteLeiFak = 1 Then
            MnuLeistungenFaktor.Checked = True
        Else
            MnuLeistungenFaktor.Checked = False
        End If

        'Menubutton Betrag
        If intSpalteBetrag = 1 Then
            MnuBetrag.Checked = True
        Else
            MnuBetrag.Checked = False
        End If

        'Menubutton FakturenNummer
        If intSpalteFakNr = 1 Then
            MnuFakturenNummer.Checked = True
        Else
            MnuFakturenNummer.Checked = False
        End If

        'Menubutton Rabatt
        If intSpalteRabatt = 1 Then
            MnuRabatt.Checked = True
        Else
            MnuRabatt.Checked = False
        End If

        'Menubutton RapprtProAnzahl
        If intSpalteProAnz = 1 Then
            MnuProAnzahl.Checked = True
        Else
            MnuProAnzahl.Checked = False
        End If

        'Menubutton ZeitEin
        If intSpaltenZeitEin = 1 Then
            MnuZeitEinGrid.Checked = True
        Else
            MnuZeitEinGrid.Checked = False
        End If

        'Menubutton ZeitAus
        If intSpaltenZeitAus = 1 Then
            MnuZeitAusGrid.Checked = True
        Else
            MnuZeitAusGrid.Checked = False
        End If
        ' Proposes the next report number for the short sign now shown in the list.
        UneRapNr.Value = RapportNummerSetzen(CmbKurzzeichen.Text)
        bolFormatRapport = False
        ' bolFertig is set True just before the grid is filled and stays True for the rest of the
        ' form's life.
        bolFertig = True
        PopulateDataGrid()
        PopulateWaehrung()
        ' The employee ID is read again with the trimmed list text. That text can differ from the
        ' login sign when the first list entry was chosen above.
        gRapporteKurzz = CmbKurzzeichen.Text.Trim
        StdAnsMitLesen(gRapporteKurzz)
        intMitarbeiterId = MitarbeiterIdLesen(gRapporteKurzz)

        LblFakturiert.Visible = False
        LblVisum1abgegeben.Visible = False
        LblRapportArt.Text = ""
        LblRapportArt.Visible = False
        LblProjekt.Text = gProjektBezeichnungEZ
        ' Labels, menus and the tooltip are built from the configured project terms. For example,
        ' a term X in gProjektBezeichnungEW gives the label "X-Nr.".
        LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."
        MnuProInfoAusEin.Text = gProjektBezeichnungEZ & "info"
        MnuProVorschau.Text = gProjektBezeichnungEZ & "vorschau"
        MnuTabProNr.Text = "Tabulator " & gProjektBezeichnungEW & "-Nr."
        ToolTip1.SetToolTip(BtnProSuchen, gProjektBezeichnungEZ & " suchen")

        ' When project numbers are active, the number label carries the highlight colour.
        ' Otherwise the number controls are hidden, the project label is highlighted, and the
        ' search button moves into the number label's horizontal position.
        If gProjektNrAktiv = True Then
            LblProjektNr.Visible = True
            CmbProjekteNummer.Visible = True
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            LblProjektNr.Visible = False
            CmbProjekteNummer.Visible = False
            LblProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            BtnProSuchen.Left = LblProjektNr.Left
        End If

        PopulateProjekte()
        ' Escape triggers BtnClose and Enter triggers BtnQuit.
        CancelButton = BtnClose
        AcceptButton = BtnQuit

        ' bolChange is set True only after all lists and the grid have been filled.
        bolChange = True
        SeiteFrei()
        ' Clears the current report ID, row number and mode, so that no report is selected when
        ' the form opens.
        gRapporteId = 0
        intZeilenNr = 0
        strMode = ""

        'Antiquierte Buttons ein- und ausschalten
        BtnNeuSave.Text = "&Neu"
        ' The ampersand makes Alt+N the access key. Both buttons start disabled.
        BtnNeuSave.Enabled = False
        BtnQuit.Enabled = False

        ' Input starts at the report date, which was set to today at the start of loading.
        DtpRapDat.Focus()
    End Sub

End Class
