Imports branevo.SIEMI2023.Common
Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    Private Sub FrmBenutzer_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Passes the form's caption to the IFormAction found from the MDI parent; only a
            ' NotImplementedException is caught, and its message is shown.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As System.NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction
        Dim midWnd As IFormAction = Nothing
        If TypeOf (ctrl) Is IFormAction Then
            midWnd = CType(ctrl, IFormAction)
        End If
        ' The parent's result replaces any match on this control, so the topmost control in the
        ' Parent chain decides: it is returned if it is an IFormAction, otherwise Nothing.
        If Not ctrl.Parent Is Nothing Then
            midWnd = GetMIDParent(ctrl.Parent)
        End If
        Return midWnd
    End Function

    Private Sub TabControl1_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles TabControl1.HelpRequested
        Dim my As String
        ' The topic depends on the form name and the selected tab index, so each tab can open its
        ' own help topic.
        my = AktivesFensterHilfe(Me.Name, TabControl1.SelectedIndex)
        Call Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, my)
    End Sub

End Class
