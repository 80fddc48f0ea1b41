' Handles the file side of the address form: a file list and a shell folder tree accept files
' dropped from outside and pass their paths to DateienEinfuegen, while a selected list entry can
' be copied within the program or dragged out as a file drop. The field strDateiZwischenablage
' carries the selected path between the copy, drag and paste handlers. Other handlers start phone
' or Teams calls through the shell, open a stored invoice attachment found from the invoice number
' in the file name, show context help for the current tab, and transfer one address or a sorted
' run of addresses through AdressenTransferieren.
Imports ExpTreeLib
Imports Infragistics.Win.UltraWinEditors
Imports System.IO
Imports Symmetric
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win.UltraWinSpellChecker
Imports System.Runtime.InteropServices

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region "Allgemeine Funktionen"

#Region "Datei kopieren und einfügen"
    ''' <summary>
    ''' Only the first selected entry is copied. Its path gets the suffix ¦SIEMI, unlike the bare
    ''' path stored by Lv1_MouseMove, and the system clipboard is emptied at the same time.
    ''' </summary>
    Private Sub BtnDateiKopieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDateiKopieren.Click
        Try
            If Lv1.SelectedItems.Count > 0 Then
                Dim x As CShItem = CType(Lv1.SelectedItems.Item(0).Tag, CShItem)
                strDateiZwischenablage = x.Path & "¦SIEMI"
                Clipboard.Clear()
            End If
        Catch exc As NotImplementedException
            MsgBox("Fehler in Explorer! Fehler: " & exc.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try

    End Sub
    ''' <summary>
    ''' The context menu items reuse the button handlers, so both ways behave the same.
    ''' </summary>
    Private Sub KopierenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KopierenToolStripMenuItem.Click
        BtnDateiKopieren_Click(sender, e)
    End Sub

    Private Sub EinfügenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EinfuegenToolStripMenuItem.Click
        BtnDateiEinfuegen_Click(sender, e)
    End Sub

    Private Sub Lv1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Lv1.DragEnter
        ' Only file drops are accepted; any other data shows the no-drop cursor and DragDrop is
        ' not raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub Lv1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Lv1.DragDrop
        ' With autoConvert False the FileDrop format is read as stored, an array of full file
        ' paths.
        Dim filedump As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        DateienEinfuegen(filedump)
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub Lv1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lv1.MouseDown
        ' The vertical press position is kept so that Lv1_MouseMove can tell a click from a drag.
        MouseDownPos = e.Location.Y
    End Sub

    Private Sub Lv1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lv1.MouseMove
        If (e.Button = MouseButtons.Left) Then                               ' Wenn sich die Maustaste zu bewegen beginnt ...
            ' Only a vertical change counts, so a purely horizontal move with the button held does
            ' not start a drag.
            If (e.Location.Y <> MouseDownPos) Then                           ' ... und die Mausposition verändert hat...
                Try
                    If Lv1.SelectedItems.Count > 0 Then

                        Dim x As CShItem = CType(Lv1.SelectedItems.Item(0).Tag, CShItem)
                        strDateiZwischenablage = x.Path
                        Dim str(0) As String
                        str(0) = strDateiZwischenablage
                        ' The one-element path array is offered both as a file drop and as plain
                        ' text, so both Explorer and text targets can take it.
                        Dim obj As DataObject = New DataObject((DataFormats.FileDrop), str)
                        obj.SetData(DataFormats.StringFormat, str)
                        ' Only Copy is offered, so a target cannot move the file away. The call
                        ' returns only when the drag ends.
                        DoDragDrop(obj, DragDropEffects.Copy)
                    End If
                Catch exc As NotImplementedException
                    MsgBox("Fehler in Explorer! Fehler: " & exc.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try
            End If
        End If
    End Sub
    Private Sub LoeschenToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoeschenToolStripMenuItem1.Click
        BtnDelDatei_Click(sender, e)
    End Sub
    'Ende Drag Drop von Explorer
#End Region
#End Region

#Region "Explorer"
    Private Sub ExpTree1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ExpTree1.DragDrop
        Dim filedump As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        DateienEinfuegen(filedump)
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub ExpTree1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ExpTree1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

#End Region

#Region "Anruf von Texteigenschaften"
    Private Sub BtnTel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTel1.Click
        ' gTelefonart picks the call method: 0 dials the phone field, 1 opens a Teams call to the
        ' first e-mail address, and any other value does nothing.
        If gTelefonart = 0 Then
            ' This button needs at least two characters, counted before trimming; the other phone
            ' buttons accept one.
            If TxtTel1.Text.Length > 1 Then
                Dim strTelefonnummer As String
                strTelefonnummer = TxtTel1.Text.Trim
                Call Process.Start("callto:" & strTelefonnummer)
            Else
                MsgBox("Bitte geben Sie eine korrekte Telefonnummer ein!", MsgBoxStyle.Information, gSoftwareText)
            End If
        ElseIf gTelefonart = 1 Then
            ' The Teams link is built from TxtEmail1, not from the phone field, and is not checked
            ' for being empty.
            Call Process.Start("https://teams.microsoft.com/l/call/0/0?users=" & TxtEmail1.Text)
        End If
    End Sub
    Private Sub BtnTel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTel2.Click
        If TxtTel2.Text.Length > 0 Then
            Dim strTelefonnummer As String
            strTelefonnummer = TxtTel2.Text.Trim
            Call Process.Start("callto:" & strTelefonnummer)
        Else
            MsgBox("Bitte geben Sie eine korrekte Telefonnummer ein!", MsgBoxStyle.Information, gSoftwareText)
        End If
    End Sub
    Private Sub BtnTel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTel3.Click
        If TxtTel3.Text.Length > 0 Then
            Dim strTelefonnummer As String
            strTelefonnummer = TxtTel3.Text.Trim
            Call Process.Start("callto:" & strTelefonnummer)
        Else
            MsgBox("Bitte geben Sie eine korrekte Telefonnummer ein!", MsgBoxStyle.Information, gSoftwareText)
        End If
    End Sub
    Private Sub BtnTel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTel4.Click
        If TxtTel4.Text.Length > 0 Then
            Dim strTelefonnummer As String
            strTelefonnummer = TxtTel4.Text.Trim
            Call Process.Start("callto:" & strTelefonnummer)
        Else
            MsgBox("Bitte geben Sie eine korrekte Telefonnummer ein!", MsgBoxStyle.Information, gSoftwareText)
        End If
    End Sub
#End Region

#Region "Keine Zahlen eingeben"
    Private Sub TxtLand_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtLand.KeyPress
        ' Typed digits are rejected with a beep; all other characters pass through.
        If Char.IsDigit(e.KeyChar) Then
            e.Handled = True
            Beep()
        End If
    End Sub
#End Region

#Region "ExpTree - Acrobat aufrufen"
    Private Sub BtnVerzeichnis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVerzeichnis.Click
        ' Opens the path of the folder selected in the tree through the shell.
        Call Process.Start(ExpTree1.SelectedItem.Path)
    End Sub
#End Region

#Region "Anhang anzeigen"
    Private Sub BtnAnhang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnhang.Click
        Dim strDateiName As String = ""
        Dim strPath As String
        Dim str() As String
        Dim lngDocId As Integer
        Dim str1() As String
        Dim strLoeschPfad As String

        Dim lngRechnungsNr As Integer = 0

        'Überprüfung der Rechnung
        If IsNothing(Lv1.SelectedItems) OrElse Lv1.SelectedItems.Count < 1 Then
            MsgBox("Bitte zuerst eine Rechnung wählen!", MsgBoxStyle.Information, gSoftwareText)
            Exit Sub
        End If

        ' The invoice number is taken from the file name. For example C:\Docs\RE1234.pdf gives
        ' RE1234.pdf, then RE1234, then the characters from position 3 on, which is 1234. With
        ' RE.pdf the remaining text is empty, IsNumeric fails and the number stays 0.
        Dim csiDatei As CShItem = CType(Me.Lv1.SelectedItems.Item(0).Tag, CShItem)
        If Not csiDatei.IsFolder Then
            strDateiName = csiDatei.Path
            str = Split(strDateiName, "\")
            If str.Length > 0 Then
                strDateiName = str(str.Length - 1)
                str1 = Split(strDateiName, ".")
                If str1.Length >= 0 AndAlso str1(0).Length >= 2 Then
                    ' Mid counts from 1, so start 3 skips the two leading characters.
                    If IsNumeric(Mid(str1(0), 3, str1(0).Length - 2)) Then
                        lngRechnungsNr = CInt(Mid(str1(0), 3, str1(0).Length - 2))
                    End If
                End If
            End If
        End If

        If lngRechnungsNr > 0 Then
            ' The result is either empty or a text of the form file name;document id, split on the
            ' semicolon below.
            strPath = AnhangDatenLesen(lngRechnungsNr, "F")
            If strPath.Trim.Length > 0 Then
                str1 = Split(strPath, ";")
                strDateiName = str1(0)
                lngDocId = CInt(str1(1))
            End If
            'Prüfung des Dateinamens
            If strDateiName.Trim.Length = 0 Then
                ' If the stored name is empty, the file is written under the fallback name
                ' DateiNeu.PDF.
                strDateiName = "DateiNeu.PDF"
            End If

            ' lngDocId stays 0 when no attachment record was found, which leads to the message
            ' instead of a read.
            If lngDocId > 0 Then
                strLoeschPfad = GetUserDataPath()
                ' The attachment is written into the Temp subfolder of the user data path, using
                ' the stored file name.
                strLoeschPfad = strLoeschPfad & "Temp\" & strDateiName
                Call SqlBlobRead(lngDocId, strLoeschPfad, True)
            Else
                MsgBox("Kein Anhang zur Rechnungs-Nr. " & lngRechnungsNr & " vorhanden!", MsgBoxStyle.Information, gSoftwareText)
            End If
        Else
            MsgBox("Bitte zuerst eine Rechnung wählen!", MsgBoxStyle.Information, gSoftwareText)
        End If
    End Sub
#End Region


    Private Sub UcSeite_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcSeite.Leave
        ' An empty page field is reset to 1 when focus leaves it, so the field never stays blank.
        If UcSeite.Text = "" Then
            UcSeite.Value = "1"
            UcSeite.Refresh()
        End If
    End Sub

#Region "Hilfe aufrufen"
    Private Sub FrmAdressen_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim s As String

        ' The help topic depends on both the form name and the selected tab index, so each tab can
        ' open its own topic.
        s = AktivesFensterHilfe(Me.Name, CShort(TabControl1.SelectedIndex))
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, s)
    End Sub
#End Region

    Private Sub Btnblueoffice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnblueoffice.Click

        Dim blnMehrere As Boolean = False
        Dim blnSingle As Boolean = False
        Dim blnSchleife As Boolean = True
        Dim intAnzahl As Integer = 0
        Dim cnAdressen As New SqlClient.SqlConnection
        Dim cmdAdressen As New SqlClient.SqlCommand
        Dim sqlAdressen As SqlClient.SqlDataReader
        Dim strSQL As String

        ' Two prompts in turn: Yes on the first transfers only the current key; No leads to a
        ' second prompt for all keys from this one on; No on both does nothing.
        If MsgBox("Wollen Sie die Adresse " & TxtSuchschluessel.Text & " nach blue office transferieren?", MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.Yes Then
            blnSingle = True : blnMehrere = False
        ElseIf MsgBox("Wollen Sie alle Adressen ab " & TxtSuchschluessel.Text & " nach blue office transferieren?", MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.Yes Then
            blnMehrere = True : blnSingle = False
        End If

        If blnMehrere Then
            ' The range is by string order under the database collation, so for example ab Meier
            ' also includes Mueller and Schmidt, but not Bauer.
            strSQL = "select Suchschluessel from mAdressen Where Suchschluessel>=@Suchschluessel order by Suchschluessel"
            cnAdressen.ConnectionString = myConnectionString
            cnAdressen.Open()
            Try
                cmdAdressen.Connection = cnAdressen
                cmdAdressen.CommandText = strSQL
                cmdAdressen.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = TxtSuchschluessel.Text
                sqlAdressen = cmdAdressen.ExecuteReader()
                ' The loop ends after the first address that fails to transfer, and the message
                ' names that key.
                While sqlAdressen.Read And blnSchleife
                    If Not sqlAdressen.IsDBNull(0) Then
                        strSuchschluessel = sqlAdressen.GetString(0)
                        If strSuchschluessel.Trim.Length > 0 Then
                            blnSchleife = AdressenTransferieren(strSuchschluessel.Trim)
                            If blnSchleife = False Then MsgBox(strSuchschluessel & " konnte nicht transferiert werden!", MsgBoxStyle.Critical, "SIEMI")
                            ' The counter is raised after each attempt, so a failed transfer is
                            ' still counted in the total.
                            intAnzahl += 1
                        End If

                    End If
                End While
                MsgBox("Total " & intAnzahl & " Adressen transferiert. ", MsgBoxStyle.Critical, "SIEMI")

            Catch ex As Exception
                MsgBox("Fehler beim Lesen der Adressen! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            Finally
                ' The command and connection are released in Finally, so they are closed even
                ' after a read error.
                cmdAdressen.Dispose()
                cnAdressen.Close()
                cnAdressen.Dispose()
            End Try
        ElseIf blnSingle Then
            ' A single transfer only reports success; on failure no message is shown here.
            If AdressenTransferieren(TxtSuchschluessel.Text.Trim) Then MsgBox(TxtSuchschluessel.Text & " transferiert.", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

End Class
