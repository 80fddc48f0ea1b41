' Keeps the project-number and project-code combo boxes pointing at the same project, matching
' items by their shared DataValue. It expands short text-block keys typed into the comment and
' remark fields, substituting year placeholders. It also opens the project search dialog and fills
' the list of Ansatz numbers. Both combo-sync methods run a linear search, so the value they look
' for is expected to exist in the other combo.
Imports branevo.SIEMI2023.Auswertungen.FrmAuswertungRapporteMonatJahr
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents.Excel
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Selects the code item whose DataValue equals the selected number item's DataValue. For
    ''' example, a number item with value 42 makes the loop step through the code items until one
    ''' has value 42. With no number selected, it falls back to the first code item. A non-numeric
    ''' DataValue leaves the code selection unchanged.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        If (Not IsNothing(CmbProjekteNummer.SelectedItem)) Then
            If (IsNumeric(CmbProjekteNummer.SelectedItem.DataValue)) Then
                Dim intCode As Integer = CInt(CmbProjekteNummer.SelectedItem.DataValue)
                Dim intI As Integer = 0
                While (CmbProjekteCode.Items(intI).DataValue <> intCode)
                    intI += 1
                End While
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(intI)
            End If
        Else
            CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(0)
        End If
    End Sub
    Private Sub BtnEinstellungen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEinstellungen.Click
        ' Opens the context menu at Panel1's top-left corner, given in this form's client
        ' coordinates.
        CmnuRapBe.Show(Me, New System.Drawing.Point(Panel1.Left, Panel1.Top))
    End Sub

    Private Sub FrmRapporteBearbeiten_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively and returns the outermost control implementing
    ''' IFormAction. Returns Nothing if no control in the chain implements it.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim frmMID As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            frmMID = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            Dim frmParent As IFormAction = GetMIDParent(ctrl.Parent)
            ' A match further up overrides the nearer one, which is why the outermost implementer
            ' wins.
            If frmParent IsNot Nothing Then frmMID = frmParent
        End If
        Return frmMID

    End Function

    ''' <summary>
    ''' A trimmed entry of 1 to 9 characters is treated as a key for TextKonserveLesen. A non-empty
    ''' result replaces the typed text and is then selected.
    ''' </summary>
    Private Sub TxtKommentar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKommentar.Leave

        Dim strWert As String = TxtKommentar.Text.Trim
        If strWert.Length > 0 And strWert.Length < 10 Then
            Dim strTemp As String = TextKonserveLesen(strWert)
            If strTemp.Length > 0 Then
                ' Each year tag becomes the current year plus or minus the offset. If the current
                ' year is Y, "<Jahr-1>" becomes Y-1.
                strTemp = Replace(strTemp, "<Jahr+2>", Year(Today) + 2)
                strTemp = Replace(strTemp, "<Jahr+1>", Year(Today) + 1)
                strTemp = Replace(strTemp, "<Jahr-1>", Year(Today) - 1)
                strTemp = Replace(strTemp, "<Jahr-2>", Year(Today) - 2)
                strTemp = Replace(strTemp, "<Jahr>", Year(Today))
                TxtKommentar.Clear()
                TxtKommentar.Text = strTemp
                TxtKommentar.SelectAll()
                TxtKommentar.Focus()
            End If
        End If
        ' Records the tab index of the control being left, through a late-bound property on
        ' sender.
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Same key expansion as the comment field, applied to the remark box.
    ''' </summary>
    Private Sub TxtBemerkung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBemerkung.Leave

        Dim strWert As String = TxtBemerkung.Text.Trim
        If strWert.Length > 0 And strWert.Length < 10 Then
            Dim strTemp As String = TextKonserveLesen(strWert)
            If strTemp.Length > 0 Then
                strTemp = Replace(strTemp, "<Jahr+2>", Year(Today) + 2)
                strTemp = Replace(strTemp, "<Jahr+1>", Year(Today) + 1)
                strTemp = Replace(strTemp, "<Jahr-1>", Year(Today) - 1)
                strTemp = Replace(strTemp, "<Jahr-2>", Year(Today) - 2)
                strTemp = Replace(strTemp, "<Jahr>", Year(Today))
                TxtBemerkung.Clear()
                TxtBemerkung.Text = strTemp
                TxtBemerkung.SelectAll()
                TxtBemerkung.Focus()
            End If
        End If
        intLastField = sender.tabindex

    End Sub
    ''' <summary>
    ''' Shows the search dialog modally. Only an OK result marks page 1 as changed, copies the
    ''' chosen code and syncs the number combo to it.
    ''' </summary>
    Private Sub BtnProSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProSuchen.Click

        Cursor.Current = Cursors.AppStarting
        Dim frmS As Stammdaten.FrmProjekteSuchen
        Dim result As DialogResult
        frmS = New Stammdaten.FrmProjekteSuchen()
        result = frmS.ShowDialog(Me)
        If result = DialogResult.OK Then
            Seite1Geaendert()
            CmbProjekteCode.Text = frmS.strProjekteCode
            Call SetProjekteNummerItem()
            CmbProjekteCode.Focus()
        End If
        ' Disposed on both paths, since ShowDialog does not dispose the form.
        frmS.Dispose()

    End Sub

    ''' <summary>
    ''' Mirror of SetProjekteCodeItem: selects the number item matching the selected code's
    ''' DataValue, or the first number item when nothing is selected.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        If ((Not (IsNothing(CmbProjekteCode.SelectedItem)))) Then
            If (IsNumeric(CmbProjekteCode.SelectedItem.DataValue)) Then
                Dim intNummer As Integer = CInt(CmbProjekteCode.SelectedItem.DataValue)
                Dim intI As Integer = 0
                While (CmbProjekteNummer.Items(intI).DataValue <> intNummer)
                    intI = intI + 1
                End While
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(intI)
            End If
        Else
            CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the list as strings "1".."999" when gErweiterungAnsaetze is set, otherwise
    ''' "1".."9".
    ''' </summary>
    Private Sub PopulateAnsatzNr()
        Dim intWert As Short

        Me.CmbAnsatzNr.Items.Clear()
        If gErweiterungAnsaetze Then
            For intWert = 1 To 999
                Me.CmbAnsatzNr.Items.Add(CStr(intWert))
            Next
        Else
            For intWert = 1 To 9
                Me.CmbAnsatzNr.Items.Add(CStr(intWert))
            Next
        End If

    End Sub
End Class
