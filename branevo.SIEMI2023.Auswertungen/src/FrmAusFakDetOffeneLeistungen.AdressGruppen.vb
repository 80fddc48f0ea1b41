Imports combit
Imports combit.ListLabel31
Imports branevo.SIEMI2023.Common
Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts from the value of ModuleTools.LeereAdressgruppe and writes each listed group's letter
    ''' at the position given by its number. BtnOK_Click hands the result to GruppenText to filter
    ''' addresses.
    ''' </summary>
    Private Function AdressGruppenZuString() As String

        Dim AgNr As Integer
        Dim AgBuchst As String = ""
        Dim Agstrg60 As String = ModuleTools.LeereAdressgruppe()

        Dim i As Integer

        With Me.LbAdressgruppen
            For i = 0 To .Items.Count - 1
                ' Empty list items are skipped and leave the string unchanged.
                If Not (.Items.Item(i) = "") Then
                    ' The two-digit prefix is converted implicitly to Integer, so "07A" gives 7.
                    AgNr = Strings.Left(.Items.Item(i), 2)
                    AgBuchst = Mid(.Items.Item(i), 3, 1)
                    ' Overwrites only position AgNr and keeps a 60-character string. For example, item
                    ' "07A" puts "A" at position 7.
                    Agstrg60 = Strings.Left(Agstrg60, AgNr - 1) & AgBuchst & Strings.Right(Agstrg60, 60 - AgNr)
                End If
            Next i
        End With

        AdressGruppenZuString = Agstrg60

    End Function

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub
End Class
