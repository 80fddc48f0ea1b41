' Restores and saves the Pendenzen list window's per-user layout and options in the Windows
' registry, and prepares the form when it opens. On load, the window bounds, 25 grid column
' widths, column-menu check states, the selected filter index and up to three sort criteria are
' read from the current-user registry key. If anything is missing or fails, built-in defaults are
' used. Load then picks the staff member, fills the lists and the Mit grid, and sets bolGestartet
' last. On close, the same registry values are written back under gPfadReg, unless FunkStop
' cancels the close.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.SIEMI2023.Common
Imports Microsoft.Win32

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole start-up in a fixed order: spell checking, registry settings, window bounds
    ''' and colours, staff member, lookup lists, grid, and finally the page lock and bolGestartet.
    ''' </summary>
    Private Sub FrmRapportePendenzenListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' bolMitarbeiter stays True unless no staff code can be found further down, where it is
        ' set False before leaving early.
        bolMitarbeiter = True
        ' A gWoerterbuchAus of 0 enables German spell checking; any other value turns it off for
        ' both text boxes and hides the validation buttons further down.
        If gWoerterbuchAus = 0 Then
            UltraSpellChecker_deutsch(UltraSpellChecker)
        Else
            UltraSpellChecker.SetSpellCheckerSettings(TxtKommentar, New SpellCheckerSettings(False))
            UltraSpellChecker.SetSpellCheckerSettings(TxtBemerkung, New SpellCheckerSettings(False))
        End If

        ' Stays False for the whole load and is set True only as the last step, so it also stays
        ' False if load exits early for lack of a staff member.
        bolGestartet = False

        Dim l As Integer
        Dim t As Integer
        Dim w As Integer
        Dim h As Integer
        Dim nWelchePendenzenindex As Integer
        Dim objRegistry As RegistryKey
        Dim strSoftwareCurrent As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        ' From here, any runtime error while reading the registry jumps to RegAbbrechen, so all
        ' stored values are replaced by the defaults rather than raising.
        On Error GoTo RegAbbrechen
        ' When no stored settings are found for "SIEMI2023", reading switches to gSoftwareVV and
        ' gPfadRegVV. Closing always writes to gPfadReg, so settings taken from that fallback are
        ' stored under the current path afterwards.
        If FuncRegistry("CurrentUser", "RapportePendenzenListe", "Left", "SIEMI2023") = False Then
            strSoftwareCurrent = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "RapportePendenzenListe", "Left", strSoftwareCurrent) = True Then
            ' CInt of a value missing from the key (Nothing) yields 0, so an absent single value
            ' reads as 0 rather than as the default below.
            objRegistry = Registry.CurrentUser.OpenSubKey(strPfadReg & "RapportePendenzenListe", True)
            l = CInt(objRegistry.GetValue("Left"))
            t = CInt(objRegistry.GetValue("Top"))
            w = CInt(objRegistry.GetValue("Width"))
            h = CInt(objRegistry.GetValue("Height"))

            ' Each of the 25 widths comes from "Spalte0w" to "Spalte24w", the same names the
            ' Closing handler writes.
            intSpalten(0) = CInt(objRegistry.GetValue("Spalte0w"))
            intSpalten(1) = CInt(objRegistry.GetValue("Spalte1w"))
            intSpalten(2) = CInt(objRegistry.GetValue("Spalte2w"))
            intSpalten(3) = CInt(objRegistry.GetValue("Spalte3w"))
            intSpalten(4) = CInt(objRegistry.GetValue("Spalte4w"))
            intSpalten(5) = CInt(objRegistry.GetValue("Spalte5w"))
            intSpalten(6) = CInt(objRegistry.GetValue("Spalte6w"))
            intSpalten(7) = CInt(objRegistry.GetValue("Spalte7w"))
            intSpalten(8) = CInt(objRegistry.GetValue("Spalte8w"))
            intSpalten(9) = CInt(objRegistry.GetValue("Spalte9w"))
            intSpalten(10) = CInt(objRegistry.GetValue("Spalte10w"))
            intSpalten(11) = CInt(objRegistry.GetValue("Spalte11w"))
            intSpalten(12) = CInt(objRegistry.GetValue("Spalte12w"))
            intSpalten(13) = CInt(objRegistry.GetValue("Spalte13w"))
            intSpalten(14) = CInt(objRegistry.GetValue("Spalte14w"))
            intSpalten(15) = CInt(objRegistry.GetValue("Spalte15w"))
            intSpalten(16) = CInt(objRegistry.GetValue("Spalte16w"))
            intSpalten(17) = CInt(objRegistry.GetValue("Spalte17w"))
            intSpalten(18) = CInt(objRegistry.GetValue("Spalte18w"))
            intSpalten(19) = CInt(objRegistry.GetValue("Spalte19w"))
            intSpalten(20) = CInt(objRegistry.GetValue("Spalte20w"))
            intSpalten(21) = CInt(objRegistry.GetValue("Spalte21w"))
            intSpalten(22) = CInt(objRegistry.GetValue("Spalte22w"))
            intSpalten(23) = CInt(objRegistry.GetValue("Spalte23w"))
            intSpalten(24) = CInt(objRegistry.GetValue("Spalte24w"))

            ' The late-bound compare treats a missing value as not equal to 1, so a missing flag
            ' leaves its menu item unchecked.
            If objRegistry.GetValue("DatumEingang") = 1 Then
                CmDatumEingang.Checked = True
            Else
                CmDatumEingang.Checked = False
            End If
            If objRegistry.GetValue("DatumErfasst") = 1 Then
                CmDatumErfasst.Checked = True
            Else
                CmDatumErfasst.Checked = False
            End If
            If objRegistry.GetValue("Monat1") = 1 Then
                CmMonat1.Checked = True
            Else
                CmMonat1.Checked = False
            End If
            If objRegistry.GetValue("Monat2") = 1 Then
                CmMonat2.Checked = True
            Else
                CmMonat2.Checked = False
            End If
            If objRegistry.GetValue("WiederholungAnzMte") = 1 Then
                CmWiederholungAnzMte.Checked = True
            Else
                CmWiederholungAnzMte.Checked = False
            End If
            If objRegistry.GetValue("FallNr") = 1 Then
                CmFallNr.Checked = True
            Else
                CmFallNr.Checked = False
            End If
            If objRegistry.GetValue("Jahr") = 1 Then
                CmJahr.Checked = True
            Else
                CmJahr.Checked = False
            End If
            If objRegistry.GetValue("DatumGeaendert") = 1 Then
                CmUpdatedDate.Checked = True
            Else
                CmUpdatedDate.Checked = False
            End If
            If objRegistry.GetValue("DatumNeu") = 1 Then
                CmDatumNeu.Checked = True
            Else
                CmDatumNeu.Checked = False
            End If
            If objRegistry.GetValue("AusblendenNachTage") = 1 Then
                CmAusblendenNachTage.Checked = True
            Else
                CmAusblendenNachTage.Checked = False
            End If
            If objRegistry.GetValue("FensterAbteilung") = 1 Then
                CmAbteilung.Checked = True
            Else
                CmAbteilung.Checked = False
            End If
            If objRegistry.GetValue("FensterProzentErledigt") = 1 Then
                CmProzentErledigt.Checked = True
            Else
                CmProzentErledigt.Checked = False
            End If
            If objRegistry.GetValue("Verantwortlicher") = 1 Then
                CmVerantwortlicher.Checked = True
            Else
                CmVerantwortlicher.Checked = False
            End If
            If objRegistry.GetValue("FensterFristIntern") = 1 Then
                CmFristIntern.Checked = True
            Else
                CmFristIntern.Checked = False
            End If
            If objRegistry.GetValue("FensterDauer") = 1 Then
                CmDauer.Checked = True
            Else
                CmDauer.Checked = False
            End If
            If objRegistry.GetValue("FensterPendenzenAus") = 1 Then
                CbFensterPendenzenAus.Checked = True
            Else
                CbFensterPendenzenAus.Checked = False
            End If
            nWelchePendenzenindex = CInt(objRegistry.GetValue("WelchePendenzen"))

            ' Fallbacks apply only to missing values: 1 for the first sort column and direction, 0
            ' (no criterion) for the second and third.
            arrSortExpression(0) = CShort(objRegistry.GetValue("SortExpression", 1))
            arrSortDirection(0) = CShort(objRegistry.GetValue("SortDirection", 1))
            arrSortExpression(1) = CShort(objRegistry.GetValue("SortExpression1", 0))
            arrSortDirection(1) = CShort(objRegistry.GetValue("SortDirection1", 0))
            arrSortExpression(2) = CShort(objRegistry.GetValue("SortExpression2", 0))
            arrSortDirection(2) = CShort(objRegistry.GetValue("SortDirection2", 0))

            ' "pro" is used when no value is stored; "pronr" is the other value this file checks
            ' for.
            strSortPro = CStr(objRegistry.GetValue("SortPro", "pro"))

            objRegistry.Close()
            objRegistry = Nothing
            ' Skips the defaults block after a complete read.
            GoTo Ende
        End If
