' Page-level helpers of the address form: they clear the field groups of pages 2, 3 and 5, show
' only as many extra-field rows as ArrZusatzID has entries, switch each page's buttons between an
' edit state (the SeiteNGeaendert methods) and a browse state (the SeiteNSperren methods), and
' step to the previous or next address. The clearing routines set bolChange to False while they
' work, because every SeiteNGeaendert method here acts only when bolChange is True. The navigation
' handlers find the current key in column 1 of DataGridAdressen, take the neighbouring row's key,
' reload through DatenLesen plus the page's own loader, and move gIntRow one step. gSIEMIStation =
' True keeps every page out of edit mode, and delete buttons are re-enabled only when it is False.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports GemBox.Document
Imports System.Net.Mail
Imports DocumentFormat.OpenXml.Wordprocessing
Imports branevo.SIEMI2023.Common
Partial Public Class FrmAdressen

    ''' <summary>
    ''' Empties the caption label and both text boxes of all 20 extra-field rows. While bolChange is
    ''' False, Seite2Geaendert does nothing, so clearing cannot switch page 2 into edit mode.
    ''' bolChange is set to True at the end unconditionally, so a caller that had it False
    ''' beforehand finds it True afterwards.
    ''' </summary>
    Private Sub FelderNeu2()
        bolChange = False
        LblZusatz1.Text = ""
        TxtZus1.Text = ""
        TxtZusN1.Text = ""
        LblZusatz2.Text = ""
        TxtZus2.Text = ""
        TxtZusN2.Text = ""
        LblZusatz3.Text = ""
        TxtZus3.Text = ""
        TxtZusN3.Text = ""
        LblZusatz4.Text = ""
        TxtZus4.Text = ""
        TxtZusN4.Text = ""
        LblZusatz5.Text = ""
        TxtZus5.Text = ""
        TxtZusN5.Text = ""
        LblZusatz6.Text = ""
        TxtZus6.Text = ""
        TxtZusN6.Text = ""
        LblZusatz7.Text = ""
        TxtZus7.Text = ""
        TxtZusN7.Text = ""
        LblZusatz8.Text = ""
        TxtZus8.Text = ""
        TxtZusN8.Text = ""
        LblZusatz9.Text = ""
        TxtZus9.Text = ""
        TxtZusN9.Text = ""
        LblZusatz10.Text = ""
        TxtZus10.Text = ""
        TxtZusN10.Text = ""
        LblZusatz11.Text = ""
        TxtZus11.Text = ""
        TxtZusN11.Text = ""
        LblZusatz12.Text = ""
        TxtZus12.Text = ""
        TxtZusN12.Text = ""
        LblZusatz13.Text = ""
        TxtZus13.Text = ""
        TxtZusN13.Text = ""
        LblZusatz14.Text = ""
        TxtZus14.Text = ""
        TxtZusN14.Text = ""
        LblZusatz15.Text = ""
        TxtZus15.Text = ""
        TxtZusN15.Text = ""
        LblZusatz16.Text = ""
        TxtZus16.Text = ""
        TxtZusN16.Text = ""
        LblZusatz17.Text = ""
        TxtZus17.Text = ""
        TxtZusN17.Text = ""
        LblZusatz18.Text = ""
        TxtZus18.Text = ""
        TxtZusN18.Text = ""
        LblZusatz19.Text = ""
        TxtZus19.Text = ""
        TxtZusN19.Text = ""
        LblZusatz20.Text = ""
        TxtZus20.Text = ""
        TxtZusN20.Text = ""
        bolChange = True
    End Sub
    ''' <summary>
    ''' Uses the same bolChange guard as FelderNeu2, here for the single remarks box of page 3.
    ''' </summary>
    Private Sub FelderNeu3()

        bolChange = False
        TxtBemerkung.Text = ""
        bolChange = True
    End Sub

    ''' <summary>
    ''' Clears page 5's address label and code combo under the same bolChange guard.
    ''' </summary>
    Private Sub FelderNeu5()
        bolChange = False
        LbAdresse.Text = ""
        CmbCode5.Text = ""
        bolChange = True
    End Sub

    ''' <summary>
    ''' Hides all 20 text-box pairs first, then shows the first ArrZusatzID.Count pairs. Hiding
    ''' first matters when the count shrinks: with 3 entries after a previous 5, pairs 4 and 5 would
    ''' otherwise stay visible. The LblZusatz labels are not touched here.
    ''' </summary>
    Private Sub FelderEinblenden2()
        TxtZus1.Visible = False
        TxtZusN1.Visible = False
        TxtZus2.Visible = False
        TxtZusN2.Visible = False
        TxtZus3.Visible = False
        TxtZusN3.Visible = False
        TxtZus4.Visible = False
        TxtZusN4.Visible = False
        TxtZus5.Visible = False
        TxtZusN5.Visible = False
        TxtZus6.Visible = False
        TxtZusN6.Visible = False
        TxtZus7.Visible = False
        TxtZusN7.Visible = False
        TxtZus8.Visible = False
        TxtZusN8.Visible = False
        TxtZus9.Visible = False
        TxtZusN9.Visible = False
        TxtZus10.Visible = False
        TxtZusN10.Visible = False
        TxtZus11.Visible = False
        TxtZusN11.Visible = False
        TxtZus12.Visible = False
        TxtZusN12.Visible = False
        TxtZus13.Visible = False
        TxtZusN13.Visible = False
        TxtZus14.Visible = False
        TxtZusN14.Visible = False
        TxtZus15.Visible = False
        TxtZusN15.Visible = False
        TxtZus16.Visible = False
        TxtZusN16.Visible = False
        TxtZus17.Visible = False
        TxtZusN17.Visible = False
        TxtZus18.Visible = False
        TxtZusN18.Visible = False
        TxtZus19.Visible = False
        TxtZusN19.Visible = False
        TxtZus20.Visible = False
        TxtZusN20.Visible = False
        ' Each index selects one pair. Indices from 20 upward match no Case, so at most 20 pairs
        ' are ever shown. An empty ArrZusatzID leaves all pairs hidden.
        For i As Integer = 0 To ArrZusatzID.Count - 1
            Select Case i
                Case 0
                    TxtZus1.Visible = True
                    TxtZusN1.Visible = True
                Case 1
                    TxtZus2.Visible = True
                    TxtZusN2.Visible = True
                Case 2
                    TxtZus3.Visible = True
                    TxtZusN3.Visible = True
                Case 3
                    TxtZus4.Visible = True
                    TxtZusN4.Visible = True
                Case 4
                    TxtZus5.Visible = True
                    TxtZusN5.Visible = True
                Case 5
                    TxtZus6.Visible = True
                    TxtZusN6.Visible = True
                Case 6
                    TxtZus7.Visible = True
                    TxtZusN7.Visible = True
                Case 7
                    TxtZus8.Visible = True
                    TxtZusN8.Visible = True
                Case 8
                    TxtZus9.Visible = True
                    TxtZusN9.Visible = True
                Case 9
                    TxtZus10.Visible = True
                    TxtZusN10.Visible = True
                Case 10
                    TxtZus11.Visible = True
                    TxtZusN11.Visible = True
                Case 11
                    TxtZus12.Visible = True
                    TxtZusN12.Visible = True
                Case 12
                    TxtZus13.Visible = True
                    TxtZusN13.Visible = True
                Case 13
                    TxtZus14.Visible = True
                    TxtZusN14.Visible = True
                Case 14
                    TxtZus15.Visible = True
                    TxtZusN15.Visible = True
                Case 15
                    TxtZus16.Visible = True
                    TxtZusN16.Visible = True
                Case 16
                    TxtZus17.Visible = True
                    TxtZusN17.Visible = True
                Case 17
                    TxtZus18.Visible = True
                    TxtZusN18.Visible = True
                Case 18
                    TxtZus19.Visible = True
                    TxtZusN19.Visible = True
                Case 19
                    TxtZus20.Visible = True
                    TxtZusN20.Visible = True
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Puts page 1 into edit mode. Save replaces New, Cancel replaces Close, and navigation, mail,
    ''' copy, print and project buttons are disabled so the record cannot be left while it is being
    ''' changed.
    ''' </summary>
    Private Sub Seite1Geaendert()
        ' Because strModeA becomes "Edit" here, later calls skip this block until Seite1Sperren
        ' resets strModeA to "".
        If strModeA Is "" And bolChange = True And gSIEMIStation = False Then
            strModeA = "Edit"
            BtnNeu1.Text = "&Speichern"
            BtnClose1.Text = "&Abbrechen"
            BtnDelete1.Enabled = False
            BtnEmail1.Enabled = False
            BtnEmail2.Enabled = False
            BtnEmail3.Enabled = False
            BtnEmail4.Enabled = False
            BtnFirst1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnHomepage.Enabled = False
            BtnProBearbeiten.Enabled = False
            BtnProErstellen.Enabled = False
            BtnCopy.Enabled = False
            BtnCopy2.Enabled = False
            BtnDrucken.Enabled = False
            ' The vCard button works the other way round from the rest: it is enabled in edit mode
            ' and disabled again by Seite1Sperren.
            BtnvCard.Enabled = True
            BtnAnsprechpersonen.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Unlike page 1, this has no mode flag, so repeated calls simply reapply the same button
    ''' states. Seite2Sperren undoes them.
    ''' </summary>
    Private Sub Seite2Geaendert()
        If bolChange = True And gSIEMIStation = False Then
            BtnSpeichern2.Enabled = True
            BtnClose2.Text = "&Abbrechen"
            BtnDelete2.Enabled = False
            BtnFirst2.Enabled = False
            BtnPrev2.Enabled = False
            BtnNext2.Enabled = False
            BtnLast2.Enabled = False
            BtnZusatzfelderDefinieren.Enabled = False
        End If
    End Sub
    Private Sub Seite3Geaendert()
        If bolChange = True And gSIEMIStation = False Then
            BtnSpeichern3.Enabled = True
            BtnClose3.Text = "&Abbrechen"
            BtnDelete3.Enabled = False
            BtnFirst3.Enabled = False
            BtnPrev3.Enabled = False
            BtnNext3.Enabled = False
            BtnLast3.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Besides relabelling the buttons, this opens the address picker and code combo and locks the
    ''' sub-address grid for the duration of the edit. Seite5Sperren reverses each of these
    ''' settings.
    ''' </summary>
    Private Sub Seite5Geaendert()
        If bolChange = True And gSIEMIStation = False Then
            BtnNeu5.Text = "&Speichern"
            BtnClose5.Text = "&Abbrechen"
            BtnDelete5.Enabled = False
            BtnChange5.Enabled = False
            BtnAdresse5.Enabled = True
            CmbCode5.Enabled = True
            DataGridUnterAdressen.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Page 6 only relabels its two buttons and disables delete. Seite6Sperren restores them.
    ''' </summary>
    Private Sub Seite6Geaendert()
        If bolChange = True And gSIEMIStation = False Then
            BtnNeu6.Text = "&Speichern"
            BtnClose6.Text = "&Abbrechen"
            BtnDelete6.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns page 1 to browse state. Clearing strModeA is what lets Seite1Geaendert enter edit
    ''' mode again.
    ''' </summary>
    Private Sub Seite1Sperren()
        strModeA = ""
        BtnNeu1.Text = "&Neu"
        ' When the form was opened from the employee or project context, the close button is
        ' labelled as an insert action instead of a close action.
        If gWoher = "Mitarbeiter" Or gWoher = "Projekte" Then
            BtnClose1.Text = "&Einfügen"
        Else
            BtnClose1.Text = "&Schliessen"
        End If
        ' Delete is re-enabled only on non-station installations. Otherwise it keeps the disabled
        ' state left by Seite1Geaendert.
        If gSIEMIStation = False Then
            BtnDelete1.Enabled = True
        End If
        BtnEmail1.Enabled = True
        BtnEmail2.Enabled = True
        BtnEmail3.Enabled = True
        BtnEmail4.Enabled = True
        BtnFirst1.Enabled = True
        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnLast1.Enabled = True
        BtnHomepage.Enabled = True
        ' All three conditions must hold for the project buttons to be enabled. If any one fails,
        ' they keep whatever state they already had.
        If gVersionDB = "2023" And ModuleTools.FunkMenuFrei("mnuProjekte") And gSIEMIStation = False Then
            BtnProErstellen.Enabled = True
            BtnProBearbeiten.Enabled = True
        End If
        BtnCopy.Enabled = True
        BtnCopy2.Enabled = True
        BtnDrucken.Enabled = True
        BtnvCard.Enabled = False
        BtnAnsprechpersonen.Enabled = True
    End Sub
    ''' <summary>
    ''' Restores page 2's browse state. Defining extra fields additionally requires gStatus below 3;
    ''' for example, gStatus 2 enables the button, while 3 leaves it as Seite2Geaendert set it.
    ''' </summary>
    Private Sub Seite2Sperren()
        BtnSpeichern2.Enabled = False
        BtnClose2.Text = "&Schliessen"
        If gSIEMIStation = False Then
            BtnDelete2.Enabled = True
            If gStatus < 3 Then
                BtnZusatzfelderDefinieren.Enabled = True
            End If
        End If
        BtnFirst2.Enabled = True
        BtnPrev2.Enabled = True
        BtnNext2.Enabled = True
        BtnLast2.Enabled = True
    End Sub
    Private Sub Seite3Sperren()
        BtnSpeichern3.Enabled = False
        ' The ampersand sits before "c", so the access key of this button is Alt+C, not Alt+S as
        ' on the other close buttons.
        BtnClose3.Text = "S&chliessen"
        If gSIEMIStation = False Then
            BtnDelete3.Enabled = True
        End If
        BtnFirst3.Enabled = True
        BtnPrev3.Enabled = True
        BtnNext3.Enabled = True
        BtnLast3.Enabled = True
    End Sub
    ''' <summary>
    ''' Browse state for page 5: the address picker and code combo are locked, and the sub-address
    ''' grid becomes usable again.
    ''' </summary>
    Private Sub Seite5Sperren()
        BtnNeu5.Text = "&Neu"
        BtnClose5.Text = "&Schliessen"
        If gSIEMIStation = False Then
            BtnDelete5.Enabled = True
            BtnChange5.Enabled = True
        End If
        BtnAdresse5.Enabled = False
        CmbCode5.Enabled = False
        DataGridUnterAdressen.Enabled = True
    End Sub

    Private Sub Seite6Sperren()
        BtnNeu6.Text = "&Neu"
        BtnClose6.Text = "&Schliessen"
        If gSIEMIStation = False Then
            BtnDelete6.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Moves to the previous address while staying on page 1.
    ''' </summary>
    Private Sub BtnPrev1_Click(sender As Object, e As EventArgs) Handles BtnPrev1.Click
        ' When FunkStop1 returns True, the empty Then branch means the click does nothing at all.
        If FunkStop1() = True Then
        Else
            Dim strKey As String, i As Integer
            strKey = TxtSuchschluessel.Text.Trim.ToUpper
            ' Linear search for the current key in column 1. If no row matches, including an empty
            ' grid, strKey stays as typed and DatenLesen reloads that key.
            For i = 0 To DataGridAdressen.Rows.Count - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    ' On the first row there is no predecessor, so the same key is reloaded.
                    If i <= 0 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i - 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            ' gIntRow is decremented independently of the search result and never drops below 0.
            ' For example, 1 becomes 0, and 0 stays 0.
            If gIntRow <> 0 Then
                gIntRow = gIntRow - 1
            End If
        End If
    End Sub
    Private Sub BtnPrev2_Click(sender As Object, e As EventArgs) Handles BtnPrev2.Click
        If FunkStop2() = True Then
        Else
            Dim strKey As String, i As Integer
            strKey = TxtSuchschluessel.Text.Trim.ToUpper
            For i = 0 To DataGridAdressen.Rows.Count - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    If i <= 0 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i - 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            ' Clears the extra-field boxes before DatenLesen2 fills them for the new key, so
            ' values from the previous address do not survive.
            FelderNeu2()
            DatenLesen2(strKey)
            LblSuchschluessel2.Text = strKey
            If gIntRow <> 0 Then
                gIntRow = gIntRow - 1
            End If
        End If
    End Sub
    Private Sub BtnPrev3_Click(sender As Object, e As EventArgs) Handles BtnPrev3.Click
        If FunkStop3() = True Then
        Else
            Dim strKey As String, i As Integer
            strKey = TxtSuchschluessel.Text.Trim.ToUpper
            For i = 0 To DataGridAdressen.Rows.Count - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    If i <= 0 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i - 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            FelderNeu3()
            DatenLesen3(strKey)
            LblSuchschluessel3.Text = strKey
            If gIntRow <> 0 Then
                gIntRow = gIntRow - 1
            End If
            ' Resets page 3's search inputs and result so they do not refer to the address just
            ' left.
            TxtSuchBem.Text = ""
            LblSuchschluesselSuche.Text = ""
            TxtBemerkungSuche.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other Prev handlers, this one has no FunkStop check, so it always navigates.
    ''' </summary>
    Private Sub BtnPrev4_Click(sender As Object, e As EventArgs) Handles BtnPrev4.Click
        Dim strKey As String, i As Integer
        strKey = TxtSuchschluessel.Text.Trim.ToUpper
        For i = 0 To DataGridAdressen.Rows.Count - 1
            If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                If i <= 0 Then
                    Exit For
                Else
                    strKey = DataGridAdressen.DisplayLayout.Rows(i - 1).Cells(1).Value
                    Exit For
                End If
            End If
        Next
        DatenLesen(strKey)
        LblSuchschluessel4.Text = strKey
        ' The key is appended to gstrHauptPfad without any separator being added here. For
        ' example, key "MEIER" yields gstrHauptPfad followed directly by "MEIER".
        strKey = gstrHauptPfad & strKey
        DateienInPfadAnzeigen(strKey)
        If gIntRow <> 0 Then
            gIntRow = gIntRow - 1
        End If
    End Sub
    Private Sub BtnPrev5_Click(sender As Object, e As EventArgs) Handles BtnPrev5.Click
        If FunkStop5() = True Then
        Else
            Dim strKey As String, i As Integer
            ' Page 5 starts from its own label instead of TxtSuchschluessel, then writes the new
            ' key back to that label.
            strKey = LblSuchschluessel5.Text.Trim.ToUpper
            For i = 0 To DataGridAdressen.Rows.Count - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    If i <= 0 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i - 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            LblSuchschluessel5.Text = strKey
            Me.Text = "Adressen bearbeiten - " & strKey
            ' The order matters here: the sub-address grid is refilled first, then the buttons are
            ' reset to browse state, and only then is the grid's click handler run so that it
            ' works on the new rows.
            PopulateUnterAdressen()
            Seite5Sperren()
            If gIntRow <> 0 Then
                gIntRow = gIntRow - 1
            End If
            ' Forwards this button's sender and event arguments, so DataGridUnterAdressen_Click
            ' must not depend on them coming from the grid.
            DataGridUnterAdressen_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of BtnPrev1_Click that moves to the next row. grmax is the grid's row count.
    ''' </summary>
    Private Sub BtnNext1_Click(sender As Object, e As EventArgs) Handles BtnNext1.Click
        If FunkStop1() = True Then
        Else
            Dim strKey As String, i As Integer, grmax As Integer
            strKey = TxtSuchschluessel.Text.Trim.ToUpper
            grmax = DataGridAdressen.Rows.Count
            For i = 0 To grmax - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    ' On the last row there is no successor, so the same key is reloaded.
                    If i >= grmax - 1 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i + 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            ' gIntRow stops at the last index. With 5 rows, gIntRow 3 becomes 4, and 4 stays 4.
            If gIntRow <> grmax - 1 Then
                gIntRow = gIntRow + 1
            End If
        End If
    End Sub
    Private Sub BtnNext2_Click(sender As Object, e As EventArgs) Handles BtnNext2.Click
        If FunkStop2() = True Then
        Else
            Dim strKey As String, i As Integer, grmax As Integer
            strKey = TxtSuchschluessel.Text.Trim.ToUpper
            grmax = DataGridAdressen.Rows.Count
            For i = 0 To grmax - 1
                If DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value = strKey Then
                    If i >= grmax - 1 Then
                        Exit For
                    Else
                        strKey = DataGridAdressen.DisplayLayout.Rows(i + 1).Cells(1).Value
                        Exit For
                    End If
                End If
            Next
            DatenLesen(strKey)
            ' As in BtnPrev2_Click, the extra fields are cleared before DatenLesen2 refills them
            ' for the new key.
            FelderNeu2()
            DatenLesen2(strKey)
            LblSuchschluessel2.Text = strKey
            If gIntRow <> grmax - 1 Then
                gIntRow = gIntRow + 1
            End If
        End If
    End Sub

End Class
