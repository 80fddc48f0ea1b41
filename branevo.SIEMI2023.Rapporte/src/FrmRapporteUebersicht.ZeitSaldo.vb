' Code-behind for the report overview form. Its central routine checks up to four from/to time
' blocks typed as text, rounds each block's length up to whole 3-minute steps, and shows the sum
' beside its difference to the reported hours. The remaining handlers cover several tasks: a
' settings menu and a global placeholder flag, status bar layout on resize, a per-project preview
' window inside the MDI parent, the project search dialog, cut/copy/paste for the comment box,
' opening a report's attachment, and spell checking. Form fields such as strSel, intMitarbeiterId
' and bolFertig, and globals such as gRapporteId, are shared with the rest of the class.
Imports Infragistics.Win.Misc

Imports System.Diagnostics
Imports System.IO

Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleConst
Imports branevo.SIEMI2023.Stammdaten
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

#Region "Variablen Klassebene"
#End Region

#Region "Allgemeine Prozeduren"
    ''' <summary>
    ''' A block counts only when both of its fields hold more than one character after trimming. Any
    ''' unparseable block, reversed block or overlap with the previous block shows a message,
    ''' focuses the field and leaves before the saldo labels are written, so they keep their old
    ''' text.
    ''' </summary>
    Private Sub ZeitVonBisSaldo(dblRapportiert As Double)
        Dim lngZeit1 As Long = 0
        Dim lngZeit2 As Long = 0
        Dim lngZeit3 As Long = 0
        Dim lngZeit4 As Long = 0
        Dim dblStundenOkB1 As Double = 0
        Dim dblStundenOkB2 As Double = 0
        Dim dblStundenOkB3 As Double = 0
        Dim dblStundenOkB4 As Double = 0
        Dim intMinutenOk As Integer
        Dim intMinutenAuf As Integer
        Dim bolSchleife As Boolean
        Dim dblMehrWeniger As Double

        If TxtZeit1v.Text.Trim.Length > 1 And TxtZeit1b.Text.Trim.Length > 1 Then
            Try
                ' Length in seconds, e.g. 08:00 to 09:30 gives 5400. CDate throws
                ' InvalidCastException on text it cannot read, which the Catch below turns into a
                ' message.
                lngZeit1 = DateDiff(DateInterval.Second, CDate(TxtZeit1v.Text), CDate(TxtZeit1b.Text))
                ' A negative difference means the end lies before the start; the block is zeroed
                ' and the routine stops.
                If lngZeit1 < 0 Then
                    lngZeit1 = 0
                    MsgBox("Endzeit Block 1 darf nicht grösser als Startzeit Block 1 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit1b.SelectAll()
                    TxtZeit1b.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                MsgBox("Bitte gültige Zeiten in Block 1 erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                TxtZeit1v.SelectAll()
                TxtZeit1v.Focus()
                Exit Sub
            End Try
        End If
        If TxtZeit2v.Text.Trim.Length > 1 And TxtZeit2b.Text.Trim.Length > 1 Then
            Try
                lngZeit2 = DateDiff(DateInterval.Second, CDate(TxtZeit2v.Text), CDate(TxtZeit2b.Text))
                If lngZeit2 < 0 Then
                    lngZeit2 = 0
                    MsgBox("Endzeit Block 2 darf nicht grösser als Startzeit Block 2 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit2b.SelectAll()
                    TxtZeit2b.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                MsgBox("Bitte gültige Zeiten in Block 2 erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                TxtZeit2v.SelectAll()
                TxtZeit2v.Focus()
                Exit Sub
            End Try
        End If
        If TxtZeit3v.Text.Trim.Length > 1 And TxtZeit3b.Text.Trim.Length > 1 Then
            Try
                lngZeit3 = DateDiff(DateInterval.Second, CDate(TxtZeit3v.Text), CDate(TxtZeit3b.Text))
                If lngZeit3 < 0 Then
                    lngZeit3 = 0
                    MsgBox("Endzeit Block 3 darf nicht grösser als Startzeit Block 3 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit3b.SelectAll()
                    TxtZeit3b.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                MsgBox("Bitte gültige Zeiten in Block 3 erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                TxtZeit3v.SelectAll()
                TxtZeit3v.Focus()
                Exit Sub
            End Try
        End If
        If TxtZeit4v.Text.Trim.Length > 1 And TxtZeit4b.Text.Trim.Length > 1 Then
            Try
                lngZeit4 = DateDiff(DateInterval.Second, CDate(TxtZeit4v.Text), CDate(TxtZeit4b.Text))
                If lngZeit4 < 0 Then
                    lngZeit4 = 0
                    MsgBox("Endzeit Block 4 darf nicht grösser als Startzeit Block 4 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit4b.SelectAll()
                    TxtZeit4b.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                MsgBox("Bitte gültige Zeiten in Block 4 erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                TxtZeit4v.SelectAll()
                TxtZeit4v.Focus()
                Exit Sub
            End Try
        End If
        ' Compares the end of one block with the start of the next; a negative gap means they
        ' overlap. Only neighbouring blocks are compared, so with block 2 empty, block 3 is never
        ' checked against block 1. A cast failure here exits without a message.
        If TxtZeit1b.Text.Trim.Length > 1 And TxtZeit2v.Text.Trim.Length > 1 Then
            Try
                Dim dblZeit As Double = DateDiff(DateInterval.Second, CDate(TxtZeit1b.Text), CDate(TxtZeit2v.Text))
                If dblZeit < 0 Then
                    MsgBox("Startzeit Block 2 darf nicht vor Endzeit Block 1 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit2v.SelectAll()
                    TxtZeit2v.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                Exit Sub
            End Try
        End If
        If TxtZeit2b.Text.Trim.Length > 1 And TxtZeit3v.Text.Trim.Length > 1 Then
            Try
                Dim dblZeit As Double = DateDiff(DateInterval.Second, CDate(TxtZeit2b.Text), CDate(TxtZeit3v.Text))
                If dblZeit < 0 Then
                    MsgBox("Startzeit Block 3 darf nicht vor Endzeit Block 2 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit3v.SelectAll()
                    TxtZeit3v.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                Exit Sub
            End Try
        End If
        If TxtZeit3b.Text.Trim.Length > 1 And TxtZeit4v.Text.Trim.Length > 1 Then
            Try
                Dim dblZeit As Double = DateDiff(DateInterval.Second, CDate(TxtZeit3b.Text), CDate(TxtZeit4v.Text))
                If dblZeit < 0 Then
                    MsgBox("Startzeit Block 4 darf nicht vor Endzeit Block 3 sein!", MsgBoxStyle.Exclamation, "SIEMI")
                    TxtZeit4v.SelectAll()
                    TxtZeit4v.Focus()
                    Exit Sub
                End If
            Catch ex As InvalidCastException
                Exit Sub
            End Try
        End If

        ' Finds the smallest multiple of 3 minutes that covers the block, taking one loop pass per
        ' 180 seconds. Example: 5400 s fits 90 min, giving 1.5 h; 5401 s needs 93 min, giving 1.55
        ' h. Block 1 relies on the starting values set here, while the later blocks reset them
        ' themselves.
        intMinutenOk = 3
        bolSchleife = True
        If lngZeit1 > 0 Then
            Do While bolSchleife = True
                intMinutenAuf = intMinutenOk * 60
                If lngZeit1 <= intMinutenAuf Then
                    ' The / operator divides as floating point, so 93 / 60 gives 1.55 and not 1.
                    dblStundenOkB1 = intMinutenOk / 60
                    bolSchleife = False
                Else
                    intMinutenOk = intMinutenOk + 3
                End If
            Loop
        End If
        If lngZeit2 > 0 Then
            bolSchleife = True
            intMinutenOk = 3
            Do While bolSchleife = True
                intMinutenAuf = intMinutenOk * 60
                If lngZeit2 <= intMinutenAuf Then
                    dblStundenOkB2 = intMinutenOk / 60
                    bolSchleife = False
                Else
                    intMinutenOk = intMinutenOk + 3
                End If
            Loop
        End If
        If lngZeit3 > 0 Then
            bolSchleife = True
            intMinutenOk = 3
            Do While bolSchleife = True
                intMinutenAuf = intMinutenOk * 60
                If lngZeit3 <= intMinutenAuf Then
                    dblStundenOkB3 = intMinutenOk / 60
                    bolSchleife = False
                Else
                    intMinutenOk = intMinutenOk + 3
                End If
            Loop
        End If
        If lngZeit4 > 0 Then
            bolSchleife = True
            intMinutenOk = 3
            Do While bolSchleife = True
                intMinutenAuf = intMinutenOk * 60
                If lngZeit4 <= intMinutenAuf Then
                    dblStundenOkB4 = intMinutenOk / 60
                    bolSchleife = False
                Else
                    intMinutenOk = intMinutenOk + 3
                End If
            Loop
        End If

        ' The rounded block hours are added up and passed to FncSetFormatControl as a string, then
        ' shown with the unit suffix.
        TxtSaldoTageszeiten.Text = FncSetFormatControl(CStr(dblStundenOkB1 + dblStundenOkB2 + dblStundenOkB3 + dblStundenOkB4)) & " Std."
        ' Recorded minus reported hours, rounded to two decimals to remove floating-point noise
        ' before the sign test.
        dblMehrWeniger = dblStundenOkB1 + dblStundenOkB2 + dblStundenOkB3 + dblStundenOkB4 - dblRapportiert
        dblMehrWeniger = Math.Round(dblMehrWeniger, 2)
        ' Small surpluses up to 0.02 h count as no difference, but any deficit is shown. Example:
        ' 1.55 recorded against 1.53 reported gives 0.02 and an empty label; against 1.56 it gives
        ' -0.01, shown as "- 0.01".
        If dblMehrWeniger > 0.02 Then
            LbDiffErfasst.Text = "+ " & FncSetFormatControl(CStr(dblMehrWeniger))
        ElseIf dblMehrWeniger < 0 Then
            LbDiffErfasst.Text = "- " & FncSetFormatControl(CStr(Math.Abs(dblMehrWeniger)))
        Else
            LbDiffErfasst.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The menu entry reuses the button's handler, so both do the same thing.
    ''' </summary>
    Private Sub MnuTextkonserven_Click(sender As Object, e As EventArgs) Handles MnuTextkonserven.Click
        BtnTextKons_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Flips the menu check mark and the global gPositionshalter together so that the two always
    ''' agree.
    ''' </summary>
    Private Sub MnuPositionshalter_Click(sender As Object, e As EventArgs) Handles MnuPositionshalter.Click
        If MnuPositionshalter.Checked = True Then
            MnuPositionshalter.Checked = False
            gPositionshalter = False
        Else
            MnuPositionshalter.Checked = True
            gPositionshalter = True
        End If
    End Sub

    Private Sub BtnEinstellungen_Click(sender As Object, e As EventArgs) Handles BtnEinstellungen.Click
        ' Opens the settings menu at the left edge of PanelInfo and the top of PanelBearbeiten, in
        ' form coordinates.
        ContextMenu.Show(Me, New Point(PanelInfo.Left, PanelBearbeiten.Top))
    End Sub
#End Region

#Region "Talfenster Verhalten"
    Private Sub FrmRapporteUebersicht_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Fensteraufbau()
    End Sub
    ''' <summary>
    ''' Display positions are adjusted only on the first tab and once bolFertig is set. The status
    ''' bar is then split 1/6, 4/6 and 1/6 of the form width, e.g. 195, 780 and 195 for a width of
    ''' 1200.
    ''' </summary>
    Private Sub Fensteraufbau()
        If TabControl1.SelectedIndex = 0 And bolFertig Then
            AnzeigePosAnpassen()
        End If

        ToolStripStatusLabel1.Width = CInt(Math.Round(Me.Width / 6) - 5)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 6 * 4) - 20)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 6) - 5)
    End Sub
#End Region

#Region "Controllevents"
    ''' <summary>
    ''' Acts only while the second tab is shown. It resolves the selected short code to an employee
    ''' id, stores it in the form field, and recalculates the holiday saldo from it.
    ''' </summary>
    Private Sub CmbKurzzeichen1_SelectionChanged(sender As Object, e As EventArgs) Handles CmbKurzzeichen1.SelectionChanged
        If TabControl1.SelectedIndex = 1 Then
            intMitarbeiterId = MitarbeiterIdLesen(CmbKurzzeichen1.Text)
            BerechneSaldoFerien()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless gProVorschauAusEin is set. An open preview child is found by its Name,
    ''' handed the new project id and reloaded; otherwise a new child is opened. Either way
    ''' MdiFensterDarstellen is called afterwards.
    ''' </summary>
    Private Sub LetzteProjektLeistungenAnzeigen(intProjekteId As Integer)
        Dim i As Integer

        If gProVorschauAusEin = True Then
            'ist das Fenster in der Übersicht bereits geöffnet?
            If Me.ParentForm.MdiChildren.Length > 0 Then
                For i = 0 To Me.ParentForm.MdiChildren.Length - 1
                    If Me.ParentForm.MdiChildren(i).Name = "FrmRapporteUebersichtProjekt" Then
                        ' Reuse works only if the child's Name property equals this string;
                        ' otherwise each call opens another preview window.
                        CType(Me.ParentForm.MdiChildren(i), FrmRapporteUebersichtProjekt).intProjekteId = intProjekteId
                        CType(Me.ParentForm.MdiChildren(i), FrmRapporteUebersichtProjekt).PopulateRapporteGrid()
                        GetMIDParent(Parent).MdiFensterDarstellen("")
                        Exit Sub
                    End If
                Next
            End If

            Dim frmChildForm As New FrmRapporteUebersichtProjekt
            frmChildForm.MdiParent = Me.ParentForm
            ' The project id is set before Show so that the new form has it when it loads.
            frmChildForm.intProjekteId = intProjekteId
            frmChildForm.Show()
            ' The window list shows the preview under its new title.
            GetMIDParent(Parent).MdiFensterDarstellen("")
        End If
    End Sub


    ''' <summary>
    ''' Only an OK result changes anything: the page is marked as changed, the chosen code goes into
    ''' the combo, and SetProjekteNummerItem syncs the number item from it. The dialog is disposed
    ''' in both cases.
    ''' </summary>
    Private Sub BtnProSuchen_Click(sender As Object, e As EventArgs) Handles BtnProSuchen.Click
        Cursor.Current = Cursors.AppStarting

        Dim frm As New FrmProjekteSuchen

        If frm.ShowDialog(Me) = DialogResult.OK Then
            'Aktualisierungen ausgeben
            SeiteGeaendert()

            Me.CmbProjekteCode.Text = frm.strProjekteCode
            SetProjekteNummerItem()
            CmbProjekteCode.Focus()
        End If

        frm.Dispose()
    End Sub

    Private Sub CmsKommentar1_Click(sender As Object, e As EventArgs) Handles CmsKommentar1.Click
        ' Cut: the selection is kept in the form field strSel, removed from the box, then placed
        ' on the clipboard. True keeps the clipboard data after the application exits.
        strSel = TxtKommentar.SelectedText

        TxtKommentar.SelectedText = ""

        Clipboard.SetDataObject(strSel, True)
    End Sub

    Private Sub CmsKommentar2_Click(sender As Object, e As EventArgs) Handles CmsKommentar2.Click
        ' Copy: the same as cut, except the selected text stays in the box.
        strSel = TxtKommentar.SelectedText

        Clipboard.SetDataObject(strSel, True)
    End Sub

    Private Sub CmsKommentar3_Click(sender As Object, e As EventArgs) Handles CmsKommentar3.Click
        Dim iData As IDataObject

        ' Paste: only clipboard text is taken, and it replaces the current selection. Other
        ' formats are ignored.
        iData = Clipboard.GetDataObject()
        If iData.GetDataPresent(DataFormats.Text) Then
            strSel = iData.GetData(DataFormats.Text)
            TxtKommentar.SelectedText = strSel
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected report (gRapporteId not 0). AnhangDatenLesen returns "name;size", or an
    ''' empty string when nothing is stored. With gBelegeFileStream set, the attachment is read from
    ''' the database into the user's Temp folder; otherwise a file of that name is opened from the
    ''' receipts path.
    ''' </summary>
    Private Sub BtnAnhang_Click(sender As Object, e As EventArgs) Handles BtnAnhang.Click
        Dim strDaten As String
        Dim strDateiname As String = ""
        Dim lngDateiGroesse As Integer
        Dim strPfad As String
        Dim ZielDatei As String

        strPfad = LesenPfadBelege()

        'Anhang lesen
        If gRapporteId = 0 Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        If gBelegeFileStream Then
            strDaten = AnhangDatenLesen(gRapporteId, "R")
            If strDaten.Trim.Length > 0 Then
                Dim strDienst() As String = Split(strDaten, ";")
                strDateiname = strDienst(0)
                ' The size is the second field of the string and is read with CInt. If the string
                ' is empty the size stays 0, and the no-attachment message follows.
                lngDateiGroesse = CInt(strDienst(1))
            End If

            If strDateiname.Trim.Length = 0 Then
                ' A fallback name when none is stored, so the temporary file still gets a name and
                ' an extension.
                strDateiname = "DateiNeu.PDF"
            End If

            If lngDateiGroesse > 0 Then
                'Zieldatei im Benutzerverzeichnis temp speichern
                ZielDatei = GetUserDataPath()
                ' GetUserDataPath is appended to directly, so it must already end with a path
                ' separator.
                ZielDatei = ZielDatei & "Temp\" & strDateiname

                SqlBlobRead(lngDateiGroesse, ZielDatei, True)   ' false = PDF nicht starten
            Else
                MsgBox("Kein Anhang zur Leistung " & CStr(gRapporteId) & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
            End If
        Else
            strDaten = AnhangDatenLesen(gRapporteId, "R")
            If strDaten.Trim.Length > 0 Then
                Dim strNamen() As String = Split(strDaten, ";")
                strDateiname = strNamen(0)
            End If
            If strDateiname.Trim.Length > 0 Then
                If File.Exists(strPfad & strDateiname) Then
                    ' Opens the file with its associated application through the shell.
                    Process.Start(strPfad & strDateiname)
                Else
                    MsgBox("Kein Beleg zur Leistung " & CStr(gRapporteId) & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
                End If
            Else
                MsgBox("Kein Beleg zur Leistung " & CStr(gRapporteId) & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
            End If
        End If
    End Sub
#End Region

#Region "Rechtschreibprüfung"
    Private Sub BtnValidieren_Click(sender As Object, e As EventArgs) Handles BtnValidieren.Click, BtnValidierenBem.Click
        ' One handler serves both buttons. The Tag "Kom" picks the comment box; any other Tag
        ' picks the remarks box. Tag is read late-bound on the Object sender. The page is marked
        ' as changed after the dialog, whether or not anything was corrected.
        If sender.Tag = "Kom" Then
            UltraSpellChecker.ShowSpellCheckDialog(TxtKommentar)
        Else
            UltraSpellChecker.ShowSpellCheckDialog(TxtBemerkung)
        End If

        'Aktualisierungen ausgeben
        SeiteGeaendert()
    End Sub
#End Region

End Class
