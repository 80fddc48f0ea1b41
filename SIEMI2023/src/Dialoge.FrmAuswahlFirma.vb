' Shows a dialog where the user picks one company from the semicolon-separated list in strFirmen.
' The caller must set strFirmen before the form loads, because Load fills the list box from it. On
' confirmation the selected entry is split into strId and strFirma and the dialog returns OK,
' while the quit button returns Abort. The window's position and size are read from a registry key
' under the current user on load and written back on closing.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Public Class FrmAuswahlFirma

    Public strId As String
    Public strFirma As String
    Public strFirmen As String

    Private Sub FrmAuswahlFirma_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim dLeft As Integer
        Dim dTop As Integer
        Dim dWidth As Integer
        Dim dHeight As Integer

        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        On Error GoTo L0

        ' If the check fails for SIEMI2023, the alternate software name and registry path are used
        ' for the lookup instead.
        If Not FuncRegistry("CurrentUser", "TopalAuswahlFirma", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "TopalAuswahlFirma", "Left", strSoftware) Then
            Dim topalKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "TopalAuswahlFirma", True)
            On Error GoTo L0
            dLeft = CInt(topalKey.GetValue("Left"))
            dTop = CInt(topalKey.GetValue("Top"))
            dWidth = CInt(topalKey.GetValue("Width"))
            dHeight = CInt(topalKey.GetValue("Height"))
            topalKey.Close()
        Else
' Reached from the Else branch and also from any runtime error after the On Error statements, so a
' missing key or unreadable value falls back to 0,0 and 550 by 450.
L0:
            dLeft = 0
            dTop = 0
            dWidth = 550
            dHeight = 450
        End If

        Me.Left = dLeft
        Me.Top = dTop
        Me.Width = dWidth
        Me.Height = dHeight

        PopulateDataGrid()
    End Sub

    Private Sub FrmAuswahlFirma_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Always writes under gPfadReg, even when Load read the bounds from the alternate path.
        Dim topalKey As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "TopalAuswahlFirma", True)
        topalKey.SetValue("Top", Me.Top)
        topalKey.SetValue("Left", Me.Left)
        topalKey.SetValue("Width", Me.Width)
        topalKey.SetValue("Height", Me.Height)
        topalKey.Close()
    End Sub

    Private Sub BtnQuit_Click(sender As System.Object, e As System.EventArgs) Handles btnQuit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click, ListBox1.DoubleClick
        Dim datensatz() As String
        ' An item "12-Muster AG" gives strId "12" and strFirma "Muster AG"; any text after a
        ' second "-" stays part of strFirma. With nothing selected, Split returns one element and the message
        ' appears.
        datensatz = Split(CStr(ListBox1.SelectedItem), "-", 2)

        If datensatz.Length > 1 Then
            strId = datensatz(0)
            strFirma = datensatz(1)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MsgBox("Bitte eine Firma wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            ' None keeps the dialog open so the user can choose again.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Sub PopulateDataGrid()
        Dim datensatz() As String
        Dim i As Integer

        ' Each ";"-separated piece becomes one list item, so a trailing ";" adds an empty entry.
        ' Items should have the "id-name" form that BtnOK_Click splits.
        datensatz = Split(strFirmen, ";")
        For i = 0 To datensatz.Length - 1
            ListBox1.Items.Add(datensatz(i))
        Next
    End Sub

End Class
