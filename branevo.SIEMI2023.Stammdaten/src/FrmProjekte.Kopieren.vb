' Handles the project form's events for the debtor account, project copying, change tracking, date
' entry, staff selection, help and the lock display. bolChange gates the shared change handlers,
' so Seite1Geaendert runs only while it is True. Some handlers call Seite1Geaendert without that
' check. The Leave handlers store the left control's TabIndex in intLastField, and the date
' MouseClick handlers read it to tell a first click into the field from later clicks. The copy
' button saves every field and list, switches the form to "Neu" mode through FelderNeu, and then
' writes the saved values back.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports GemBox.Document
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.c.share.Symmetric
Imports branevo.c.share.ExpTreeLib
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The way TxtFibu is filled depends on gSchnittstelle. Values 0, 1, 3, 5, 6, 7 and any
    ''' unlisted value give the fixed account "1100". Value 4 shows a message and gives "0". Only
    ''' value 2 asks the accounting COM component for a number.
    ''' </summary>
    Private Sub KnopfFibu_Click(sender As Object, e As EventArgs) Handles KnopfFibu.Click

        '--------- Debitor Zahlenkreis ermitteln - Brutkasten liest NEXT ENTRY aus
        '--------- Zahlenkreis muss manuell im Brutkasten limitiert werden!

        Dim intNeueNummer As Integer
        ' The COM objects are typed as Object, so their members (Login, Pfad, NeuKonto, Browser,
        ' KontoNr) are bound at run time and are not checked by the compiler.
        Dim objMandant As Object
        Dim objNewEntry As Object
        Dim bolOK As Boolean

        Select Case gSchnittstelle
            Case Is = 0, 1, 3, 5, 6, 7

                TxtFibu.Text = "1100"         '---- Das ist das Debitor-Sammelkonto für alle Firmen !!!

            Case Is = 4
                MsgBox("Für Sage 200 Fibu Schnittstelle nicht relevant!", MsgBoxStyle.Critical, "SIEMI")
                TxtFibu.Text = "0"

            Case Is = 2
                '---------------------------- letzten Konto NR max. zulässige Zahl vom Kreis ermitteln 
                '---------------------------- abhängig von Typ und Firma ---------------------------

                Try
                    ' The current field content is the starting number passed to Browser below.
                    ' Text that is not numeric starts it at 0.
                    If IsNumeric(TxtFibu.Text) Then
                        intNeueNummer = TxtFibu.Text
                    Else
                        intNeueNummer = 0
                    End If
                Catch ex As FormatException
                    intNeueNummer = 0
                End Try

                '---------------- Mandant öffnen !!

                Try

                    ' CreateObject creates the COM class by its ProgID. If the class is not
                    ' registered, or any later late-bound call fails, the outer Catch shows the
                    ' general error message.
                    objMandant = CreateObject("FibuNT.Mandant")

                    ' Login returning 0 counts as success. The global gMandantBuchhaltung is then
                    ' replaced with the Mandant's Pfad, so later logins use that value.
                    If objMandant.Login(2, gMandantBuchhaltung) = 0 Then
                        bolOK = True
                        gMandantBuchhaltung = objMandant.Pfad
                    Else
                        bolOK = False
                        MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If

                    If bolOK Then
                        ' Browser is called on a new account entry with the starting number. The
                        ' KontoNr it holds afterwards becomes the field value, and a non-numeric
                        ' KontoNr gives 0.
                        objNewEntry = objMandant.NeuKonto
                        objNewEntry.Browser(intNeueNummer)

                        Try
                            If IsNumeric(objNewEntry.KontoNr) Then
                                intNeueNummer = objNewEntry.KontoNr
                            Else
                                intNeueNummer = 0
                            End If

                            TxtFibu.Value = intNeueNummer

                        Catch ex As InvalidCastException
                            TxtFibu.Value = 0
                        End Try
                    End If

                Catch ex As Exception
                    MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
                End Try

            Case Else
                TxtFibu.Text = "1100"
        End Select


    End Sub


    ''' <summary>
    ''' Shared Enter handler for the listed text fields. SelectAll is called late-bound on sender,
    ''' so overtyping replaces the whole value.
    ''' </summary>
    Private Sub On_enter(sender As Object, e As EventArgs) Handles TxtProjektCode.Enter, TxtProCode.Enter,
        TxtFibu.Enter, TxtPersKonto.Enter, TxtProNr.Enter
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Shared change handler for most page-one controls. Fields written by code while bolChange is
    ''' False do not mark the page as changed.
    ''' </summary>
    Private Sub On_change(sender As Object, e As EventArgs) _
        Handles TxtProCode.ValueChanged, TxtFibu.ValueChanged, TxtPersKonto.ValueChanged,
        TxtProNr.ValueChanged, TxtBemerkung4.ValueChanged, TxtBemerkung3.ValueChanged,
        TxtBemerkung2.ValueChanged, TxtBemerkung1.ValueChanged,
        TxtLimite.ValueChanged, TxtBudget.ValueChanged, TxtLimiteStd.ValueChanged,
        TxtBudgetStd.ValueChanged,
        CmbAbteilung.ValueChanged, CmbMitarbeiter.ValueChanged,
        CmbWaehrung.ValueChanged, TxtRapZusatz.ValueChanged,
        TxtBemerkung6.ValueChanged, TxtBemerkung5.ValueChanged,
        CmbLeistungenGruppen.SelectionChanged, TxtRabattLeistungen.ValueChanged,
        TxtRabattRechnungen.ValueChanged,
        UmeDatEroeffnung.ValueChanged, UmeDatEnde.ValueChanged,
        CmbVersandart.SelectionChanged

        If bolChange = True Then Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Only SelectedIndex 8 keeps the amount in TxtAnsatzBetrag. For example, choosing index 3
    ''' while bolChange is True resets the amount to 0.
    ''' </summary>
    Private Sub CmbAnsatz_ValueChanged_1(sender As Object, e As EventArgs) Handles CmbAnsatz.ValueChanged

        If bolChange = True Then
            Seite1Geaendert()
            If CmbAnsatz.SelectedIndex < 8 Or CmbAnsatz.SelectedIndex > 8 Then
                TxtAnsatzBetrag.Value = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' An entry that IsDate rejects is cleared instead of being kept. The TabIndex stored here lets
    ''' UmeDatEroeffnung_MouseClick tell a fresh click from a repeated one.
    ''' </summary>
    Private Sub UmeDatEroeffnung_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeDatEroeffnung.Leave
        If Not IsDate(UmeDatEroeffnung.Value) Then
            UmeDatEroeffnung.Value = Nothing
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub UmeDatEnde_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeDatEnde.Leave
        If Not IsDate(UmeDatEnde.Value) Then
            UmeDatEnde.Value = Nothing
        End If

        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Opens the staff picker modally for the current project. Only on OK is LbProjektMitarbeiter
    ''' replaced with the picker's LbSelected entries, and the picker is disposed in both cases.
    ''' </summary>
    Private Sub BtnMitarbeiter_Click(sender As Object, e As EventArgs) Handles BtnMitarbeiter.Click
        Dim FrmProjMita As FrmProjektMitarbeiter
        Dim i As Integer
        ' The AppStarting cursor is shown only while the dialog is being constructed. It is reset
        ' before ShowDialog.
        Cursor.Current = Cursors.AppStarting

        FrmProjMita = New FrmProjektMitarbeiter()
        FrmProjMita.intProjektId = intProjekteId

        Cursor.Current = Cursors.Default

        If FrmProjMita.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            LbProjektMitarbeiter.Items.Clear()
            For i = 0 To FrmProjMita.LbSelected.Items.Count - 1
                ' Empty entries in the picker's selection are skipped, so they never reach the
                ' project's staff list.
                If FrmProjMita.LbSelected.Items(i) <> "" Then LbProjektMitarbeiter.Items.Add(FrmProjMita.LbSelected.Items(i))
            Next
            LbProjektMitarbeiter.Refresh()
            '--------------------------------------------------------------------------------

            Seite1Geaendert()
        End If
        FrmProjMita.Dispose()
    End Sub

    ''' <summary>
    ''' The click position is widened to a whole segment: a 2-character part at 0, a 2-character
    ''' part at 3, or a 4-character part at 6. Clicks at 0–2 select 0–1, clicks at 3–4 select 3–4,
    ''' and clicks from 5 on select 6–9. For example, a click at position 7 selects 4 characters
    ''' from 6. Setting intLastField afterwards means further clicks in the same field leave the
    ''' caret where it lands.
    ''' </summary>
    Private Sub UmeDatEroeffnung_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UmeDatEroeffnung.MouseClick
        '----------- Nur bei Klick mit der Maus Markierungsverhalten ändern
        'Wenn mit Tab oder Shift-Tab hierhergesprungen wird, ist das anders zu behandeln

        If intLastField <> UmeDatEroeffnung.TabIndex Then

            If UmeDatEroeffnung.SelectionStart = 0 Or UmeDatEroeffnung.SelectionStart = 1 Or UmeDatEroeffnung.SelectionStart = 2 Then
                UmeDatEroeffnung.SelectionStart = 0
                UmeDatEroeffnung.SelectionLength = 2
            ElseIf UmeDatEroeffnung.SelectionStart = 2 Or UmeDatEroeffnung.SelectionStart = 3 Or UmeDatEroeffnung.SelectionStart = 4 Then
                UmeDatEroeffnung.SelectionStart = 3
                UmeDatEroeffnung.SelectionLength = 2
            ElseIf UmeDatEroeffnung.SelectionStart >= 5 Then
                UmeDatEroeffnung.SelectionStart = 6
                UmeDatEroeffnung.SelectionLength = 4
            End If

            intLastField = UmeDatEroeffnung.TabIndex
        End If

    End Sub

    ''' <summary>
    ''' When the form closes, the IFormAction found through the MDI parent receives this form's
    ''' caption through MdiFensterDarstellen. Only NotImplementedException is caught, and its
    ''' message is shown.
    ''' </summary>
    Private Sub FrmProjekte_FormClosed(ByVal sender As System.Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim objTmp As IFormAction

        Try
            '-------------- Edit-Button im Menü wieder sperren (Klapptext bleibt!)
            objTmp = GetMIDParent(MdiParent)
            objTmp.MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Walks recursively up the Parent chain. Whenever ctrl has a parent, the parent's result
    ''' replaces ctrl's own. The returned value is therefore decided only by the outermost ancestor:
    ''' that ancestor if it implements IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim objRet As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            objRet = CType(ctrl, IFormAction)
        End If

        If Not ctrl.Parent Is Nothing Then
            objRet = GetMIDParent(ctrl.Parent)
        End If

        Return objRet
    End Function

    ''' <summary>
    ''' The help topic key is derived from the form name and the selected tab index, so each tab can
    ''' open a different topic in HilfeDatei.
    ''' </summary>
    Private Sub FrmProjekte_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        Dim strKey As String

        strKey = AktivesFensterHilfe(Me.Name, TabControl1.SelectedIndex)

        Help.ShowHelp(Parent, HilfeDatei, HelpNavigator.Topic, strKey)

    End Sub

    ''' <summary>
    ''' Any value that IsNumeric rejects is replaced with 0 before the message is shown, so the
    ''' field never keeps non-numeric text after losing focus.
    ''' </summary>
    Private Sub TxtPersKonto_Leave(sender As Object, e As EventArgs) Handles TxtPersKonto.Leave
        '------------------------------------ Eingabe der Debitor Nummer prüfen ------------------------------------------

        If Not IsNumeric(TxtPersKonto.Value) Then
            TxtPersKonto.Value = 0
            MsgBox("Die Debitor-Nr. muss eine Integerzahl sein!", MsgBoxStyle.Critical, "SIEMI")
        End If

    End Sub

    ''' <summary>
    ''' Same check as for TxtPersKonto, applied to the account that KnopfFibu_Click may have filled.
    ''' </summary>
    Private Sub TxtFibu_Leave(sender As Object, e As EventArgs) Handles TxtFibu.Leave

        If Not IsNumeric(TxtFibu.Value) Then
            TxtFibu.Value = 0
            MsgBox("Das Debitoren-Konto muss eine Integerzahl sein!", MsgBoxStyle.Critical, "SIEMI")
        End If

    End Sub

    ''' <summary>
    ''' Creates a new, unsaved project from the current one. Every mask value and all three list
    ''' boxes are saved first, the form is reset to "Neu" mode, and the values are written back.
    ''' Only the code is changed (with a "-Kopie" suffix), and the project number is assigned
    ''' afresh.
    ''' </summary>
    Private Sub BtnKopieren_Click(sender As Object, e As EventArgs) Handles BtnKopieren.Click
        '-------------------------------------------------------- Projekt mit Daten aus diesem Projekt neu anlegen ------------------

        Dim strProCode As String

        Dim strPsnKonto As String       '-------- Personenkonto
        Dim strBuchungsKto As String
        Dim strBemerkung1 As String
        Dim strBemerkung2 As String
        Dim strBemerkung3 As String
        Dim strBemerkung4 As String
        Dim strBemerkung5 As String
        Dim strBemerkung6 As String
        Dim strRapZusatz As String
        Dim intAbteilung As Integer
        Dim intMitarbei As Integer
        Dim strAnsatz As String
        Dim strAnsatzB As String
        Dim strBudget As String
        Dim strBudgetStd As String
        Dim strLimite As String
        Dim strLimiteStd As String
        Dim intGruppe As Integer
        Dim intWaehrung As Integer
        Dim intVers As Integer
        Dim bolMwst As Boolean
        Dim bolProGes As Boolean
        Dim strRabattR As String
        Dim strRabattL As String
        Dim intRet As Integer
        Dim arrGruppen() As String
        Dim arrLeistungen() As String
        Dim arrMitarbeiter() As String
        Dim intLoop As Integer
        Dim intAdrID As Integer

        ' The address id is saved here and restored before LblAdresse is read again, so the copy
        ' keeps the source project's address.
        intAdrID = intAdressenId

        ' The source code is kept in strProjekteCodeAlt. intProjekteId is set to 0, so the form no
        ' longer refers to the source project's id.
        strProjekteCodeAlt = TxtProCode.Text.Trim '--------------------------------------------- 
        strProjekteCodeMut = ""
        intProjekteId = 0
        bolChange = False

        '--------------------------------- drei Listboxen aufbewahren und auslesen ----------------------------------------------------
        ReDim arrLeistungen(LbProjektLeistungen.Items.Count - 1)
        ' For an empty list, ReDim with Count - 1 gives a zero-length array. The copy loop here
        ' and the restore loop further down then both do nothing.
        For intLoop = 0 To LbProjektLeistungen.Items.Count - 1
            arrLeistungen(intLoop) = LbProjektLeistungen.Items(intLoop)
        Next intLoop

        ReDim arrGruppen(LbProjektGruppen.Items.Count - 1)
        For intLoop = 0 To LbProjektGruppen.Items.Count - 1
            arrGruppen(intLoop) = LbProjektGruppen.Items(intLoop)
        Next intLoop

        ReDim arrMitarbeiter(LbProjektMitarbeiter.Items.Count - 1)
        For intLoop = 0 To LbProjektMitarbeiter.Items.Count - 1
            arrMitarbeiter(intLoop) = LbProjektMitarbeiter.Items(intLoop)
        Next intLoop

        '-------------------------------------- Maskeninhalte auslesen
        strProCode = TxtProCode.Text.Trim
        strPsnKonto = TxtPersKonto.Text
        strBuchungsKto = TxtFibu.Text
        strBemerkung1 = TxtBemerkung1.Text
        strBemerkung2 = TxtBemerkung2.Text
        strBemerkung3 = TxtBemerkung3.Text
        strBemerkung4 = TxtBemerkung4.Text
        strBemerkung5 = TxtBemerkung5.Text
        strBemerkung6 = TxtBemerkung6.Text
        strRapZusatz = TxtRapZusatz.Text

        intMitarbei = CmbMitarbeiter.SelectedIndex
        intAbteilung = CmbAbteilung.SelectedIndex
        strAnsatz = CmbAnsatz.Text
        strAnsatzB = TxtAnsatzBetrag.Text
        strBudget = TxtBudget.Text
        strBudgetStd = TxtBudgetStd.Text
        strLimite = TxtLimite.Text
        strLimiteStd = TxtLimiteStd.Text
        intGruppe = CmbLeistungenGruppen.SelectedIndex
        intWaehrung = CmbWaehrung.SelectedIndex
        intVers = CmbVersandart.SelectedIndex
        bolMwst = CbKeineMWST.Checked
        bolProGes = CbProjektGesperrt.Checked
        strRabattR = TxtRabattRechnungen.Text
        strRabattL = TxtRabattLeistungen.Text


        ' The lists are cleared only after they have been copied into the arrays above, because
        ' the arrays are the only source for restoring them.
        LblAdresse.Text = ""
        LbProjektGruppen.Items.Clear()
        LbProjektLeistungen.Items.Clear()
        LbProjektMitarbeiter.Items.Clear()
        ' From here on bolChange is True, so the field writes below go through the change handlers
        ' and mark the page as changed.
        bolChange = True '---------- Das sind keine Kundendaten!
        UmeUpdatedDate.Value = Nothing
        TxtUpdatedBy.Text = ""
        FelderNeu()
        ' In "Neu" mode the save and cancel buttons are relabelled, and navigation, delete and
        ' copy are disabled until the new record is handled.
        strModeP = "Neu"
        BtnNeu1.Text = "Speichern"
        BtnClose1.Text = "Abbrechen"
        BtnDelete1.Enabled = False
        BtnPrev1.Enabled = False
        BtnNext1.Enabled = False
        BtnLast1.Enabled = False
        BtnFirst1.Enabled = False
        BtnKopieren.Enabled = False     '---------- Kopieren im Neue Daten Modus nicht erlauben
        ToolTip1.SetToolTip(BtnNeu1, gProjektBezeichnungEZ & " speichern")
        ToolTip1.SetToolTip(BtnClose1, "Erfassung abbrechen")

        '-------------------------------------------------------------------------------------------------------------------
        If strProCode.Length > 44 Then
            strProCode = Mid(strProCode, 1, 44) & "-Kopie"
        Else
            strProCode = strProCode.Trim & "-Kopie"
        End If

        TxtProCode.Text = strProCode

        ' A new project number is requested only when gProjektNrAktiv is set. A result of 0 or
        ' less leaves TxtProNr empty.
        If gProjektNrAktiv = True Then
            intRet = NeueProjektNummerBestimmen()

            If intRet > 0 Then
                TxtProNr.Text = intRet
            Else
                TxtProNr.Text = ""
            End If
        Else
            TxtProNr.Text = ""
        End If
        '----------------------------------------------------------------------------------------------------------------------------
        TxtPersKonto.Text = strPsnKonto
        TxtFibu.Text = strBuchungsKto
        TxtBemerkung1.Text = strBemerkung1
        TxtBemerkung2.Text = strBemerkung2
        TxtBemerkung3.Text = strBemerkung3
        TxtBemerkung4.Text = strBemerkung4
        TxtBemerkung5.Text = strBemerkung5
        TxtBemerkung6.Text = strBemerkung6
        TxtRapZusatz.Text = strRapZusatz

        ' The combos are restored by SelectedIndex, except CmbAnsatz, which is restored by its
        ' text.
        CmbMitarbeiter.SelectedIndex = intMitarbei
        CmbAbteilung.SelectedIndex = intAbteilung
        CmbAnsatz.Text = strAnsatz
        ' The amount is written after CmbAnsatz because changing CmbAnsatz while bolChange is True
        ' can reset it to 0 through CmbAnsatz_ValueChanged_1.
        TxtAnsatzBetrag.Text = strAnsatzB
        TxtBudget.Text = strBudget
        TxtBudgetStd.Text = strBudgetStd
        TxtLimite.Text = strLimite
        TxtLimiteStd.Text = strLimiteStd
        CmbLeistungenGruppen.SelectedIndex = intGruppe
        CmbWaehrung.SelectedIndex = intWaehrung
        CmbVersandart.SelectedIndex = intVers
        CbKeineMWST.Checked = bolMwst
        CbProjektGesperrt.Checked = bolProGes
        TxtRabattRechnungen.Text = strRabattR
        TxtRabattLeistungen.Text = strRabattL

        intAdressenId = intAdrID
        ' The address label is rebuilt from the restored id, because it was blanked above.
        LblAdresse.Text = AdressenLesen(intAdressenId, False, False, False, False)


        '------------------------------------------------------------
        For intLoop = 0 To arrGruppen.Count - 1
            LbProjektGruppen.Items.Add(arrGruppen(intLoop))
        Next intLoop

        For intLoop = 0 To arrLeistungen.Count - 1
            LbProjektLeistungen.Items.Add(arrLeistungen(intLoop))
        Next intLoop

        For intLoop = 0 To arrMitarbeiter.Count - 1
            LbProjektMitarbeiter.Items.Add(arrMitarbeiter(intLoop))
        Next intLoop

        bolChange = True
        ' Focus goes to the code field so the "-Kopie" name can be edited straight away.
        TxtProCode.Focus()

    End Sub

    ''' <summary>
    ''' Same segment selection as UmeDatEroeffnung_MouseClick, applied to the end date field.
    ''' </summary>
    Private Sub UmeDatEnde_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UmeDatEnde.MouseClick
        '----------- Nur bei Klick mit der Maus Markierungsverhalten ändern
        'Wenn mit Tab oder Shift-Tab hierhergesprungen wird, ist das anders zu behandeln

        If intLastField <> UmeDatEnde.TabIndex Then

            If UmeDatEnde.SelectionStart = 0 Or UmeDatEnde.SelectionStart = 1 Or UmeDatEnde.SelectionStart = 2 Then
                UmeDatEnde.SelectionStart = 0
                UmeDatEnde.SelectionLength = 2
            ElseIf UmeDatEnde.SelectionStart = 2 Or UmeDatEnde.SelectionStart = 3 Or UmeDatEnde.SelectionStart = 4 Then
                UmeDatEnde.SelectionStart = 3
                UmeDatEnde.SelectionLength = 2
            ElseIf UmeDatEnde.SelectionStart >= 5 Then
                UmeDatEnde.SelectionStart = 6
                UmeDatEnde.SelectionLength = 4
            End If

            intLastField = UmeDatEnde.TabIndex
        End If
    End Sub

    Private Sub CmbAnsatz_ValueChanged(sender As Object, e As EventArgs)
        If CmbAnsatz.SelectedText < 9 Or CmbAnsatz.SelectedText > 9 Then
            TxtAnsatzBetrag.Value = 0
        End If
        Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' A nonzero amount sets CmbAnsatz.Value to 9. This handler calls Seite1Geaendert without
    ''' checking bolChange.
    ''' </summary>
    Private Sub TxtAnsatzBetrag_ValueChanged(sender As Object, e As EventArgs) Handles TxtAnsatzBetrag.ValueChanged
        If TxtAnsatzBetrag.Value <> 0 Then CmbAnsatz.Value = 9
        Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Toggling this box always marks the page as changed, regardless of bolChange.
    ''' </summary>
    Private Sub CbKeineMWST_CheckedChanged(sender As Object, e As EventArgs) Handles CbKeineMWST.CheckedChanged

        Seite1Geaendert()

    End Sub

    ''' <summary>
    ''' The checkbox caption and the code field's background show the lock state.
    ''' myArrColorMarkierung1 supplies alpha, red, green and blue, in that order, to Color.FromArgb.
    ''' </summary>
    Private Sub CbProjektGesperrt_CheckedChanged(sender As Object, e As EventArgs) Handles CbProjektGesperrt.CheckedChanged
        Seite1Geaendert()

        If CbProjektGesperrt.Checked Then
            CbProjektGesperrt.Text = gProjektBezeichnungEZ & " gesperrt"
            TxtProCode.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2),
                                                  myArrColorMarkierung1(3))
        Else
            CbProjektGesperrt.Text = gProjektBezeichnungEZ & " sperren"
            ' When the project is not locked, the code field returns to the system Window color.
            TxtProCode.BackColor = Color.FromName("Window")
        End If


    End Sub

    ''' <summary>
    ''' If no currency is selected, the text is set to gLeitWaehrung. The text is then set to the
    ''' DisplayText of the selected item.
    ''' </summary>
    Private Sub CmbWaehrung_Leave(sender As Object, e As EventArgs) Handles CmbWaehrung.Leave

        If CmbWaehrung.SelectedIndex < 0 Then
            CmbWaehrung.Text = gLeitWaehrung
        End If
        '------------------
        CmbWaehrung.Text = CmbWaehrung.Items(CmbWaehrung.SelectedIndex).DisplayText
        '--------------------------------------------------------------------------------

        intLastField = sender.TabIndex
    End Sub

    ''' <summary>
    ''' Shared handler for entering edit mode. Selection properties are set late-bound on sender,
    ''' from 0 to the text length, so the whole content is selected.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) _
        Handles TxtProCode.AfterEnterEditMode, TxtFibu.AfterEnterEditMode, TxtPersKonto.AfterEnterEditMode, TxtProNr.AfterEnterEditMode, TxtBemerkung4.AfterEnterEditMode, TxtBemerkung3.AfterEnterEditMode, TxtBemerkung2.AfterEnterEditMode, TxtBemerkung1.AfterEnterEditMode, TxtAnsatzBetrag.AfterEnterEditMode, TxtLimite.AfterEnterEditMode, TxtBudget.AfterEnterEditMode, TxtLimiteStd.AfterEnterEditMode, TxtBudgetStd.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, CmbMitarbeiter.AfterEnterEditMode, CmbWaehrung.AfterEnterEditMode, CmbAnsatz.AfterEnterEditMode, TxtRapZusatz.AfterEnterEditMode, TxtBemerkung6.AfterEnterEditMode, TxtBemerkung5.AfterEnterEditMode, TxtRabattLeistungen.AfterEnterEditMode, TxtRabattRechnungen.AfterEnterEditMode, CmbVersandart.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length

    End Sub

End Class
