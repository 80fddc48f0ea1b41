' Selects the whole content of one of five numeric or text editors when it is clicked, but only on
' the first click after another field was selected.
Imports Infragistics.Win

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form

#Region "Mark Text on clicked Control"

    Private Sub TextMarkieren(ByVal sender As Object)
        ' Fields are told apart by tab index, so a repeated click in the same field leaves the
        ' caret where the user put it instead of selecting everything again.
        If intLastField <> sender.tabindex Then
            If TypeOf sender Is UltraWinEditors.UltraNumericEditor Then
                Dim numeric As UltraWinEditors.UltraNumericEditor = CType(sender, UltraWinEditors.UltraNumericEditor)
                If numeric IsNot Nothing Then
                    numeric.Editor.SelectionStart = 0
                    numeric.Editor.SelectionLength = numeric.Editor.TextLength
                End If
            Else
                ' Any sender that is not a numeric editor is treated as a text editor.
                Dim text As UltraWinEditors.UltraTextEditor = CType(sender, UltraWinEditors.UltraTextEditor)
                If text IsNot Nothing Then
                    text.Editor.SelectionStart = 0
                    text.Editor.SelectionLength = text.Editor.TextLength
                End If
            End If
            ' Remembered so the next click can be compared against this field.
            intLastField = sender.tabindex
        End If
    End Sub

    Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtBudget.MouseClick,
                                    TxtLimite.MouseClick,
                                    TxtAnsatzBetrag.MouseClick,
                                    TxtLimiteStd.MouseClick,
                                    TxtBudgetStd.MouseClick
        TextMarkieren(sender)
    End Sub
#End Region

End Class
