' Partial form code that reloads the project-group list from the database, checks and opens
' invoice numbers, and passes the current filters to a detail report. It also switches which
' project label is highlighted and drives the keyboard and mouse selection in three date editors.
' The date editors treat their 10-character text as segments starting at 0, 3 and 6, with lengths
' 2, 2 and 4. Their Leave and MouseClick handlers share the form field intLastField, which decides
' whether a click snaps the selection to a segment. Filters for the detail form and the chosen
' invoice number are handed on through global variables set before the target form is created.
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient
#Disable Warning NotifyAboutUpcomingDotNetEOL
Imports INIFileInteropVB

Partial Public Class FrmFakturenFakturieren
    Inherits System.Windows.Forms.Form

#Region " Wiedereinstieg in die Fakura mit vorherigen Projektgruppen"
    ''' <summary>
    ''' Fills LbProjektGruppen with one "Code&lt;Tab&gt;Beschreibung" line per project group of the
    ''' current company gFirma. The groups are those whose codes are named by the argument, and the
    ''' list is ordered by code. When no codes can be derived, the list is just emptied and no query
    ''' runs.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim Con As New SqlConnection
        Dim Com As New SqlCommand
        Dim Reader As SqlDataReader
        Dim gesucht, mystring As String
        gesucht = ""
        ' An empty argument is replaced by what LeereProjektgruppe returns, so the list can be
        ' rebuilt even when no groups were passed in.
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If strProjektGruppen IsNot "" Then
            ' Whatever ProjektGruppenReturn returns is pasted verbatim between the parentheses of
            ' the IN clause, so it must already be a comma-separated list of SQL values.
            gesucht = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        If gesucht IsNot "" Then
            SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            ' Only the company is sent as a parameter; the code list becomes part of the command
            ' text itself.
            SqlString &= "FirmaID = @FirmaId and Code In (" & gesucht & ") Order By Code"
            Con.ConnectionString = myConnectionString
            Con.Open()
            Try
                Com.Connection = Con
                Com.CommandText = SqlString
                Com.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Reader = Com.ExecuteReader()
                ' The list is cleared only after ExecuteReader has succeeded, so if the query
                ' throws a SqlException the previous entries stay visible.
                LbProjektGruppen.Items.Clear()
                Do While Reader.Read
                    ' The ordinals follow the column order of the SELECT: ordinal 0
                    ' (ProjekteGruppenId) is not read, 1 is Code and 2 is Beschreibung.
                    mystring = Reader.GetString(1)        ' 2.Feld Code
                    mystring += vbTab
                    mystring += Reader.GetString(2)        ' 3.Feld Name
                    LbProjektGruppen.Items.Add(mystring)  ' Code & Name anzeigen
                Loop
                Reader.Close()
            Catch ex As SqlException
                ' SQL errors are only shown to the user; the Finally block still disposes the
                ' command and closes the connection.
                MsgBox(ex.Message)
            Finally
                Com.Dispose()
                Con.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()
        End If
        Com.Dispose()
        Con.Close()
    End Sub

#End Region
#Region " Kontrolle Automatischer Faktura-Nummer Kreis "

    ''' <summary>
    ''' Leaving the invoice-number editor with 0 warns the user and calls LetzteFakturaLesenNeu with
    ''' the current bounds of the number range. It then puts the focus back, so the field cannot be
    ''' left empty this way.
    ''' </summary>
    Private Sub UneFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneFakNr.Leave
        If UneFakNr.Value = 0 Then
            MsgBox("Bitte Faktura-Nr. eingeben!", MsgBoxStyle.Critical, "SIEMI")
            LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)
            UneFakNr.Focus()
        End If
    End Sub

#End Region

