Imports branevo.SIEMI2023.Common

''' <summary>
''' Chooser of a document template: lists the files of gstrHauptPfad\Vorlagen whose extension is
''' strFilter (".DOCX", ".XLSX"); on OK strVorlage holds the chosen template's file name and
''' strDateiName the name entered for the new document.
''' </summary>
Public Class FrmWordvorlagen

    ''' <summary>
    ''' Compared case-insensitively against the file extension including its dot, so a caller's
    ''' value must start with ".".
    ''' </summary>
    Public strFilter As String = ".DOCX"
    Public strVorlage As String = ""
    Public strDateiName As String = ""

    Private Sub FrmWordvorlagen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' Only fills in a default title, so a title the caller set before showing the form is
        ' kept.
        If Text.Length = 0 Then Text = "Vorlage wählen"
    End Sub

    ''' <summary>
    ''' Load does not call this, so the list stays empty until the caller runs it, and it should run
    ''' after strFilter is set. On a missing folder or no matching file nothing is preselected, and
    ''' OK then refuses.
    ''' </summary>
    Public Sub VorlagenEinlesen()
        LbVorlagen.Items.Clear()
        ' Plain concatenation, so gstrHauptPfad has to end with a path separator for this to name
        ' a subfolder.
        Dim strPfad As String = gstrHauptPfad & "Vorlagen"
        If IO.Directory.Exists(strPfad) Then
            For Each strDatei As String In IO.Directory.GetFiles(strPfad)
                ' Only the bare file name is listed and later returned. For example, "Brief.docx"
                ' is listed under filter ".DOCX", and the caller must add the folder again.
                If IO.Path.GetExtension(strDatei).ToUpper = strFilter.ToUpper Then LbVorlagen.Items.Add(IO.Path.GetFileName(strDatei))
            Next
        End If
        If LbVorlagen.Items.Count > 0 Then LbVorlagen.SelectedIndex = 0
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Each failed check sets None and leaves, so the dialog stays open and strVorlage and
        ' strDateiName keep their previous values.
        If LbVorlagen.SelectedIndex < 0 Then
            MsgBox("Bitte eine Vorlage wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            DialogResult = DialogResult.None
            Exit Sub
        End If
        If TxtDateiName.Text.Trim.Length = 0 Then
            MsgBox("Bitte einen Dateinamen eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            DialogResult = DialogResult.None
            Exit Sub
        End If
        strVorlage = CStr(LbVorlagen.SelectedItem)
        ' The name is returned trimmed and no extension is added.
        strDateiName = TxtDateiName.Text.Trim
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
