' Turns the entries of the address-group list box into one fixed-position code string, and closes
' the form when the quit button is clicked.
Imports System.Windows.Forms
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts from the empty address-group string and writes one letter per list entry at the
    ''' position that entry names.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim ItemCount As Integer
        Dim RetStr As String = ModuleTools.LeereAdressgruppe()
        Dim Vorher As Integer = 0
        Dim VorherBuchst As String = ""

        For ItemCount = 0 To LbAdressgruppen.Items.Count - 1
            ' An empty entry keeps the previous position and letter, so it rewrites the same
            ' character again.
            If Not LbAdressgruppen.Items.Item(ItemCount) = "" Then
                Vorher = CInt(Microsoft.VisualBasic.Left(LbAdressgruppen.Items.Item(ItemCount), 2))
                VorherBuchst = Mid(LbAdressgruppen.Items.Item(ItemCount), 3, 1)
            End If

            ' For a 60-character string, entry "05A" keeps 4 characters, inserts "A", then appends
            ' the last 55, replacing position 5.
            RetStr = Microsoft.VisualBasic.Left(RetStr, Vorher - 1) & VorherBuchst & Microsoft.VisualBasic.Right(RetStr, 60 - Vorher)
        Next ItemCount
        Return RetStr
    End Function

    '***************************************************************************************
    ' ***** HAUPTPROGRAMM ***** HAUPTPROGRAMM ***** HAUPTPROGRAMM ***** HAUPTPROGRAMM *****
    '***************************************************************************************

    Private Sub BtnQuit_Click(sender As Object, e As System.EventArgs) Handles BtnQuit.Click
        Close()
    End Sub

End Class