#Region " Button Faktura Bearbeiten"

    ''' <summary>
    ''' Opens the edit form for the invoice whose number is one below the value in UneFakNr, e.g.
    ''' 1205 in the editor leads to invoice 1204. The number is first checked with
    ''' LesenProjektIdZuFakturaNr, and a non-positive project id means the invoice does not exist.
    ''' </summary>
    Private Sub BtnFakBea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFakBea.Click
        Dim IProloId As Integer
        Dim ABearbeitung As FrmFakturenBearbeiten
        Cursor.Current = Cursors.AppStarting
        ' gFakturenNummer is a global and keeps this value even when the lookup below finds
        ' nothing.
        gFakturenNummer = CInt(UneFakNr.Value - 1)
        IProloId = LesenProjektIdZuFakturaNr(gFakturenNummer)
        If IProloId > 0 Then
            ' Giving the new form the same MdiParent opens it as a sibling window inside the same
            ' MDI container.
            ABearbeitung = New FrmFakturenBearbeiten With {.MdiParent = Me.MdiParent}
            ABearbeitung.Show()
            With ABearbeitung
                If gFakturenNummer > 0 Then
                    .UneVonFakNr.Focus()
                    ' Both range bounds get the same number, so the edit form is limited to
                    ' exactly this one invoice.
                    .UneVonFakNr.Text = CStr(gFakturenNummer)
                    .UneBisFakNr.Text = CStr(gFakturenNummer)
                End If
            End With
        Else
            MsgBox("Faktura-Nr. " & CStr(gFakturenNummer) & " nicht vorhanden!", vbInformation, "SIEMI")
        End If
    End Sub

#End Region

#Region " Button Details"
    ''' <summary>
    ''' Copies the current filters into globals before the detail form is created and shown: the
    ''' caller's name, the project range, the date range and the extra text. This way they already
    ''' hold this form's values when that form starts.
    ''' </summary>
    Private Sub BtnDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDetail.Click
        Cursor.Current = Cursors.AppStarting
        gWoher = Me.Name
        gUeProjekt = CmbVonPro.Text
        gUeProjekt2 = CmbBisPro.Text
        gUeVonDat = CDate(DtpVonDat.Value)
        gUeBisDat = CDate(DtpBisDat.Value)
        gAuswahl = TxtRapZusatz.Text
        Dim AFakDet As New Auswertungen.FrmAusFakDetOffeneLeistungen
        AFakDet.MdiParent = Me.MdiParent
        AFakDet.Show()
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region " Neubelebung der Verbindungslinken"

    ''' <summary>
    ''' Clicking the project label gives it the highlight colour and resets the number label. It
    ''' also moves the number combos to tab indices 105 and 106, behind the lower-numbered controls.
    ''' LblVonProNr_Click does the reverse, so at most one of the two labels carries the highlight.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProjekt.Click
        ' Color equality also compares whether a colour is a named system colour; here it matches
        ' because the reset below assigns SystemColors.ControlText itself.
        If LblVonProjekt.ForeColor = SystemColors.ControlText Then
            ' The four-integer FromArgb overload reads the array as alpha, red, green and blue, in
            ' that order.
            LblVonProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 105
            CmbBisProNr.TabIndex = 106
        End If
    End Sub

    Private Sub LblVonProNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        ' ToArgb compares only the numeric colour value, ignoring whether the colour is a named
        ' system colour.
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProjekt.ForeColor = SystemColors.ControlText
            ' Tab indices 5 and 6 bring the number combos forward in the tab order while this
            ' label is highlighted.
            CmbVonProNr.TabIndex = 5
            CmbBisProNr.TabIndex = 6
        End If
    End Sub

#End Region

#Region " ENTER und LEAVE"

    ''' <summary>
    ''' Entering the field selects characters 0–1, the first segment, so typing overwrites it at
    ''' once.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

#End Region

#Region " MDate-Editierung auf Kurztasten"

    ''' <summary>
    ''' A value that is not a date is replaced by the start of the business year and the focus is
    ''' sent back with a beep.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        ' The sender's TabIndex is read late-bound and stored, so the MouseClick handlers can tell
        ' that the last field left was not the date editor marked with their own value.
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection between segments after each key. Left at position 0 wraps round to the
    ''' last segment. Right at the end (10) wraps round to the first segment. Right landing on 3 or
    ''' 6 widens the selection to that whole segment.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If (e.KeyCode = Keys.Left) Then ' Pfeil zuruck
            If DtpVonDat.SelectionStart = 0 Then ' ErsteStelleLinks, gehe zur letzten Stelle rechts
                ' The selection starts at 6 and is given length 10, which reaches past the end of
                ' the 10-character text, so everything from 6 to the end is selected.
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf (e.KeyCode = Keys.Right) Then ' Pfeil Vor
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            If DtpVonDat.SelectionStart = 0 Then ' erste Zeichen
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                ' Mid counts from 1, so this tests the first character of the first segment.
                ' Example: after two digits are typed the caret is at 2, and a digit at
                ' Mid(Text,1,1) moves the selection to 3–4.
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                ' Mid(Text, 4, 1) is zero-based index 3, the first character of the middle
                ' segment; if it is a digit, the year segment 6–9 is selected next.
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub

#End Region