' Reached when no settings exist or reading failed partway. Everything already read is
' overwritten; for example, an error at "Spalte10w" also resets widths 0 to 9 to the values below.
RegAbbrechen:
        l = 0
        t = 0
        w = 800
        h = 600
        intSpalten(0) = 50
        intSpalten(1) = 200
        intSpalten(2) = 80
        intSpalten(3) = 200
        intSpalten(4) = 55
        intSpalten(5) = 55
        intSpalten(6) = 100
        intSpalten(7) = 400
        intSpalten(8) = 120
        intSpalten(9) = 100
        intSpalten(10) = 100
        intSpalten(11) = 100
        intSpalten(12) = 100
        intSpalten(13) = 100
        intSpalten(14) = 100
        intSpalten(15) = 100
        intSpalten(16) = 100
        intSpalten(17) = 100
        intSpalten(18) = 185
        intSpalten(19) = 100
        intSpalten(20) = 100
        intSpalten(21) = 100
        intSpalten(22) = 100
        intSpalten(23) = 100
        intSpalten(24) = 100
        CmDatumEingang.Checked = False
        CmDatumErfasst.Checked = False
        CmMonat1.Checked = False
        CmMonat2.Checked = False
        CmWiederholungAnzMte.Checked = False
        CmAusblendenNachTage.Checked = False
        CmFallNr.Checked = False
        CmJahr.Checked = False
        CmUpdatedDate.Checked = False
        CmDatumNeu.Checked = False
        CmAbteilung.Checked = False
        CbFensterPendenzenAus.Checked = False
        CmProzentErledigt.Checked = False
        CmVerantwortlicher.Checked = False
        CmFristIntern.Checked = False
        CmDauer.Checked = False
        nWelchePendenzenindex = 0
        arrSortExpression(0) = 0
        ' Direction 2 here matches what Closing saves when the grid has no sort, with 2 meaning
        ' not ascending.
        arrSortDirection(0) = 2
        arrSortExpression(1) = 0
        arrSortDirection(1) = 0
        arrSortExpression(2) = 0
        arrSortDirection(2) = 0
        strSortPro = "pro"
