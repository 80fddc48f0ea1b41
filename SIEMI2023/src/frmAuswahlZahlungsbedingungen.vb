' Shows a dialog where the user picks one payment condition from a list the caller supplies. On
' load, the window position and size are restored from the registry, and the list is filled from
' strZBedingugnen. OK or a double-click stores the chosen code in strZBedingung and closes with
' OK, while Quit closes with Abort. On closing, the window geometry is written back to the
' registry.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class frmAuswahlZahlungsbedingungen
    Public strId As String
    ''' <summary>
    ''' Holds the text before the first "-" of the chosen entry; read it only after DialogResult OK.
    ''' </summary>
    Public strZBedingung As String = ""
    ''' <summary>
    ''' Set this semicolon-separated list before showing the form, because Load fills the list box
    ''' from it.
    ''' </summary>
    Public strZBedingugnen As String = ""

    Private Sub FrmAuswahlZahlungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        'Position und Größe des Formulars
        Dim strSoftware = gSoftware
        Dim PfadReg$ = gPfadReg

        'Es wird versucht die Position und Größe des Formulars aus der Registry zu laden.
        ' Existiert der Key nicht, wird ein Fehler ausgelöst und die Position und Größe auf eine Vorgabe gesetzt
        On Error GoTo ErrHandler
        ' If Left is not found for SIEMI2023, the VV software name and registry path are used
        ' instead.
        If FuncRegistry("CurrentUser", "TopalAuswahlZahlungsbedingungen", "Left", "SIEMI2023") = False Then
            strSoftware = gSoftwareVV
            PfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "TopalAuswahlZahlungsbedingungen", "Left", strSoftware) = True Then
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(PfadReg & "TopalAuswahlZahlungsbedingungen", True) ' for read/write access (default False)
            On Error GoTo ErrHandler
            intLeft = CInt(key.GetValue("Left"))
            intTop = CInt(key.GetValue("Top"))
            intWidth = CInt(key.GetValue("Width"))
            intHeight = CInt(key.GetValue("Height"))
            key.Close()
            ' Jumping past ErrHandler keeps the values read; an error while reading lands there
            ' and uses 0,0 and 550x450.
            GoTo ResponseEvent
        End If
ErrHandler: ' Fehlerauswertung
        intLeft = 0
        intTop = 0
        intWidth = 550
        intHeight = 450
ResponseEvent:  'Ende der Aktion mit Rücksprung
        Left = intLeft
        Top = intTop
        Width = intWidth
        Height = intHeight

        PopulateDataGrid()
    End Sub

    Private Sub FrmAuswahlZahlungen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Oberflächendaten speichern
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "TopalAuswahlZahlungsbedingungen", True)
        ' Geometry is always saved under gPfadReg, even when it was loaded from the VV path.
        key.SetValue("Top", Top)
        key.SetValue("Left", Left)
        key.SetValue("Width", Width)
        key.SetValue("Height", Height)
        key.Close()
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        DialogResult = DialogResult.Abort
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, ListBox1.DoubleClick
        Dim strAuswahlBetrag() As String
        ' Example: "30T-30 Tage netto" splits into "30T" and "30 Tage netto"; an entry without "-"
        ' gives one element and is rejected.
        strAuswahlBetrag = Split(CStr(ListBox1.SelectedItem), "-")

        If strAuswahlBetrag.Length > 1 Then
            strZBedingung = strAuswahlBetrag(0)
            DialogResult = DialogResult.OK
        Else
            MsgBox("Bitte ein Konto wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            ' DialogResult None keeps the dialog open after the warning.
            DialogResult = DialogResult.None
        End If
    End Sub

    Public Sub PopulateDataGrid()
        Dim strAuswahlBetrag() As String
        ' Each segment becomes one entry, including empty ones from doubled or trailing
        ' semicolons.
        strAuswahlBetrag = Split(strZBedingugnen, ";")
        For i As Integer = 0 To strAuswahlBetrag.Length - 1
            ListBox1.Items.Add(strAuswahlBetrag(i))
        Next
    End Sub
End Class
