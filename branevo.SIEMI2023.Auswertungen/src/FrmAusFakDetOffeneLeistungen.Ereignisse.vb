' Code behind the form for the open-services report handles input on the date field, the option
' checkboxes, the project range and the closing of the form. DtpBisDat's key and mouse handlers
' move the selection between the date's segments, and intLastField records which field had focus
' before. Every checkbox or radio change ends in AnzeigeAnpassen, which rebuilds option visibility
' from the current checked states. The paired project combos are kept in step by matching
' DataValue. Equal from and to projects enable the export selector.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.Constants
Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Treats the text as two-character segments at 0 and 3 and a four-character segment at 6, with
    ''' separators at 2 and 5. Left from the start wraps to the last segment, and Right from
    ''' position 10 wraps to the first. Any other key auto-advances: once the caret reaches a
    ''' separator and the segment before it starts with a digit, the next segment is selected.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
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
    ''' Snaps the selection to the clicked segment only on the first click after arriving from
    ''' another field, so later clicks inside the same field can place the caret freely. For
    ''' example, a click landing at position 4 selects positions 3 and 4.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> DtpBisDat.TabIndex Then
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
            ' Recording this control's own TabIndex keeps further clicks from re-snapping until
            ' another listed control's Leave overwrites intLastField.
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub
    ''' <summary>
    ''' sender is typed as Object, so tabindex is resolved by late binding. It stores which control
    ''' focus left, for DtpBisDat_MouseClick to compare against.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDirekt.Leave, GroupBox1.Leave, CbMitFr.Leave, CbRekapMit.Leave, CbProLst.Leave, CbProMit.Leave, CbMitOff.Leave, CbID.Leave, CbStern.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' The two recap options exclude each other. Checking one unchecks the other, which raises that
    ''' box's own handler, so AnzeigeAnpassen runs twice.
    ''' </summary>
    Private Sub CbRekapMitStd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbRekapMitStd.CheckedChanged
        If CbRekapMitStd.Checked = True Then
            CbRekapMit.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub

    Private Sub CbRekapMit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbRekapMit.CheckedChanged
        If CbRekapMit.Checked = True Then
            CbRekapMitStd.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub

    Private Sub CbID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbID.CheckedChanged
        AnzeigeAnpassen()
    End Sub

    Private Sub CbStern_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbStern.CheckedChanged
        AnzeigeAnpassen()
    End Sub

    Private Sub RbDetail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDetail.CheckedChanged
        AnzeigeAnpassen()
    End Sub

    Private Sub RbProforma_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbProforma.CheckedChanged
        AnzeigeAnpassen()
    End Sub

    Private Sub RbDetPro_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDetPro.CheckedChanged
        AnzeigeAnpassen()
    End Sub
    ''' <summary>
    ''' Proforma mode hides every option except CbStern. In other modes all options are shown, while
    ''' CbDetailQuer and CbMitOff depend on CbMitFr being checked.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        If RbProforma.Checked = True Then
            CbMitFr.Visible = False
            CbRekapMit.Visible = False
            CbRekapMitStd.Visible = False
            CbProMit.Visible = False
            CbProLst.Visible = False
            CbMitOff.Visible = False
            CbID.Visible = False
            CbMitBemIntern.Visible = False
            CbStern.Visible = True
            CbDetailQuer.Visible = False
        Else
            CbMitFr.Visible = True
            CbRekapMit.Visible = True
            CbRekapMitStd.Visible = True
            CbProMit.Visible = True
            CbProLst.Visible = True
            CbMitOff.Visible = True
            CbID.Visible = True
            CbMitBemIntern.Visible = True
            CbStern.Visible = True
            If CbMitFr.Checked = True And CbMitFr.Visible = True Then
                CbDetailQuer.Visible = True
            Else
                CbDetailQuer.Visible = False
            End If
            If CbMitFr.Checked = False Then
                CbMitOff.Visible = False
                ' Clearing the hidden box stops an invisible CbMitOff setting from remaining in
                ' effect after CbMitFr is unchecked.
                CbMitOff.Checked = False
            Else
                CbMitOff.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the CmbVonPro entry whose DataValue equals the one chosen in CmbVonProNr. The search
    ''' has no bound, so it relies on every value in the number list also existing in the code list.
    ''' With nothing selected, focus goes back to the number combo instead.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        Dim lngType As Integer
        Dim i As Integer

        If Not IsNothing(CmbVonProNr.SelectedItem) Then
            lngType = CmbVonProNr.SelectedItem.DataValue
            i = 0
            Do While CmbVonPro.Items(i).DataValue <> lngType
                i = i + 1
            Loop
            CmbVonPro.SelectedItem = CmbVonPro.Items(i)
        Else
            CmbVonProNr.Focus()
        End If
    End Sub
    Private Sub SetVonProjekteNummerItem()
        Dim lngType As Integer
        Dim i As Integer

        If Not IsNothing(CmbVonPro.SelectedItem) Then
            lngType = CmbVonPro.SelectedItem.DataValue
            i = 0
            Do While CmbVonProNr.Items(i).DataValue <> lngType
                i = i + 1
            Loop
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(i)
        Else
            CmbVonPro.Focus()
        End If
    End Sub
    Private Sub SetbisProjekteCodeItem()
        Dim lngType As Integer
        Dim i As Integer

        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            lngType = CmbBisProNr.SelectedItem.DataValue
            i = 0
            Do While CmbBisPro.Items(i).DataValue <> lngType
                i = i + 1
            Loop
            CmbBisPro.SelectedItem = CmbBisPro.Items(i)
        Else
            CmbBisProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Passes this form's caption to the IFormAction found above the MDI parent. A
    ''' NotImplementedException from that call is shown as an information box instead of
    ''' propagating.
    ''' </summary>
    Private Sub FrmAusFakDetOffeneLeistungen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Dim ctrlParent As IFormAction = GetMIDParent(Me.MdiParent)
            ctrlParent.MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    Private Sub SetBisProjekteNummerItem()
        Dim lngType As Integer
        Dim i As Integer

        If Not IsNothing(CmbBisPro.SelectedItem) Then
            lngType = CmbBisPro.SelectedItem.DataValue
            i = 0
            Do While CmbBisProNr.Items(i).DataValue <> lngType
                i = i + 1
            Loop
            CmbBisProNr.SelectedItem = CmbBisProNr.Items(i)
        Else
            CmbBisPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Export is offered only when the from and to projects are the same. For any range, the
    ''' selector is hidden and reset to its first entry.
    ''' </summary>
    Private Sub On_changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.ValueChanged, CmbBisPro.ValueChanged
        If CmbVonPro.Text = CmbBisPro.Text Then
            CmbExport.Visible = True
            LblExportFormat.Visible = True
        Else
            CmbExport.Visible = False
            LblExportFormat.Visible = False
            CmbExport.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The recursion overwrites ctrlRet with the parent's result whenever a parent exists. The
    ''' value therefore comes from the topmost control of the chain: that control if it implements
    ''' IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim ctrlRet As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            ctrlRet = ctrl
        End If
        If Not ctrl.Parent Is Nothing Then
            ctrlRet = GetMIDParent(ctrl.Parent)
        End If
        Return ctrlRet
    End Function
End Class
