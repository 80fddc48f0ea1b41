' Shows a List & Label preview file in a form whose position, size and window state persist in the
' current user's registry under the "AuswertungenLL" subkey. Load reads the saved values,
' switching to the VV software name and path when FuncRegistry returns False for SIEMI2023, and
' uses defaults on any error. FormClosing writes the geometry back under gPfadReg. FormClosed then
' passes this form's title to the IFormAction found by walking up from the MDI parent.
Option Strict Off
Imports System.ComponentModel
Imports Microsoft.Win32

Public Class FrmViewControlLL2

    Private Sub FrmViewControlLL2_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim objReg As RegistryKey = Nothing

        Dim mSoftware = gSoftware
        Dim mPfadReg = gPfadReg

        ' Any runtime error, such as GetValue on Nothing when OpenSubKey finds no key, jumps to
        ' LetzterName and falls through to the defaults.
        On Error GoTo LetzterName
        If FuncRegistry("CurrentUser", "AuswertungenLL", "Top", "SIEMI2023") = False Then
            mSoftware = gSoftwareVV
            mPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenLL", "Top", mSoftware) Then
            objReg = Registry.CurrentUser.OpenSubKey(mPfadReg & "AuswertungenLL", True)
            On Error GoTo LetzterName
            intLeft = objReg.GetValue("Left")
            intTop = objReg.GetValue("Top")
            intWidth = objReg.GetValue("Width")
            intHeight = objReg.GetValue("Height")
            intWindowState = objReg.GetValue("WindowState")
            objReg.Close()
        Else
' Reached both from the Else branch and from an error jump, so a key opened before the error is
' closed here.
LetzterName:
            If objReg IsNot Nothing Then objReg.Close()
            intLeft = 0
            intTop = 0
            intWidth = 1000
            intHeight = 800
            intWindowState = 2
        End If
        ' Clamps stored or default values, so a saved width of 300 becomes 500 and a negative Top
        ' becomes 0.
        If intTop < 0 Then
            intTop = 0
        End If
        If intLeft < 0 Then
            intLeft = 0
        End If
        If intWidth < 500 Then
            intWidth = 500
        End If
        If intHeight < 100 Then
            intHeight = 100
        End If
        ' Stored codes are 0 for Maximized, 1 for Minimized and 2 for Normal; any other value also
        ' gives Normal.
        Select Case intWindowState
            Case 0
                WindowState = FormWindowState.Maximized
            Case 1
                WindowState = FormWindowState.Minimized
            Case 2
                WindowState = FormWindowState.Normal
            Case Else
                WindowState = FormWindowState.Normal
        End Select
        Me.Top = intTop
        Me.Left = intLeft
        Me.Height = intHeight
        Me.Width = intWidth

    End Sub

    Private Sub FrmViewControlLL2_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Writes only under gPfadReg, even when Load read from the VV path.
        Dim objReg As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenLL", True)

        ' A maximized form stores the default geometry 0, 0, 1000 by 800, so a later Normal
        ' restore starts from those values.
        If Me.WindowState = FormWindowState.Maximized Then
            objReg.SetValue("WindowState", 0)
            objReg.SetValue("Top", 0)
            objReg.SetValue("Left", 0)
            objReg.SetValue("Width", 1000)
            objReg.SetValue("Height", 800)
        ElseIf WindowState = FormWindowState.Minimized Then
            ' Minimized is saved as 0, so the form reopens maximized, and Top, Left, Width and
            ' Height keep their last values.
            objReg.SetValue("WindowState", 0)
        ElseIf WindowState = FormWindowState.Normal Then
            objReg.SetValue("WindowState", 2)
            objReg.SetValue("Top", Me.Top)
            objReg.SetValue("Left", Me.Left)
            objReg.SetValue("Width", Me.Width)
            objReg.SetValue("Height", Me.Height)
        End If
        objReg.Close()

        ' Runs after the values are saved, so the stored state is unaffected.
        Me.WindowState = gWindowsStateParent
    End Sub

    Public Sub New(ByVal strFile As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' A missing file leaves the preview empty and the caption unchanged.
        If System.IO.File.Exists(strFile) Then
            Try
                Dim saDateiName() As String
                saDateiName = Split(strFile, "\")
                ListLabelPreviewControl1.SetZoom(gZoomAuswertungen)
                ' The status bar text and the preview FileName both receive the full path.
                ListLabelPreviewControl1.FileName = InlineAssignHelper(statusBarPanel1.Text, strFile)
                ' The caption is the part after the last backslash, e.g. "C:\Rep\a.ll" gives
                ' "a.ll".
                Me.Text = saDateiName(saDateiName.Length - 1)
            Catch e As combit.Reporting.ListLabelException
                MsgBox("Fehler in Auswertung: " & e.Message, MsgBoxStyle.Information, "SIEMI")
            End Try
        End If

    End Sub

    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Each non-null Parent replaces the current result, so the value comes from the topmost
    ''' ancestor and is Nothing unless that control implements IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction
        Dim retControl As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then retControl = CType(ctrl, IFormAction)
        If ctrl.Parent IsNot Nothing Then retControl = GetMIDParent(ctrl.Parent)
        Return retControl
    End Function

    Private Sub FrmViewControlLL2_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Only NotImplementedException is caught and shown.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch eX As NotImplementedException
            MsgBox(eX.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
End Class
