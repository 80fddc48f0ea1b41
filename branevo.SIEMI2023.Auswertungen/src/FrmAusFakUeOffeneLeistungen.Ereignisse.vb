' Event handlers for the report form's selection controls. They keep each number combo and its
' paired code combo on the same item through their shared DataValue. They also make the limit
' option and the two date options exclude one another and choose which sort option is shown. Other
' handlers record the tab index of the last checkbox left and select a combo's whole text when
' editing starts. On close, the form passes its title to the outermost ancestor of its MDI parent,
' if that ancestor implements IFormAction.
Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

#Region "Events"

    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbMitLimiten.Leave, CbInklSp.Leave, CbDirekt.Leave
        ' Late-bound access to the sender's TabIndex; this keeps which of the three checkboxes was
        ' left last.
        intLastField = sender.tabindex
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CmbBisProNr.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, _
                    CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, _
                    CmbAbteilung.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode

        ' Selecting all existing text on entering edit mode lets typed input replace it.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    Private Sub SetVonProjekteCodeItem()
        If Not IsNothing(CmbVonProNr.SelectedItem) Then
            Dim intValCode As Integer = CmbVonProNr.SelectedItem.DataValue
            Dim index As Integer = 0
            ' Linear search for the first item whose DataValue equals the selected number's value;
            ' it expects CmbVonPro to hold such an item.
            While CmbVonPro.Items(index).DataValue <> intValCode
                index += 1
            End While
            CmbVonPro.SelectedItem = CmbVonPro.Items(index)
        Else
            ' With nothing selected, focus returns to the number combo.
            CmbVonProNr.Focus()
        End If
    End Sub

    Private Sub SetVonProjekteNummerItem()
        If Not IsNothing(CmbVonPro.SelectedItem) Then
            Dim intValNr As Integer = CmbVonPro.SelectedItem.DataValue
            Dim index As Integer = 0
            While CmbVonProNr.Items(index).DataValue <> intValNr
                index += 1
            End While
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(index)
        Else
            CmbVonPro.Focus()
        End If
    End Sub

    Private Sub SetbisProjekteCodeItem()
        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            Dim intValCode As Integer = CmbBisProNr.SelectedItem.DataValue
            Dim index As Integer = 0
            While CmbBisPro.Items(index).DataValue <> intValCode
                index += 1
            End While
            CmbBisPro.SelectedItem = CmbBisPro.Items(index)
        Else
            CmbBisProNr.Focus()
        End If
    End Sub

#End Region

#Region "Proc. für Ablaufsteuerung"

    Private Sub CbInklSp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbInklSp.CheckedChanged
        ' Toggling this option rebuilds both range lists, so the from and to combos are refilled.
        Call PopulateVonProjekteCode()
        Call PopulateBisProjekteCode()
    End Sub

    Private Sub CbMitLimiten_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbMitLimiten.CheckedChanged
        If CbMitLimiten.Checked Then
            ' Unchecking CbMitDatum here fires its handler, which hides RbSortDatAeLst and moves
            ' the sort to RbSortPro if CbMitDatumVerr is unchecked.
            CbMitDatum.Checked = False
            CbMitDatum.Visible = False
            CbMitDatumVerr.Checked = False
            CbMitDatumVerr.Visible = False
        Else
            CbMitDatum.Visible = True
            CbMitDatumVerr.Visible = True
        End If
    End Sub

    Private Sub CbMitDatum_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitDatum.CheckedChanged
        If CbMitDatum.Checked Then
            CbMitLimiten.Checked = False
            CbMitLimiten.Visible = False
            RbSortDatAeLst.Visible = True
            ' This fires CbMitDatumVerr's handler, but CbMitDatum is already checked, so it
            ' changes nothing more.
            CbMitDatumVerr.Checked = False
        Else
            ' Limits come back only when neither date option is checked.
            If Not CbMitDatumVerr.Checked Then
                CbMitLimiten.Visible = True
                RbSortDatAeLst.Visible = False

                ' A hidden sort choice must not stay selected, so RbSortPro takes over.
                If RbSortDatAeLst.Checked Then RbSortPro.Checked = True
            End If

        End If
    End Sub
    Private Sub CbMitDatumVerr_CheckedChanged(sender As Object, e As EventArgs) Handles CbMitDatumVerr.CheckedChanged
        If CbMitDatumVerr.Checked Then
            CbMitLimiten.Checked = False
            CbMitLimiten.Visible = False
            RbSortDatAeLst.Visible = True
            CbMitDatum.Checked = False
        Else
            If Not CbMitDatum.Checked Then
                CbMitLimiten.Visible = True
                RbSortDatAeLst.Visible = False

                If RbSortDatAeLst.Checked Then RbSortPro.Checked = True
            End If
        End If
    End Sub
    Private Sub FrmAusFakUeOffeneLeistungen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Call GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch exi As NotImplementedException
            MsgBox(exi.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

#End Region

    Private Sub SetBisProjekteNummerItem()
        If Not IsNothing(CmbBisPro.SelectedItem) Then
            Dim intVal As Integer = CmbBisPro.SelectedItem.DataValue
            Dim index As Integer = 0
            While CmbBisProNr.Items(index).DataValue <> intVal
                index += 1
            End While
            CmbBisProNr.SelectedItem = CmbBisProNr.Items(index)
        Else
            CmbBisPro.Focus()
        End If
    End Sub

    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction
        Dim SM As Common.IFormAction = Nothing

        ' A match here is overwritten whenever a parent exists. The result depends only on the
        ' topmost ancestor: that control if it implements IFormAction, otherwise Nothing.
        If TypeOf ctrl Is Common.IFormAction Then SM = ctrl
        If Not ctrl.Parent Is Nothing Then
            SM = GetMIDParent(ctrl.Parent)
        End If
        Return SM
    End Function

End Class
