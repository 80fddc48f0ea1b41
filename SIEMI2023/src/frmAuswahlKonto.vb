' Lets the user pick one account from a semicolon-separated list that the caller puts in strKonten
' before the form loads, and returns the choice in strId and strKonto. Load restores the window
' bounds from the current user's registry, falling back to a default size. It then fills the list.
' OK or a double-click splits the selected entry on a hyphen and closes with DialogResult.OK.
' FormClosing stores the bounds again.
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Microsoft.Win32

Public Class frmAuswahlKonto

    Public strId As String
    Public strKonto As String
    Public strKonten As String

    Private Sub frmAuswahlKonto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lleft As Integer
        Dim ltop As Integer
        Dim lwidth As Integer
        Dim lheight As Integer
        Dim strsoftware As String = gSoftware
        Dim strpfadreg As String = gPfadReg


        ' Any error while reading the stored bounds jumps to the defaults of position 0,0 and size
        ' 550 by 450.
        On Error GoTo KEINREGEINTRAG
        ' If the check for "SIEMI2023" returns False, the gSoftwareVV name and the gPfadRegVV path
        ' are used instead.
        If FuncRegistry("CurrentUser", "TopalAuswahlKonto", "Left", "SIEMI2023") = False Then
            strsoftware = gSoftwareVV
            strpfadreg = gPfadRegVV
        End If


        ' If this check is also False, control falls through to the defaults.
        If FuncRegistry("CurrentUser", "TopalAuswahlKonto", "Left", strsoftware) = True Then
            Dim fensterReg As RegistryKey = Registry.CurrentUser.OpenSubKey(strpfadreg & "TopalAuswahlKonto", True)
            On Error GoTo KEINREGEINTRAG
            lleft = fensterReg.GetValue("Left")
            ltop = fensterReg.GetValue("Top")
            lwidth = fensterReg.GetValue("Width")
            lheight = fensterReg.GetValue("Height")
            fensterReg.Close()
            GoTo UMS0
        End If
KEINREGEINTRAG:
        lleft = 0
        ltop = 0
        lwidth = 550
        lheight = 450
UMS0:
        Me.Left = lleft
        Me.Top = ltop
        Me.Width = lwidth
        Me.Height = lheight


        PopulateDataGrid()

    End Sub

    Private Sub frmAuswahlKonto_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Bounds are always written under gPfadReg, even when Load read them from the gPfadRegVV
        ' path.
        Dim FensterKey As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg + "TopalAuswahlKonto", True)

        FensterKey.SetValue("Top", Me.Top)
        FensterKey.SetValue("Left", Me.Left)
        FensterKey.SetValue("Width", Me.Width)
        FensterKey.SetValue("Height", Me.Height)
        FensterKey.Close()

    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, ListBox1.DoubleClick

        ' For example, "12-Kasse" gives strId "12" and strKonto "Kasse". With "12-A-B", only "A"
        ' becomes strKonto.
        Dim Arr() As String = Split(ListBox1.SelectedItem, "-")

        If Arr.Length > 1 Then
            strId = Arr(0)
            strKonto = Arr(1)
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("Bitte ein Konto wählen!", Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "SIEMI")
            ' Setting None keeps the dialog open so the user can choose again.
            Me.DialogResult = DialogResult.None
        End If

    End Sub
    Public Sub PopulateDataGrid()
        ' An empty strKonten or a trailing semicolon adds an empty list entry.
        Dim Arr1() As String = Split(strKonten, ";")
        Dim n As Integer
        For n = 0 To Arr1.Length - 1
            ListBox1.Items.Add(Arr1(n))
        Next

    End Sub

End Class
