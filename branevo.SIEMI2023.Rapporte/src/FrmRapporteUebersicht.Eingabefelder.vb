' Event handlers for the report entry form's input fields: they check entries when a field is left
' or a selection changes, keep paired combos in step, fill in defaults, call the recalculation
' routines and rewrite tab indices so the Tab or Enter key skips fields that do not apply. A
' project has to be chosen first, because PopulateLeistungen fills the service list only after a
' project is accepted, and the service code then drives BerechnenL and which time and currency
' fields are enabled. The flags bolStart, bolChange and bolFertig are shared with the rest of the
' form. Handlers that check them do nothing while the form loads or refills controls by code. Most
' Leave handlers end by storing the sender's tab index in intLastField.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten
Imports System.Data.OleDb

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The service combo text is read by position: the first six characters are the numeric code
    ''' and everything from the tenth character on is the description. For a 20-character entry,
    ''' Mid(text, 10, 11) returns characters 10 to 20. An empty item list means no project has been
    ''' accepted yet.
    ''' </summary>
    Private Sub CmbLeistungsCode_Leave(sender As Object, e As System.EventArgs) Handles CmbLeistungsCode.Leave
        'Prüfen der Eingabe
        If CmbLeistungsCode.Text.Trim.Length > 0 And CmbLeistungsCode.Items.Count > 0 Then
            ' The code is checked by LeistungenCodeOK with an empty second argument. Only when it
            ' passes are the description, rates, unit and defaults filled in.
            If LeistungenCodeOK(CmbLeistungsCode.Text, "") Then
                'Bezeichnung aus Code lesen
                CmbLeistungsbezeichnung.Text = Mid(CmbLeistungsCode.Text, 10, Len(CmbLeistungsCode.Text) - 9)
                'Leistungsansatz lesen
                LeistungenAnsaetzeLesen(Strings.Left(CmbLeistungsCode.Text, 6))
                ' A code with six or fewer characters after trimming skips the unit lookup, so
                ' CInt is only reached for entries longer than the bare code.
                If CmbLeistungsCode.Text.Trim.Length > 6 Then
                    'Einheit
                    LblEinheit.Text = LeistungenEinheitLesen(CInt(Strings.Left(CmbLeistungsCode.Text, 6)))
                End If
                ' gLstCode is a form-wide value that the comment and quantity lookups below read.
                ' It holds "0" when the text is too short to contain a six-character code.
                If CmbLeistungsCode.Text.Trim.Length > 5 Then
                    'Leistungscode zwischenspeichern
                    gLstCode = Mid(CmbLeistungsCode.Text, 1, 6)
                Else
                    gLstCode = "0"
                End If
                'Kommentar
                If TxtKommentar.Text.Trim.Length = 0 Then
                    ' The default comment is only loaded when the comment box is empty, so text
                    ' the user typed is never overwritten.
                    Dim strKommentar As String = FunkLstKommentar(gLstCode)
                    If strKommentar.Length > 0 Then
                        ' Each year tag is replaced with the current year plus or minus its
                        ' offset, taken from Today when the field is left. "<Jahr>" needs ">"
                        ' right after the word, so it cannot match inside the offset tags, and the
                        ' order of replacement does not change the result.
                        strKommentar = Replace(strKommentar, "<Jahr+2>", CStr(Year(Today()) + 2))
                        strKommentar = Replace(strKommentar, "<Jahr+1>", CStr(Year(Today()) + 1))
                        strKommentar = Replace(strKommentar, "<Jahr-1>", CStr(Year(Today()) - 1))
                        strKommentar = Replace(strKommentar, "<Jahr-2>", CStr(Year(Today()) - 2))
                        strKommentar = Replace(strKommentar, "<Jahr>", CStr(Year(Today())))
                    End If
                    'Textbox aktualisieren
                    TxtKommentar.Text = strKommentar
                End If
                'Anzahl (Wert nur, wenn noch keine Anzahl erfasst ist)
                If UneAnzahl.Value = 0 Then
                    ' The quantity default is applied only while the quantity is still zero, so a
                    ' quantity the user entered is kept.
                    UneAnzahl.Value = FunkAnzahl(gLstCode)
                End If
                'Berechnung Leistung (ohne ProAnzahl)
                BerechnenL()
                ' Foreign currency input is enabled only for codes from 400000 to 699999. For
                ' example 512000 enables it and 700000 disables it. A bare six-character code
                ' yields 0 here and disables both controls.
                If UneAnzahlFW.Visible Then
                    Dim intLstCode As Integer
                    If CmbLeistungsCode.Text.Trim.Length > 6 Then
                        intLstCode = CInt(Strings.Left(CmbLeistungsCode.Text, 6))
                    Else
                        intLstCode = 0
                    End If
                    'Fremdwährung
                    If intLstCode >= 400000 And intLstCode < 700000 Then
                        UneAnzahlFW.Enabled = True
                        CmbWaehrung.Enabled = True
                    Else
                        UneAnzahlFW.Enabled = False
                        CmbWaehrung.Enabled = False
                    End If
                End If
            Else
                'Nach falscher Eingabe erneut eingeben lassen
                MsgBox("Bitte eine gültige Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                ' After an invalid entry the text is selected and focus goes back to the combo, so
                ' the user has to correct it before moving on.
                CmbLeistungsCode.SelectAll()
                CmbLeistungsCode.Focus()
            End If
        ElseIf CmbLeistungsCode.Text.Trim.Length > 0 Then
            ' Text was typed while the service list is empty, so both service combos are cleared
            ' instead of keeping an unchecked code.
            MsgBox("Bitte zuerst " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbLeistungsbezeichnung.Text = ""
            CmbLeistungsCode.Text = ""
            CmbLeistungsCode.SelectedIndex = -1
            CmbLeistungsbezeichnung.SelectedIndex = -1
        End If
        ' When nothing is selected, both combos are set to -1 together, so the description combo
        ' never shows a selection the code combo does not have.
        If CmbLeistungsCode.SelectedIndex < 0 Then
            CmbLeistungsCode.SelectedIndex = -1
            CmbLeistungsbezeichnung.SelectedIndex = -1
        End If
        ' Datenfeld merken
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Selection from the list needs no validation, so only the description, rates, unit,
    ''' calculation and field enabling are updated. The comment and quantity defaults are left to
    ''' the Leave handler. CInt here expects the selected text to start with six digits.
    ''' SeiteGeaendert runs even when the text is empty.
    ''' </summary>
    Private Sub CmbLeistungsCode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbLeistungsCode.SelectionChanged
        'Prüfen der Eingabe
        If CmbLeistungsCode.Text.Trim.Length > 0 And CmbLeistungsCode.Items.Count > 0 Then
            'Bezeichnung aus Code lesen
            CmbLeistungsbezeichnung.Text = Mid(CmbLeistungsCode.Text, 10, Len(CmbLeistungsCode.Text) - 9)
            'Leistungsansatz lesen
            LeistungenAnsaetzeLesen(Strings.Left(CmbLeistungsCode.Text, 6))
            'Einheit
            LblEinheit.Text = LeistungenEinheitLesen(CInt(Strings.Left(CmbLeistungsCode.Text, 6)))
            'Berechnung Leistung (ohne ProAnzahl)
            BerechnenL()
            ' Stunden und Ansatz ein- oder ausblenden
            AnzeigeWennStdEinAus()
            ' Index 107 moves the description combo behind the normal sequence, so tabbing past a
            ' chosen code skips it. Its Enter handler sets it back to 7.
            CmbLeistungsbezeichnung.TabIndex = 107
        ElseIf CmbLeistungsCode.Text.Trim.Length > 0 Then
            MsgBox("Bitte zuerst " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbLeistungsbezeichnung.Text = ""
            CmbLeistungsCode.Text = ""
            CmbLeistungsCode.SelectedIndex = -1
            CmbLeistungsbezeichnung.SelectedIndex = -1
        End If

        ' Seite geändert
        SeiteGeaendert()

    End Sub

    ''' <summary>
    ''' Chooses the input mode from the six-digit service code. Codes below 400000 or from 900000 up
    ''' are time-based and enable hours, minutes, from/to time and rate. Codes from 400000 to 899999
    ''' disable them and set hours, minutes and rate amount to zero. For example, 450000 enables
    ''' foreign currency and disables time, 750000 disables both, and 950000 enables time only.
    ''' </summary>
    Private Sub AnzeigeWennStdEinAus()

        ' CInt throws when the first six characters are not numeric, so callers must hold a
        ' code-prefixed entry in the combo.
        Dim sngCode As Integer = CInt(Strings.Left(CmbLeistungsCode.Text, 6))

        If UneAnzahlFW.Visible Then
            'Fremdwährung
            If sngCode >= 400000 And sngCode < 700000 Then
                UneAnzahlFW.Enabled = True
                CmbWaehrung.Enabled = True
            Else
                UneAnzahlFW.Enabled = False
                CmbWaehrung.Enabled = False
            End If
        End If
        If sngCode < 400000 Or sngCode >= 900000 Then
            TxtZeitVon.Enabled = True
            BtnVonZeit.Enabled = True
            TxtZeitBis.Enabled = True
            BtnBisZeit.Enabled = True
            UneStunden.Enabled = True
            UneMinuten.Enabled = True
            CmbAnsatzNr.Enabled = True
            ' With gEigeneDaten set, the rate number can be chosen but the rate amount stays
            ' read-only even for time-based codes.
            If gEigeneDaten = True Then
                UneAnsatzBetrag.Enabled = False
            Else
                UneAnsatzBetrag.Enabled = True
            End If
        Else
            TxtZeitVon.Enabled = False
            BtnVonZeit.Enabled = False
            TxtZeitBis.Enabled = False
            BtnBisZeit.Enabled = False
            ' Hours, minutes and rate amount are zeroed so values entered under an earlier
            ' time-based code do not remain for a non-time service.
            UneStunden.Text = 0
            UneStunden.Enabled = False
            UneMinuten.Text = 0
            UneMinuten.Enabled = False
            CmbAnsatzNr.Enabled = False
            UneAnsatzBetrag.Enabled = False
            UneAnsatzBetrag.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Runs only after start-up and while changes are tracked. A typed project must both be a list
    ''' item and resolve to a non-zero id through ProjekteIdLesen.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(sender As Object, e As System.EventArgs) Handles CmbProjekteCode.Leave
        'Prüfen der Eingabe
        If bolStart = False And bolChange = True Then
            Dim intProId As Integer
            If CmbProjekteCode.Text.Trim.Length > 0 Then
                intProId = ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)
                ' Text that matches no item leaves SelectedIndex at -1, so both free text and an
                ' unknown id are rejected here.
                If CmbProjekteCode.SelectedIndex < 0 Or intProId = 0 Then
                    ' User ändert Text im Kurzzeichenfeld
                    MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    CmbProjekteCode.Text = ""
                    ' On rejection the combo is reset to the first item and refocused. The early
                    ' Return also skips storing intLastField.
                    CmbProjekteCode.SelectedIndex = 0
                    CmbProjekteCode.Focus()
                    Return
                Else
                    'Listenfeld Leistungen füllen
                    PopulateLeistungen()
                    ' Refilling the service list for the new project can drop the service already
                    ' on the page. In that case both service combos are reset to their first
                    ' entry.
                    Dim strLstCode As String = CmbLeistungsCode.Text
                    'Beim Update wird verhindert, dass eine an sich unzulässige Leistung gewählt wird
                    If strLstCode.Trim.Length > 0 AndAlso Not CmbLeistungsCode.IsItemInList(strLstCode) Then
                        MsgBox("Leistung <" & strLstCode & "> für " & gProjektBezeichnungEZ & " nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
                        CmbLeistungsCode.SelectedIndex = 0
                        CmbLeistungsbezeichnung.SelectedIndex = 0
                    End If
                    'Infos zum Projekt abrufen
                    If MnuProInfoAusEin.Checked Then
                        If CmbProjekteCode.Text.Trim.Length > 0 Then ProInfoEinlesen(CmbProjekteCode.Text.Trim)
                    Else
                        If CmbProjekteCode.Text.Trim.Length > 0 Then ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
                    End If
                    ' The project's recent services are shown whether full or short project info
                    ' is selected, unlike the project number Leave handler.
                    LetzteProjektLeistungenAnzeigen(intProId)
                    'Berechnung Projektanteil
                    BerechnenP()
                    'Berechnung Leistung (ohne ProAnzahl) nur, wenn in der Leistungsliste bereits eine Leistung gewählt wurde
                    If CmbLeistungsCode.Text.Trim.Length > 0 Then BerechnenL()
                    ' strProjektwahl keeps the last accepted project text for the rest of the
                    ' form.
                    strProjektwahl = CmbProjekteCode.Text
                    'Zusatz mit dem Rapportjahr vorbelegen
                    If TxtRapZusatz.Text.Trim = "" AndAlso (gRapportJahr = 2 And gRapportJahrPro > 0) Then TxtRapZusatz.Text = FunkRapJahr(CmbProjekteCode.Text)
                End If
            Else
                ' An empty project clears both service lists. The service Leave handler then
                ' reports that a project must be chosen first.
                CmbLeistungsCode.Items.Clear()
                CmbLeistungsbezeichnung.Items.Clear()
                SetProjekteNummerItem()
            End If
        End If
        ' Datenfeld merken
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Acts only on user selection: the Focused check keeps selections made by SetProjekteCodeItem
    ''' from the number combo from running this twice. It resets the rate number and project
    ''' quantity, reloads the discount and always overwrites the addition, unlike the Leave handler.
    ''' </summary>
    Private Sub CmbProjekteCode_SelectionChanged(sender As Object, e As EventArgs) Handles CmbProjekteCode.SelectionChanged
        If bolChange AndAlso CmbProjekteCode.Focused Then
            CmbAnsatzNr.SelectedIndex = 0
            UneProAnzahl.Value = 1
            UneRabatt.Value = ProjekteLeistungsrabattLesen(CmbProjekteCode.Text)
            TxtRapZusatz.Text = FunkRapJahr(CmbProjekteCode.Text)
            'In beiden Bezeichnungsfeldern denselben Eintrag (nach Auswahl) markieren
            SetProjekteNummerItem()
            ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
            'Seite geändert
            SeiteGeaendert()
        End If
    End Sub

    ''' <summary>
    ''' gTabProNr decides whether the project number follows the project code in tab order (5) or is
    ''' pushed back to 105.
    ''' </summary>
    Private Sub CmbProjekteCode_GotFocus(sender As Object, e As EventArgs) Handles CmbProjekteCode.Enter
        'Tabreihenfolge der Projektnummer festlegen
        If gTabProNr Then
            CmbProjekteNummer.TabIndex = 5
        Else
            CmbProjekteNummer.TabIndex = 105
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the project code handler, but syncs the code combo first, because every following
    ''' lookup reads CmbProjekteCode.Text.
    ''' </summary>
    Private Sub CmbProjekteNummer_SelectionChanged(sender As Object, e As EventArgs) Handles CmbProjekteNummer.SelectionChanged
        If bolChange AndAlso CmbProjekteNummer.Focused Then
            'In beiden Bezeichnungsfeldern denselben Eintrag (nach Auswahl) markieren
            SetProjekteCodeItem()
            CmbAnsatzNr.SelectedIndex = 0
            UneProAnzahl.Value = 1
            UneRabatt.Value = ProjekteLeistungsrabattLesen(CmbProjekteCode.Text)
            TxtRapZusatz.Text = FunkRapJahr(CmbProjekteCode.Text)
            ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
            'Seite geändert
            SeiteGeaendert()
        End If
    End Sub

    ''' <summary>
    ''' The project is checked by number through ProjekteCodeOK with an empty code argument. The
    ''' code combo is then synced and the same refill, check and recalculation steps as for the code
    ''' combo follow. Here the recent services are shown only when full project info is on.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(sender As Object, e As System.EventArgs) Handles CmbProjekteNummer.Leave
        'Prüfen der Eingabe
        If bolStart = False And bolChange = True Then
            If CmbProjekteNummer.Text.Trim.Length > 0 Then
                If ProjekteCodeOK("", CmbProjekteNummer.Text) Then
                    'In beiden Bezeichnungsfeldern denselben Eintrag (nach Auswahl) markieren
                    SetProjekteCodeItem()
                    Dim strLstCode As String
                    'Listenfeld Leistungen füllen
                    PopulateLeistungen()
                    'Beim Update wird verhindert, dass eine an sich unzulässige Leistung gewählt wird
                    Dim intProId As Integer = ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)
                    strLstCode = CmbLeistungsCode.Text
                    If strLstCode.Trim.Length > 0 AndAlso Not CmbLeistungsCode.IsItemInList(strLstCode) Then
                        MsgBox("Leistung <" & strLstCode & "> für " & gProjektBezeichnungEZ & " nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
                        CmbLeistungsCode.SelectedIndex = 0
                        CmbLeistungsbezeichnung.SelectedIndex = 0
                    End If
                    'Infos zum Projekt abrufen
                    If MnuProInfoAusEin.Checked Then
                        If CmbProjekteCode.Text.Trim.Length > 0 Then
                            ProInfoEinlesen(CmbProjekteCode.Text.Trim)
                            LetzteProjektLeistungenAnzeigen(intProId)
                        End If
                    Else
                        If CmbProjekteCode.Text.Trim.Length > 0 Then ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
                    End If
                    'Berechnung Projektanteil
                    BerechnenP()
                    'Berechnung Leistung (ohne ProAnzahl)
                    If CmbLeistungsCode.Text.Trim.Length > 0 Then BerechnenL()
                    ' Restores the pushed-back tab index when the number is not meant to follow
                    ' the code.
                    If gTabProNr = False Then CmbProjekteNummer.TabIndex = 105
                Else
                    MsgBox(gProjektBezeichnungEZ & " nicht zugelassen!", MsgBoxStyle.Exclamation, "SIEMI")
                    ' intLastKey is cleared along with the rejected number before focus returns to
                    ' the field.
                    intLastKey = 0
                    CmbProjekteNummer.Text = ""
                    CmbProjekteNummer.SelectAll()
                    CmbProjekteNummer.Focus()
                End If
            Else
                ' An empty number still syncs the code combo so both project fields agree.
                SetProjekteCodeItem()
            End If
        End If
        ' Datenfeld merken
        intLastField = sender.tabindex
    End Sub

    Private Sub CmbProjekteNummer_GotFocus(sender As Object, e As EventArgs) Handles CmbProjekteNummer.Enter
        ' Late-bound call: the sender must expose SelectAll at run time.
        sender.selectall()
    End Sub

    Private Sub CmbAnsatzNr_GotFocus(sender As Object, e As EventArgs) Handles CmbAnsatzNr.Enter
        ' Entering the rate number restores the rate fields to indices 8 and 9 in the normal tab
        ' sequence.
        CmbAnsatzNr.TabIndex = 8
        UneAnsatzBetrag.TabIndex = 9
    End Sub

    Private Sub CmbLeistungsbezeichnung_GotFocus(sender As Object, e As EventArgs) Handles CmbLeistungsbezeichnung.Enter
        ' Back at index 7 while it has focus, so the user can tab on from here in normal order.
        CmbLeistungsbezeichnung.TabIndex = 7
    End Sub

    ''' <summary>
    ''' Restores the time fields to their default indices 12 to 17, the same values the quantity
    ''' handlers use when they do not move them to 212 to 217.
    ''' </summary>
    Private Sub TxtKommentar_Enter(sender As Object, e As EventArgs)
        UneStunden.TabIndex = 12
        UneMinuten.TabIndex = 13
        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
    End Sub

    ''' <summary>
    ''' Shared by hours and minutes: restores their default indices and selects the whole text, so
    ''' typing replaces the old value.
    ''' </summary>
    Private Sub UneStunden_GotFocus(sender As Object, e As EventArgs) Handles UneMinuten.Enter, UneStunden.Enter
        UneStunden.TabIndex = 12
        UneMinuten.TabIndex = 13
        Dim txtBox = DirectCast(sender, UltraNumericEditor)
        If txtBox IsNot Nothing Then
            txtBox.Editor.SelectionStart = 0
            txtBox.Editor.SelectionLength = txtBox.Editor.TextLength
        End If
    End Sub

    ''' <summary>
    ''' Entering any from/to time control restores all four to indices 14 to 17, so Tab moves
    ''' through them in order.
    ''' </summary>
    Private Sub TxtZeitVon_GotFocus(sender As Object, e As EventArgs) Handles TxtZeitVon.Enter
        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
        sender.SelectAll()
    End Sub

    Private Sub TxtZeitBis_GotFocus(sender As Object, e As EventArgs) Handles TxtZeitBis.Enter
        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
        sender.SelectAll()
    End Sub

    Private Sub BtnVonZeit_GotFocus(sender As Object, e As EventArgs) Handles BtnVonZeit.Enter
        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
    End Sub

    Private Sub BtnBisZeit_GotFocus(sender As Object, e As EventArgs) Handles BtnBisZeit.Enter
        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
    End Sub

    ''' <summary>
    ''' The description combo is set to 7 first. It is pushed to 107 only when the code starts with
    ''' a positive number and gTabLstBez is off, so an already chosen code lets Tab skip the
    ''' description.
    ''' </summary>
    Private Sub CmbLeistungsCode_GotFocus(sender As Object, e As EventArgs) Handles CmbLeistungsCode.Enter
        Dim sngCode As Integer

        CmbLeistungsbezeichnung.TabIndex = 7
        If CmbLeistungsCode.Text.Trim.Length > 0 Then
            If IsNumeric(Strings.Left(CmbLeistungsCode.Text, 6)) Then
                sngCode = CInt(Strings.Left(CmbLeistungsCode.Text, 6))
            Else
                sngCode = 0
            End If
            If sngCode > 0 Then
                'Maske festlegen
                If Not gTabLstBez Then CmbLeistungsbezeichnung.TabIndex = 107
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by the foreign currency amount, project quantity and discount editors to record the
    ''' last field left.
    ''' </summary>
    Private Sub UneAnzahlFW_Leave(sender As Object, e As EventArgs) Handles UneAnzahlFW.Leave, UneProAnzahl.Leave, UneRabatt.Leave
        ' Datenfeld merken
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Reacts only to user typing. A positive quantity moves hours and minutes (with gZeitStdMin)
    ''' and the from/to time fields (with gZeitAusEin) to the 200 range, so Tab or Enter skips them.
    ''' A zero or negative quantity restores them. Only DataException is caught.
    ''' </summary>
    Private Sub UneAnzahl_TextChanged(sender As Object, e As EventArgs) Handles UneAnzahl.ValueChanged
        If UneAnzahl.Focused Then
            Try
                Dim dblAnzahl As Double = CDbl(UneAnzahl.Value)
                'Leistung erfasst
                If dblAnzahl > 0 And gZeitStdMin Then
                    ' Abweichung Zeiteingabe verursacht durch Enter-Taste
                    UneStunden.TabIndex = 212
                    UneMinuten.TabIndex = 213
                Else
                    UneStunden.TabIndex = 12
                    UneMinuten.TabIndex = 13
                End If
                'Abweichung Zeiteingabe verursacht durch Enter-Taste
                If dblAnzahl > 0 And gZeitAusEin Then
                    TxtZeitVon.TabIndex = 214
                    BtnVonZeit.TabIndex = 215
                    TxtZeitBis.TabIndex = 216
                    BtnBisZeit.TabIndex = 217
                Else
                    TxtZeitVon.TabIndex = 14
                    BtnVonZeit.TabIndex = 15
                    TxtZeitBis.TabIndex = 16
                    BtnBisZeit.TabIndex = 17
                End If
            Catch theException As System.Data.DataException
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same decision on entry, but the defaults are restored only when the matching flag is set.
    ''' With a flag off, those indices keep their current values.
    ''' </summary>
    Private Sub UneAnzahl_Enter(sender As Object, e As EventArgs) Handles UneAnzahl.Enter
        Try
            Dim dblAnzahl As Double = CDbl(UneAnzahl.Value)
            'Leistung erfasst
            If dblAnzahl > 0 And gZeitStdMin Then
                'Abweichung Zeiteingabe verursacht durch Enter-Taste
                UneStunden.TabIndex = 212
                UneMinuten.TabIndex = 213
            Else
                If gZeitStdMin Then
                    UneStunden.TabIndex = 12
                    UneMinuten.TabIndex = 13
                End If
            End If
            'Abweichung Zeiteingabe verursacht durch Enter-Taste
            If dblAnzahl > 0 And gZeitAusEin Then
                TxtZeitVon.TabIndex = 214
                BtnVonZeit.TabIndex = 215
                TxtZeitBis.TabIndex = 216
                BtnBisZeit.TabIndex = 217
            Else
                If gZeitAusEin Then
                    TxtZeitVon.TabIndex = 14
                    BtnVonZeit.TabIndex = 15
                    TxtZeitBis.TabIndex = 16
                    BtnBisZeit.TabIndex = 17
                End If
            End If
        Catch theException As System.Data.DataException
        End Try
        sender.selectall()
    End Sub

    Private Sub RBRapportNr_Click(sender As Object, e As EventArgs) Handles RBRapportNr.Click
        ' The vacation balance is only recalculated while the tab at index 1 is shown.
        If TabControl1.SelectedIndex = 1 Then BerechneSaldoFerien()
    End Sub

    Private Sub RBZeitbereich_Click(sender As Object, e As EventArgs) Handles RBZeitbereich.Click
        If TabControl1.SelectedIndex = 1 Then BerechneSaldoFerien()
    End Sub

    ''' <summary>
    ''' bolChange is off while the grid reloads and the display is cleared, so the handlers that
    ''' check it ignore the resulting control changes.
    ''' </summary>
    Private Sub UneRapNr_ValueChanged(sender As Object, e As EventArgs) Handles UneRapNr.ValueChanged
        If bolFertig Then
            bolChange = False
            PopulateDataGrid()
            DatenAnzeigeLoeschen()
            bolChange = True
        End If
    End Sub

    ''' <summary>
    ''' gWoher and gUeKurzz are set before the protocol form is built, so it can read the caller and
    ''' the short code. It opens as a child of this form's MDI parent. A NotImplementedException
    ''' from arranging the windows is shown as information.
    ''' </summary>
    Private Sub BtnDrucken2_Click(sender As Object, e As EventArgs) Handles BtnDrucken2.Click 'Protokoll
        Dim frmProtokoll As FrmAusRapArbD

        Cursor.Current = Cursors.AppStarting
        gWoher = Name
        gUeKurzz = CmbKurzzeichen.Text
        frmProtokoll = New FrmAusRapArbD()
        frmProtokoll.MdiParent = Me.MdiParent()
        frmProtokoll.Show()

        Try
            GetMIDParent(Parent).MdiFensterDarstellen("")
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    Private Sub TxtZeitVOn_leave(sender As Object, e As EventArgs) Handles TxtZeitVon.Leave
        ' Leaving the start time recalculates the time entry right away.
        ZeitBerechnen()
        ' Datenfeld merken
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' The current report id is saved and put back on both outcomes, so whatever the dialog leaves
    ''' in gRapporteId is discarded until the chosen id is assigned after the grid reload.
    ''' </summary>
    Private Sub BtnSuchen_Click(sender As Object, e As EventArgs) Handles BtnSuchen.Click
        Dim frmSuchen As FrmRapporteSuchen
        Dim saveId As Integer

        saveId = gRapporteId
        frmSuchen = New FrmRapporteSuchen
        gRapporteKurzz = CmbKurzzeichen.Text.Trim
        If frmSuchen.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            bolChange = False
            gRapporteId = saveId
            DatenAnzeigeLoeschen()
            CmbKurzzeichen.Text = frmSuchen.strKurzzeichen
            UneRapNr.Value = CInt(frmSuchen.strRapNr)
            ' Report type comes from the dialog: report gives "0" and "1", tasks "8" and "8", and
            ' any other choice falls through to budget with "9" and "9".
            If frmSuchen.rbRapport.Checked = True Then
                RbRapport.Checked = True
                strRapportArt1 = "0"c
                strRapportArt2 = "1"c
            ElseIf frmSuchen.RbAufgaben.Checked = True Then
                RbAufgaben.Checked = True
                strRapportArt1 = "8"c
                strRapportArt2 = "8"c
            Else
                RbBudget.Checked = True
                strRapportArt1 = "9"c
                strRapportArt2 = "9"c
            End If
            ' Order matters: the grid is filled for the chosen number and type before the id is
            ' assigned, the row marked and the details shown. Change tracking is turned back on
            ' only at the end.
            PopulateDataGrid()
            gRapporteId = frmSuchen.intRapId
            intRapporteIdEdit = gRapporteId
            gRapporteNr = UneRapNr.Value
            gRapporteKurzz = CmbKurzzeichen.Text.Trim
            strMode = ""
            ZeileMarkieren(gRapporteId)
            DatenAnzeigen()
            SeiteFrei()
            bolChange = True
        Else
            gRapporteId = saveId
        End If

        ' ShowDialog does not dispose the form, so it is released here on both outcomes.
        frmSuchen.Dispose()

    End Sub

End Class