#Region " Tag, Monat oder Jahr markiert Mouse Click"

    ''' <summary>
    ''' Snaps the clicked caret position to a whole segment: 0–2 selects 0–1, 3–4 selects 3–4, and 5
    ''' or more selects 6–9. Position 2 is handled by the first branch because that is tested first.
    ''' Setting intLastField to 4 stops later clicks from snapping again until a Leave handler
    ''' stores another value.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> 4 Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = 4
        End If
    End Sub

#End Region

#Region " MDate-Editierung auf Kurztasten"

    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' Same checks as for the from-date, but an invalid value falls back to today's date rather
    ''' than the start of the business year.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp, applied to the to-date editor.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If (e.KeyCode = Keys.Left) Then ' Pfeil zuruck
            If DtpBisDat.SelectionStart = 0 Then ' ErsteStelleLinks, gehe zur letzten Stelle rechts
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf (e.KeyCode = Keys.Right) Then ' Pfeil Vor
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then ' erste Zeichen
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same snapping as DtpVonDat_MouseClick, using 5 as the marker value in intLastField.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> 5 Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = 5
        End If
    End Sub

#End Region

#Region " ENTER und LEAVE"

    Private Sub DtpFakDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Enter
        DtpFakDat.SelectionStart = 0
        DtpFakDat.SelectionLength = 2
    End Sub

#End Region

#Region " MDate-Editierung auf Kurztasten"

    ''' <summary>
    ''' An invalid invoice date falls back to the start of the business year.
    ''' </summary>
    Private Sub DtpFakDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Leave
        If Not IsDate(DtpFakDat.Value) Then
            DtpFakDat.Value = gBeginnGeschaeftsJahr
            DtpFakDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same segment navigation as the other two date editors, applied to the invoice date.
    ''' </summary>
    Private Sub DtpFakDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFakDat.KeyUp
        If (e.KeyCode = Keys.Left) Then ' Pfeil zuruck
            If DtpFakDat.SelectionStart = 0 Then ' ErsteStelleLinks, gehe zur letzten Stelle rechts
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 10
            End If
        ElseIf (e.KeyCode = Keys.Right) Then ' Pfeil Vor
            If DtpFakDat.SelectionStart = 10 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 3 Then
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 6 Then
                DtpFakDat.SelectionLength = 4
            End If
        Else
            If DtpFakDat.SelectionStart = 0 Then ' erste Zeichen
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpFakDat.Text, 1, 1)) Then
                    DtpFakDat.SelectionStart = 3
                    DtpFakDat.SelectionLength = 2
                End If
            ElseIf DtpFakDat.SelectionStart = 3 Then
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpFakDat.Text, 4, 1)) Then
                    DtpFakDat.SelectionStart = 6
                    DtpFakDat.SelectionLength = 4
                End If
            ElseIf DtpFakDat.SelectionStart = 6 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 4
            End If
        End If
    End Sub

#End Region

#Region " Tag, Monat oder Jahr markiert Mouse Click"

    ''' <summary>
    ''' Same snapping as the other date editors; this handler also checks and sets the marker value
    ''' 5.
    ''' </summary>
    Private Sub DtpFakDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpFakDat.MouseClick
        If intLastField <> 5 Then
            If DtpFakDat.SelectionStart = 0 Or DtpFakDat.SelectionStart = 1 Or DtpFakDat.SelectionStart = 2 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 2 Or DtpFakDat.SelectionStart = 3 Or DtpFakDat.SelectionStart = 4 Then
                DtpFakDat.SelectionStart = 3
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart >= 5 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 4
            End If
            intLastField = 5
        End If
    End Sub

#End Region

#Region " Text immer markieren"

    ''' <summary>
    ''' Shared handler: whenever one of the listed editors enters edit mode, its whole text is
    ''' selected, so the first keystroke replaces the old value. The sender is accessed late-bound,
    ''' so every control listed must expose SelectionStart, SelectionLength and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UneFakNr.AfterEnterEditMode,
                                                                                            TxtKommRech.AfterEnterEditMode,
                                                                                            CmbBisProNr.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode,
                                                                                            CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode,
                                                                                            CmbBisLst.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode,
                                                                                            CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode,
                                                                                            TxtRapZusatz.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    Private Sub OnZahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneFakNr.MouseClick,
                                                                                                                  UneFakNrKreisVon.MouseClick,
                                                                                                                  UneFakNrKreisBis.MouseClick
        ' Clicks in the three number editors are passed on to TextMarkieren together with the
        ' clicked control.
        TextMarkieren(sender)
    End Sub

#End Region

End Class
