' Lists the documents folder of the selected address in a shell-tree/list-view pair and lets the
' user open, delete and create files there. AfterNodeSelect fills Lv1 from the chosen tree node,
' reading Word titles and hidden-file state into an extra column, and then updates the search key
' through SuchschluesselWechsel. Event1 is shared with LoadLv1Images and DoLoadLv: each fill first
' waits on it, and LoadLv1Images resets it and starts a thread that sets it again. The
' create-buttons copy a template into the selected folder, open it with its associated program and
' call AfterNodeSelect again to refresh the list.
Imports System.IO
Imports System.Collections
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModulBranevoD
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.Runtime.InteropServices
Imports ExpTreeLib
Imports GemBox.Document

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles ExpTree1's node selection and rebuilds Lv1 with one row per folder and file: name,
    ''' date, size in KB, type name and a document-title column.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal CSI As CShItem) Handles ExpTree1.ExpTreeNodeSelected

        Dim dirs As New ArrayList
        Dim files As New ArrayList
        Dim template As String = ""
        Dim bolHidden As Boolean
        bolHidden = False
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        Try
            ' ***************** Load All Items into the ListView ****************
            LastSelectedCSI = CSI
            ' The My Computer node lists only its directories (the drives), never files.
            If CSI.DisplayName.Equals(CShItem.strMyComputer) Then
                dirs = CSI.GetDirectories()
            ElseIf pathName = Mid(gstrHauptPfad, 1, gstrHauptPfad.Length - 1) Then
                'Nur die Routine getFiles zieht auch die Dateien im HauptPfad ein
                files = CSI.GetFiles()
            Else
                dirs = CSI.GetDirectories()
                files = CSI.GetFiles()
            End If
            ' Folders and files are sorted separately and then joined, so all folders come before
            ' all files.
            Dim items As Integer = dirs.Count + files.Count
            If items > 0 Then
                ' Lvw Sortierung, alle Einträge hintereinander e.g: Gruppe1,Gruppe2,Dateien
                dirs.Sort()
                files.Sort()
                Me.Text = "Adressen bearbeiten - " & pathName
                ToolStripStatusLabel2.Text = dirs.Count & " Verzeichnis " & files.Count & " Dateien"
                TxtPfadDokumente.Text = pathName

                Dim all As New ArrayList(items)
                all.AddRange(dirs)
                all.AddRange(files)

                ' Blocks until Event1 is signalled; the previous fill reset it in LoadLv1Images,
                ' and DoLoadLv on its own thread sets it again.
                Event1.WaitOne()

                Dim extension As String
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                Lv1.BeginUpdate()
                Lv1.Items.Clear()
                ' The loop reuses the CSI parameter as its variable; LastSelectedCSI already holds
                ' the selected node.
                For Each CSI In all
                    Dim lvi As ListViewItem
                    bolHidden = False
                    lvi = New ListViewItem(CSI.DisplayName)
                    With lvi
                        Try
                            If CSI.IsDisk Then
                                .SubItems.Add("")
                            ElseIf CSI.LastWriteTime = testTime Then
                                .SubItems.Add("")
                            Else
                                .SubItems.Add(CSI.LastWriteTime)
                            End If
                            ' Only plain file-system files get a size; disks and folders get an
                            ' empty cell so the columns stay aligned.
                            If Not CSI.IsDisk And CSI.IsFileSystem And Not CSI.IsFolder Then
                                Dim k As String
                                If (CSI.Length > 0) Then
                                    ' Bytes become KB with three decimals: 1536 bytes gives 1.5,
                                    ' shown as "1.500 KB" in the current culture's number format.
                                    Dim d As Double = CSI.Length / 1024
                                    k = FormatNumber(Math.Round(d, 3), 3)
                                Else
                                    k = "0"
                                End If
                                .SubItems.Add(k & " KB")
                            Else
                                .SubItems.Add("")
                            End If
                            .SubItems.Add(CSI.TypeName)
                        Catch ex As FileNotFoundException
                            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                        End Try
                        extension = CSI.DisplayName()
                        ' From here on, extension holds the item's full path, pathName plus
                        ' display name, not just its extension.
                        extension = pathName & "\" & extension
                        If Not Directory.Exists(extension) Then
                            If File.Exists(extension) Then
                                Try
                                    ' Only files whose attributes are exactly Hidden plus Archive
                                    ' are marked "in Arbeit"; any extra or missing flag leaves the
                                    ' file unmarked.
                                    If File.GetAttributes(extension) = (FileAttributes.Hidden + FileAttributes.Archive) Then
                                        bolHidden = True
                                    End If
                                Catch ex As FileFormatException
                                    bolHidden = True
                                End Try
                            End If
                        End If

                        If bolHidden Then
                            .SubItems.Add("in Arbeit")
                        Else
                            ' Mid with start length-3 takes the last four characters: "C:\a.docx"
                            ' has length 9, start 6, giving "DOCX".
                            If Mid(extension.ToUpper, extension.Length - 3, 4) = "DOCX" Then
                                Dim flxWordDoc As WordprocessingDocument
                                Dim Template1 As String
                                Try
                                    ' Opens the package read-only and reads the Title core
                                    ' property; a failing open puts the exception message into the
                                    ' title column instead.
                                    flxWordDoc = WordprocessingDocument.Open(extension, False)
                                    flxWordDoc.DataParts.ToString()
                                    Template1 = flxWordDoc.PackageProperties.Title
                                    flxWordDoc.Close()
                                    If Not IsNothing(Template1) Then
                                        If Template1.Length > 0 Then
                                            .SubItems.Add(Template1)
                                        Else
                                            .SubItems.Add("")
                                        End If
                                    Else
                                        .SubItems.Add("")
                                    End If
                                Catch ex As Exception
                                    .SubItems.Add(ex.Message)
                                End Try

                            ElseIf Mid(extension.ToUpper, extension.Length - 2, 3) = "DOC" Or CSI.TypeName = "Microsoft Word 97-2003-Dokument" Then
                                template = ""
                                'Ein Template aus den Properties einlesen, Untermenü Sammelzeichen und Serienmails
                                If bolAnzeiteTitel Then
                                    Dim wordObj, adoc As Object
                                    ' A match found by type name alone may lack the extension, so
                                    ' ".DOC" is appended to build the path Word opens.
                                    If Mid(extension.ToUpper, extension.Length - 2, 3) <> "DOC" Then extension &= ".DOC"
                                    Try
                                        ' Attaches to a running Word; if that raises
                                        ' NotImplementedException a new instance is created, and
                                        ' bolWordOpen records which of the two happened.
                                        wordObj = GetObject(, "Word.Application")
                                        bolWordOpen = True
                                    Catch ex As NotImplementedException
                                        wordObj = CreateObject("Word.Application")
                                        bolWordOpen = False
                                    End Try
                                    Try
                                        wordObj.Visible = False
                                        ' The False passed after the path is Word's
                                        ' ConfirmConversions argument; the document is closed
                                        ' again right after its Title property is read.
                                        adoc = wordObj.Documents.Open(extension, False)
                                        Dim currentProps As Object
                                        currentProps = adoc.BuiltInDocumentProperties
                                        If Not currentProps Is Nothing Then
                                            template = currentProps("Title").Value
                                        End If
                                        adoc.Close()
                                    Catch ex As FileFormatException
                                        template = ex.Message
                                    End Try
                                End If
                                .SubItems.Add(template)
                            Else
                                .SubItems.Add("")
                            End If
                        End If
                        .ImageIndex = SystemImageListManager.GetIconIndex(CSI, False, False)
                        .Tag = CSI
                    End With

                    ' With "alle" every row is shown; otherwise only rows whose name ends with the
                    ' chosen extension, ignoring case, so ".doc" keeps "Brief.DOC" but not
                    ' "Brief.docx", and folders usually drop out.
                    If Me.Cb1.Text = "alle" Then
                        Lv1.Items.Add(lvi)
                    Else
                        If String.Equals(Strings.Right(lvi.Text, Me.Cb1.Text.Length), Me.Cb1.Text, StringComparison.OrdinalIgnoreCase) Then
                            Lv1.Items.Add(lvi)
                        End If
                    End If

                Next
                Lv1.EndUpdate()
                ' Resets Event1 and starts the thread that sets it again, releasing the wait of
                ' the next fill.
                LoadLv1Images()
            Else
                ' Empty folder: the list is cleared and the path box falls back to the main path.
                Lv1.Items.Clear()
                Me.ToolStripStatusLabel2.Text = " keine Einträge vorhanden "
                Me.TxtPfadDokumente.Text = gstrHauptPfad
            End If
            ' Runs for both empty and filled folders, so the search-key label always follows the
            ' selected tree node.
            SuchschluesselWechsel()


        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' Resets Event1 and starts a background thread running DoLoadLv, which sets it again.
    ''' </summary>
    Private Sub LoadLv1Images()
        Dim tt As New System.Threading.ThreadStart(AddressOf DoLoadLv)
        Dim ish As New System.Threading.Thread(tt)
        Try
            Event1.Reset()
            ish.Start()
        Catch ex As NotImplementedException
            MsgBox("Fehler in ExpTree 13!", MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' The thread's only work is setting Event1, which releases a fill waiting in AfterNodeSelect.
    ''' </summary>
    Private Sub DoLoadLv()
        'Diese Routine läuft im zweiten Thread. Wenn Event 1 freigegeben ist, wird das Laden der Lv beendet
        Event1.Set()
    End Sub

    ''' <summary>
    ''' Deletes the selected list entry after a yes/no prompt; folders are ignored and only existing
    ''' files are removed.
    ''' </summary>
    Private Sub BtnDelDatei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelDatei.Click
        Try
            If Lv1.SelectedItems.Count > 0 Then
                Dim strPfadDatei, strPfadVorher As String
                Dim CSI As CShItem = CType(Lv1.SelectedItems(0).Tag, CShItem)
                strPfadDatei = CSI.Path
                ' Strips the display name and the separator before it. "C:\A\b.txt" with
                ' display name "b.txt" gives "C:\A".
                strPfadVorher = Strings.Left(CSI.Path, CSI.Path.Length - CSI.DisplayName.Length - 1)
                If MsgBox("Datei " & strPfadDatei & " löschen?", MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.Yes Then
                    If CSI.IsFolder = False Then
                        If IO.File.Exists(strPfadDatei) Then
                            IO.File.Delete(strPfadDatei)
                            ' Reloads the list for the parent folder of the deleted file with the
                            ' node stored by the last fill.
                            AfterNodeSelect(strPfadVorher, Me.LastSelectedCSI)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler in Explorer! Fehler: " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub Lv1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lv1.DoubleClick
        Try
            ' Nothing happens without a selection; only the first selected row is used.
            If IsNothing(Lv1.SelectedItems) OrElse Lv1.SelectedItems.Count < 1 Then Exit Sub

            Dim selectedItem As CShItem = CType(Lv1.SelectedItems.Item(0).Tag, CShItem)

            ' A folder is expanded in the tree, which selects it there; a file is opened by the
            ' shell with its associated program.
            If selectedItem.IsFolder Then
                ExpTree1.ExpandANode(selectedItem, True)
            Else
                System.Diagnostics.Process.Start(selectedItem.Path)
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler in ExpTree 16!", MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' Fills Cb1 with the extension filters that AfterNodeSelect compares against the end of each
    ''' item name.
    ''' </summary>
    Private Sub SetUpComboBox()
        Dim strPfad As String

        strPfad = gstrHauptPfad & LblSuchschluessel4.Text

        Try
            With Cb1
                .Items.Clear()
                '-- Set Combobox Text to blank
                .Text = ""
                '-- Populate Combobox with File Extension Types
                .Items.Add("alle")
                .Items.Add(".dll")
                .Items.Add(".doc")
                .Items.Add(".dot")
                .Items.Add(".docx")
                .Items.Add(".dotx")
                .Items.Add(".exe")
                .Items.Add(".html")
                .Items.Add(".pdf")
                .Items.Add(".txt")
                .Items.Add(".xls")
                .Items.Add(".xlsx")
                .Items.Add(".zip")
                '-- Set First Index Of Combobox
                .SelectedIndex = 0

            End With
            Me.Lv1.Focus()
        Catch ex As NotImplementedException
            MsgBox("Fehler in ExpTree 17!", MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a folder tree recursively with the Visual Basic Dir/RmDir functions, then refreshes
    ''' the documents view.
    ''' </summary>
    Private Sub DelTree(ByVal sFolder As String)
        Dim s As String
        ' The attribute mask makes Dir return folders and hidden entries as well as normal files.
        s = Dir(sFolder & "\*.*", vbDirectory Or vbHidden)
        Do While Len(s) > 0
            If s <> "." And s <> ".." Then
                ' Bit test on the attributes: only entries with the Directory flag set are
                ' recursed into.
                If (GetAttr(sFolder & "\" & s) And vbDirectory) = vbDirectory Then
                    DelTree(sFolder & "\" & s)
                    ' Dir keeps a single enumeration state, which the recursive call has used, so
                    ' the listing of this folder starts over; deleted entries no longer show up,
                    ' so the loop still ends.
                    s = Dir(sFolder & "\*.*", vbDirectory Or vbHidden)
                Else
                    File.Delete(sFolder & "\" & s)
                    s = Dir()
                End If
            Else
                s = Dir()
            End If
        Loop
        Try
            ' RmDir only works on an empty folder, which the loop above ensures; an IOException
            ' only shows a message.
            RmDir(sFolder)
        Catch ex As IOException
            MsgBox("Fehler beim Löschen des Ordners!", MsgBoxStyle.Critical, gSoftwareText)
        End Try

        Try
            ' The view is refreshed for the main path plus the current search key; the outer
            ' handler falls back to the main path alone.
            Dim strPath As String = gstrHauptPfad & LblSuchschluessel4.Text
            Try
                DateienInPfadAnzeigen(strPath)
            Catch ex As NotImplementedException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: " _
                , MsgBoxStyle.Critical, gSoftwareText)
            End Try
        Catch ex As NotImplementedException
            Try
                DateienInPfadAnzeigen(gstrHauptPfad)
            Catch ex2 As NotImplementedException
                MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: " _
       , MsgBoxStyle.Critical, gSoftwareText)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Sets LblSuchschluessel4 to the folder name at the level directly below the main path within
    ''' the selected tree path.
    ''' </summary>
    Private Sub SuchschluesselWechsel()
        Dim arArray As Array
        Dim intUbergabe As Integer

        Dim intDokumentLength As Integer
        Dim intPath As Integer

        Dim Template1 As String

        Template1 = gstrHauptPfad

        ' With a trailing separator, "D:\Daten\" splits into {"D:","Daten",""}, three parts, so
        ' the last index counts one level below the main path.
        arArray = Split(Template1, "\")
        intDokumentLength = arArray.Length

        arArray = Split(ExpTree1.SelectedItem.Path, "\")
        intPath = arArray.Length

        ' Selected "D:\Daten\Mueller\Briefe" has four parts; 3 <= 4 picks index 2, "Mueller".
        ' Selecting "D:\Daten" itself gives two parts and leaves the label unchanged.
        If intDokumentLength <= intPath Then
            intUbergabe = intDokumentLength - 1

            Template1 = arArray.GetValue(intUbergabe)
            'Neuer Schlüssel
            LblSuchschluessel4.Text = Template1
        End If
    End Sub

    ''' <summary>
    ''' Creates a Word document from a template chosen in FrmWordvorlagen, copies it into the
    ''' selected folder and opens it.
    ''' </summary>
    Private Sub BtnWord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnWord.Click
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        Dim strDateiName As String
        Dim strVorlage As String
        Dim strQuelle As String
        Dim strZiel As String
        Dim bolUbernehmen As Boolean = True
        strQuelle = gstrHauptPfad & "Vorlagen\SIEMI.DOCX"

        strDateiName = "Neue_Datei.DOCX"
        Dim FrmVorlage As New FrmWordvorlagen With {.TopMost = True, .strFilter = ".DOCX"}
        FrmVorlage.VorlagenEinlesen()
        If FrmVorlage.ShowDialog(Me) = DialogResult.OK Then
            PopulateAdressengruppen()
            strVorlage = FrmVorlage.strVorlage
            strDateiName = FrmVorlage.strDateiName
            ' Names of five characters or fewer always get ".DOCX"; longer ones only if they do
            ' not already end with it, ignoring case: "Brief" gives "Brief.DOCX", "Brief.docx"
            ' stays as is.
            If strDateiName.Length > 5 Then
                If Mid(strDateiName.ToUpper, strDateiName.Length - 4, 5) <> ".DOCX" Then strDateiName = strDateiName & ".DOCX"
            Else
                strDateiName = strDateiName & ".DOCX"
            End If
            strQuelle = gstrHauptPfad & "Vorlagen\" & strVorlage
            ' A missing template file stops the creation after the message; the dialog is disposed
            ' in either case.
            If Not File.Exists(strQuelle) Then
                MsgBox("Die Vorlagendatei " & strQuelle & " ist nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                bolUbernehmen = False
            End If
        Else
            bolUbernehmen = False
        End If
        FrmVorlage.Dispose()
        'Word-Dokument anlegen

        Try
            If bolUbernehmen Then
                'Neues Dokument anlegen durch Kopieren des Siemi
                strZiel = ExpTree1.SelectedItem.Path & "\" & strDateiName
                ' Overwrite is False, so an existing target raises an IOException, which is shown
                ' as "already exists" and leaves before the refresh.
                File.Copy(strQuelle, strZiel, False)
                'Word aufrufen und das neue Dokument anzeigen
                System.Diagnostics.Process.Start(strZiel)
            End If
        Catch ex As IOException
            MsgBox("Datei mit diesem Namen existiert bereits!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End Try
        ' Reloads the list so the new file appears, then redraws the tree.
        AfterNodeSelect(ExpTree1.SelectedItem.Path, Me.LastSelectedCSI)
        ExpTree1.Refresh()
    End Sub

    ''' <summary>
    ''' Same flow as the Word button, but the dialog filters ".XLSX" templates and the name is
    ''' forced to end with ".XLSX".
    ''' </summary>
    Private Sub BtnExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExcel.Click
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        Dim strDateiName As String
        Dim strVorlage As String
        Dim strQuelle As String
        Dim strZiel As String
        Dim bolUbernehmen As Boolean = True
        strQuelle = gstrHauptPfad & "Vorlagen\SIEMI.DOCX"
        strDateiName = "Neue_Datei.DOCX"
        Dim FrmVorlage As New FrmWordvorlagen With {.TopMost = True, .Text = "", .strFilter = ".XLSX"}
        FrmVorlage.VorlagenEinlesen()
        If FrmVorlage.ShowDialog(Me) = DialogResult.OK Then
            PopulateAdressengruppen()
            strVorlage = FrmVorlage.strVorlage
            strDateiName = FrmVorlage.strDateiName
            ' Same suffix rule: short names always get ".XLSX", longer names only when their last
            ' five characters differ from it.
            If strDateiName.Length > 5 Then
                If Mid(strDateiName.ToUpper, strDateiName.Length - 4, 5) <> ".XLSX" Then strDateiName = strDateiName & ".XLSX"
            Else
                strDateiName = strDateiName & ".XLSX"
            End If
            strQuelle = gstrHauptPfad & "Vorlagen\" & strVorlage
            If Not File.Exists(strQuelle) Then
                MsgBox("Die Vorlagendatei " & strQuelle & " ist nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                bolUbernehmen = False
            End If
        Else
            bolUbernehmen = False
        End If
        FrmVorlage.Dispose()
        'Excel-Datei anlegen

        Try
            If bolUbernehmen Then
                'Neues Dokument anlegen durch Kopieren des Siemi
                strZiel = ExpTree1.SelectedItem.Path & "\" & strDateiName
                ' Copy without overwrite; a name clash ends in the IOException handler without
                ' refreshing the list.
                File.Copy(strQuelle, strZiel, False)
                'Excel aufrufen und das neue Dokument anzeigen
                System.Diagnostics.Process.Start(strZiel)
            End If
        Catch ex As IOException
            MsgBox("Datei mit diesem Namen existiert bereits!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End Try
        AfterNodeSelect(ExpTree1.SelectedItem.Path, Me.LastSelectedCSI)
        ExpTree1.Refresh()
    End Sub

    ''' <summary>
    ''' Creates an empty-template text file in the selected folder under a name the user types
    ''' without extension.
    ''' </summary>
    Private Sub BtnText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnText.Click
        Dim strName As String
        strName = InputBox("Bitte Dateinamen für das Textdokument eingeben (ohne .TXT):", "SIEMI - Dateinamen eingeben")
        ' An empty answer, which is also what Cancel returns, does nothing.
        If strName <> "" Then
            ' If no folder exists for the current search key under the main path, the BtnNeu4
            ' handler is invoked first.
            If Not Directory.Exists(gstrHauptPfad & LblSuchschluessel4.Text) Then
                'Ordner anlegen
                BtnNeu4_Click(sender, e)
            End If
            ' The copy source is Text.txt in strVorlagenPfad; without it nothing is created.
            If Not File.Exists(strVorlagenPfad & "Text.txt") Then
                MsgBox("Die Vorlagendatei " & strVorlagenPfad & "Text.txt ist nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                Exit Sub
            End If
            Try
                File.Copy(strVorlagenPfad & "Text.txt", ExpTree1.SelectedItem.Path & "\" & strName & ".txt", False)
                Dim strNamePfad As String = ExpTree1.SelectedItem.Path & "\" & strName
                ' Keeps the full path of the new file without extension, so it is opened below
                ' wherever the selected folder lies.
                strName = strNamePfad
            Catch ex As IOException
                MsgBox("Datei mit diesem Namen existiert bereits!", MsgBoxStyle.Critical, gSoftwareText)
                Exit Sub
            End Try
            System.Diagnostics.Process.Start(strName & ".txt")
            AfterNodeSelect(ExpTree1.SelectedItem.Path, Me.LastSelectedCSI)
            ExpTree1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Selects the first DataGridAdressen row whose second cell text equals strSuche, makes it
    ''' active and scrolls to it.
    ''' </summary>
    Private Sub ZeileMarkierenAdresse(ByVal strSuche As String)
        Dim r, s As Integer
        s = 0
        r = DataGridAdressen.Rows.Count
        ' Linear search; s ends equal to r when no row matches.
        Do While s < r
            If DataGridAdressen.Rows(s).Cells(1).Text = strSuche Then
                Exit Do
            End If
            s = s + 1
        Loop

        ' Clears the old selection first so only one row is selected afterwards.
        Me.DataGridAdressen.Selected.Rows.Clear()
        If s < r Then
            ' gIntRow keeps the index of the row that was selected.
            gIntRow = s
            DataGridAdressen.ActiveRow = DataGridAdressen.Rows(gIntRow)
            DataGridAdressen.Rows(gIntRow).Selected = True
            DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(Me.DataGridAdressen.Rows(gIntRow))
            DataGridAdressen.Update()
        Else
            ' No match: the first row is selected and scrolled into view, but not made active; an
            ' empty grid leaves nothing selected.
            If r > 0 Then
                gIntRow = 0
                DataGridAdressen.Rows(0).Selected = True
                DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(Me.DataGridAdressen.Rows(0))
            End If
        End If
    End Sub

End Class