Ende:
        ' Only still open when an error jumped here mid-read; after a full read the key was
        ' already closed and set to Nothing.
        If objRegistry IsNot Nothing Then objRegistry.Close()
        Left = l
        Top = t
        Width = w
        Height = h
        ' The stored bounds are applied first, then the window is forced to Normal so they take
        ' effect rather than a maximised or minimised state.
        WindowState = FormWindowState.Normal

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""

        If gWoerterbuchAus = 0 Then
            BtnValidieren.Visible = True
            BtnValidieren2.Visible = True
        Else
            BtnValidieren.Visible = False
            BtnValidieren2.Visible = False
        End If

        ' One stored index drives all three filter combos; only CmbWelchePendenzen's index is
        ' saved on close.
        CmbWelchePendenzen.SelectedIndex = nWelchePendenzenindex
        CmbWelchePendenzen2.SelectedIndex = nWelchePendenzenindex
        CmbWelchePendenzen3.SelectedIndex = nWelchePendenzenindex


        ' With project numbers inactive, any stored "pronr" is replaced by "pro". A stored "pronr"
        ' only takes effect when project numbers are switched on.
        If gProjektNrAktiv = True Then
            ' Tab index 5 places the project-number combo in the input order; when hidden it is
            ' moved to 105.
            CmbProjekteNummer.TabIndex = 5
            LblProjektNr.Visible = True
            CmbProjekteNummer.Visible = True
            LbProNrSuche.Visible = True
            CmbProjektNummerSuche.Visible = True
        Else
            CmbProjekteNummer.TabIndex = 105
            LblProjektNr.Visible = False
            CmbProjekteNummer.Visible = False
            LbProNrSuche.Visible = False
            CmbProjektNummerSuche.Visible = False
            strSortPro = "pro"
        End If
        ' The label of the active project sort key is coloured with myArrColorMarkierung3, whose
        ' four entries go to Color.FromArgb as alpha, red, green and blue.
        If strSortPro = "pronr" Then
            LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
                 myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            LblProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), _
                myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))


        Dim h1 As Short
        ' Every tab page, both panels and the info label get the same back colour as the form.
        For h1 = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages.Item(h1).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        PanelBearbeiten.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PanelInfo.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblProInfo.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateMitarbeiter()

        intMitarbeiterId = MitarbeiterIdLesen(gKurzz)

        ' The logged-in code is kept only when it resolves to an Id above 0 and is not "ADMIN";
        ' otherwise the first entry of the staff list is selected.
        If intMitarbeiterId > 0 And gKurzz <> "ADMIN" Then
            CmbKurzzeichen.Text = gKurzz
        Else
            If CmbKurzzeichen.Items.Count > 0 Then
                CmbKurzzeichen.SelectedIndex = 0
                ' The global gKurzz is replaced by the chosen list entry, so later code sees this
                ' code rather than the login code.
                gKurzz = CmbKurzzeichen.Text
                intMitarbeiterId = MitarbeiterIdLesen(gKurzz)
            Else
                ' With an empty staff list, load stops here: no lookup lists or grid are filled,
                ' Seite1Sperren is not called and bolGestartet stays False.
                gKurzz = ""
                bolMitarbeiter = False
                Exit Sub
            End If
        End If

        ' Keeps the clerk combo on the same position as the code combo, pairing the two lists by
        ' index.
        CmbSachbearbeiter.SelectedIndex = CmbKurzzeichen.SelectedIndex

        ' The staff member's department is looked up by the Id found above. When the code came
        ' from the list, the Id is read again for that entry.
        intAbteilungId = AbteilungIdLesenMitarbeiter(intMitarbeiterId)
        ' Turns the department Id into the text kept in strAbteilungMitarbeiter.
        strAbteilungMitarbeiter = AbteilungLesen(intAbteilungId)

        PopulatePendenzArten()
        PopulateMonate()
        PopulatePrioritaet()
        PopulateAbteilung()

        ' The label texts come from the global project names; the number label appends "-Nr.".
        LblProjekt.Text = gProjektBezeichnungEZ
        LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."

        PopulateProjekte()

        ' Reset to False right before the first fill of the Mit grid; the Pro and Abt flags are
        ' reset after it.
        bolFormatDataGridMit = False
        PopulateDataGridPendenzenMit()

        ' Runs after the grid fill so the detail fields start empty.
        DatenAnzeigeLoeschen()

        bolFormatDataGridPro = False
        bolFormatDataGridAbt = False

        ' Clears the last remembered comment and remark texts and the mode, so no edit state
        ' carries over from an earlier opening.
        strKommentarLast = ""
        strBemerkungLast = ""

        strMode = ""
        strTabWoher = ""

        ' The page lock comes before bolGestartet is set, and focus goes to the staff code combo
        ' last.
        Call Seite1Sperren()
        bolGestartet = True
        CmbKurzzeichen.Focus()

    End Sub

    ''' <summary>
    ''' Saves the layout and options back to the registry as the window closes; nothing is saved
    ''' when FunkStop returns True.
    ''' </summary>
    Private Sub FrmPendenzenListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim l As Integer

        ' A True result cancels the close and skips all saving.
        If FunkStop() = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Clears all three sort slots first, so any slot not filled from the grid below is saved
        ' as 0.
        For l = 0 To 2
            arrSortExpression(l) = 0
            arrSortDirection(l) = 0
        Next
        Dim objRegistry As RegistryKey
        Dim sortedColumns As SortedColumnsCollection
        Dim ncol As Short
        Dim i As Short

        Try

            Dim j As Integer
            ' intLetztesRegister decides which grid the 25 widths come from: 1 uses the Pro grid,
            ' 2 the Abt grid, and anything else the Mit grid. Only the Mit grid is checked for
            ' having columns.
            If intLetztesRegister = 1 Then
                For j = 0 To 24
                    intSpalten(j) = DataGridPendenzenPro.DisplayLayout.Bands(0).Columns(j).Width
                Next j
            ElseIf intLetztesRegister = 2 Then
                For j = 0 To 24
                    intSpalten(j) = DataGridPendenzenAbt.DisplayLayout.Bands(0).Columns(j).Width
                Next
            Else
                If DataGridPendenzenMit.DisplayLayout.Bands(0).Columns.Count > 0 Then
                    For j = 0 To 24
                        intSpalten(j) = DataGridPendenzenMit.DisplayLayout.Bands(0).Columns(j).Width
                    Next
                End If
            End If

            ' The sort criteria are always taken from the Mit grid, whichever tab was last active.
            If DataGridPendenzenMit.DisplayLayout.Bands(0).HasSortedColumns Then
                sortedColumns = DataGridPendenzenMit.DisplayLayout.Bands(0).SortedColumns
                ncol = sortedColumns.Count
                If ncol > 0 Then
                    For i = 0 To ncol - 1
                        ' Only the first three sorted columns are stored. A message is shown once
                        ' for each further column, so five sorted columns give two messages.
                        If i < 3 Then
                            arrSortExpression(i) = sortedColumns(i).Index
                            ' Stores 1 for an ascending indicator and 2 for any other, the same
                            ' codes Load reads back.
                            If DataGridPendenzenMit.DisplayLayout.Bands(0).Columns(arrSortExpression(i)).SortIndicator = SortIndicator.Ascending Then
                                arrSortDirection(i) = 1
                            Else
                                arrSortDirection(i) = 2
                            End If
                        Else
                            MsgBox("Es werden max. 3 Sortierkriterien gespeichert!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, gSoftwareText)
                        End If
                    Next
                End If
            Else
                ' With no sorting, the first slot is saved as column 0 with direction 2, the same
                ' as the load defaults.
                arrSortExpression(0) = 0
                arrSortDirection(0) = 2
            End If

            ' Writes always go to gPfadReg, never to the gPfadRegVV fallback, and the key is
            ' opened writable.
            objRegistry = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapportePendenzenListe", True)
            objRegistry.SetValue("Top", Me.Top)
            objRegistry.SetValue("Left", Me.Left)
            objRegistry.SetValue("Width", Me.Width)
            objRegistry.SetValue("Height", Me.Height)

            objRegistry.SetValue("Spalte0w", CInt(intSpalten(0)))
            objRegistry.SetValue("Spalte1w", CInt(intSpalten(1)))
            objRegistry.SetValue("Spalte2w", CInt(intSpalten(2)))
            objRegistry.SetValue("Spalte3w", CInt(intSpalten(3)))
            objRegistry.SetValue("Spalte4w", CInt(intSpalten(4)))
            objRegistry.SetValue("Spalte5w", CInt(intSpalten(5)))
            objRegistry.SetValue("Spalte6w", CInt(intSpalten(6)))
            objRegistry.SetValue("Spalte7w", CInt(intSpalten(7)))
            objRegistry.SetValue("Spalte8w", CInt(intSpalten(8)))
            objRegistry.SetValue("Spalte9w", CInt(intSpalten(9)))
            objRegistry.SetValue("Spalte10w", CInt(intSpalten(10)))
            objRegistry.SetValue("Spalte11w", CInt(intSpalten(11)))
            objRegistry.SetValue("Spalte12w", CInt(intSpalten(12)))
            objRegistry.SetValue("Spalte13w", CInt(intSpalten(13)))
            objRegistry.SetValue("Spalte14w", CInt(intSpalten(14)))
            objRegistry.SetValue("Spalte15w", CInt(intSpalten(15)))
            objRegistry.SetValue("Spalte16w", CInt(intSpalten(16)))
            objRegistry.SetValue("Spalte17w", CInt(intSpalten(17)))
            objRegistry.SetValue("Spalte18w", CInt(intSpalten(18)))
            objRegistry.SetValue("Spalte19w", CInt(intSpalten(19)))
            objRegistry.SetValue("Spalte20w", CInt(intSpalten(20)))
            objRegistry.SetValue("Spalte21w", CInt(intSpalten(21)))
            objRegistry.SetValue("Spalte22w", CInt(intSpalten(22)))
            objRegistry.SetValue("Spalte23w", CInt(intSpalten(23)))
            objRegistry.SetValue("Spalte24w", CInt(intSpalten(24)))

            If CmDatumEingang.Checked = False Then
                objRegistry.SetValue("DatumEingang", 0)
            Else
                objRegistry.SetValue("DatumEingang", 1)
            End If
            If CmDatumErfasst.Checked = False Then
                objRegistry.SetValue("DatumErfasst", 0)
            Else
                objRegistry.SetValue("DatumErfasst", 1)
            End If
            If CmMonat1.Checked = False Then
                objRegistry.SetValue("Monat1", 0)
            Else
                objRegistry.SetValue("Monat1", 1)
            End If
            If CmMonat2.Checked = False Then
                objRegistry.SetValue("Monat2", 0)
            Else
                objRegistry.SetValue("Monat2", 1)
            End If
            If CmWiederholungAnzMte.Checked = False Then
                objRegistry.SetValue("WiederholungAnzMte", 0)
            Else
                objRegistry.SetValue("WiederholungAnzMte", 1)
            End If
            If CmFallNr.Checked = False Then
                objRegistry.SetValue("FallNr", 0)
            Else
                objRegistry.SetValue("FallNr", 1)
            End If
            If CmJahr.Checked = False Then
                objRegistry.SetValue("Jahr", 0)
            Else
                objRegistry.SetValue("Jahr", 1)
            End If
            If CmUpdatedDate.Checked = False Then
                objRegistry.SetValue("DatumGeaendert", 0)
            Else
                objRegistry.SetValue("DatumGeaendert", 1)
            End If
            If CmDatumNeu.Checked = False Then
                objRegistry.SetValue("DatumNeu", 0)
            Else
                objRegistry.SetValue("DatumNeu", 1)
            End If
            If CmAusblendenNachTage.Checked = False Then
                objRegistry.SetValue("AusblendenNachTage", 0)
            Else
                objRegistry.SetValue("AusblendenNachTage", 1)
            End If
            If CmAbteilung.Checked = False Then
                objRegistry.SetValue("FensterAbteilung", 0)
            Else
                objRegistry.SetValue("FensterAbteilung", 1)
            End If
            If CmProzentErledigt.Checked = False Then
                objRegistry.SetValue("FensterProzentErledigt", 0)
            Else
                objRegistry.SetValue("FensterProzentErledigt", 1)
            End If
            If CmVerantwortlicher.Checked = False Then
                objRegistry.SetValue("Verantwortlicher", 0)
            Else
                objRegistry.SetValue("Verantwortlicher", 1)
            End If
            If CmFristIntern.Checked = False Then
                objRegistry.SetValue("FensterFristIntern", 0)
            Else
                objRegistry.SetValue("FensterFristIntern", 1)
            End If
            If CmDauer.Checked = False Then
                objRegistry.SetValue("FensterDauer", 0)
            Else
                objRegistry.SetValue("FensterDauer", 1)
            End If
            If CbFensterPendenzenAus.Checked = False Then
                objRegistry.SetValue("FensterPendenzenAus", 0)
            Else
                objRegistry.SetValue("FensterPendenzenAus", 1)
            End If
            ' A combo with no selection (-1) is saved as 0, so Load never sets an index of -1.
            If CmbWelchePendenzen.SelectedIndex >= 0 Then
                objRegistry.SetValue("WelchePendenzen", CmbWelchePendenzen.SelectedIndex)
            Else
                objRegistry.SetValue("WelchePendenzen", 0)
            End If

            objRegistry.SetValue("SortExpression", arrSortExpression(0))
            objRegistry.SetValue("SortDirection", arrSortDirection(0))
            objRegistry.SetValue("SortExpression1", arrSortExpression(1))
            objRegistry.SetValue("SortDirection1", arrSortDirection(1))
            objRegistry.SetValue("SortExpression2", arrSortExpression(2))
            objRegistry.SetValue("SortDirection2", arrSortDirection(2))
            ' At load, strSortPro was forced to "pro" while project numbers are inactive.
            objRegistry.SetValue("SortPro", strSortPro)

            objRegistry.Close()
            objRegistry = Nothing

        Catch ex As NotImplementedException
        Finally
            ' Only still open if an exception left the Try block early; after a normal run the key
            ' is already Nothing.
            If objRegistry IsNot Nothing Then objRegistry.Close()
        End Try
    End Sub

End Class
