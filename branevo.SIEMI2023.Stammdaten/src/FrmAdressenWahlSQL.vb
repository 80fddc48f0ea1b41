Imports branevo.SIEMI2023.Common

''' <summary>
''' Builds the selection conditions of the address export: each line of ListBoxAuswahl is one
''' condition on mAdressen, "[AND |OR ]mAdressen.Field operator 'value'", as FrmAdressenExport
''' splits and runs them. The first line takes no AND/OR.
''' </summary>
Public Class FrmAdressenWahlSQL

    Private Sub FrmAdressenWahlSQL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        CmbFeld.Items.AddRange(New Object() {"Suchschluessel", "Anrede", "Name", "Vorname", "Zusatz1", "Zusatz2", "Strasse", "Postfach",
                                             "Land", "PLZ", "Ort", "Kurzadresse", "EMail"})
        CmbOperator.Items.AddRange(New Object() {"=", "<>", "like", ">", "<", ">=", "<="})
        CmbFeld.SelectedIndex = 0
        CmbOperator.SelectedIndex = 0
        RbUnd.Checked = True
    End Sub

    ''' <summary>
    ''' The condition line for the chosen field, operator and value; quotes in the value are
    ''' doubled so that the text stays one SQL string.
    ''' </summary>
    Public Function Bedingung() As String
        Dim strZeile As String = ""
        If ListBoxAuswahl.Items.Count > 0 Then
            strZeile = If(RbOder.Checked, "OR ", "AND ")
        End If
        Return strZeile & "mAdressen." & CmbFeld.Text & " " & CmbOperator.Text & " '" & TxtWert.Text.Trim.Replace("'", "''") & "'"
    End Function

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        If CmbFeld.Text.Length = 0 Or CmbOperator.Text.Length = 0 Then
            MsgBox("Bitte Feld und Bedingung wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ListBoxAuswahl.Items.Add(Bedingung())
        TxtWert.Text = ""
    End Sub

    Private Sub BtnRemove_Click(sender As Object, e As EventArgs) Handles BtnRemove.Click
        If ListBoxAuswahl.SelectedIndex >= 0 Then
            ListBoxAuswahl.Items.RemoveAt(ListBoxAuswahl.SelectedIndex)
        End If
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
