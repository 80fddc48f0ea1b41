' Handles the address form's date field caret movement, UID format checking, a file browser with a
' Word document page preview, and pasting files into the browsed folder. The preview starts from a
' list selection, the preview checkbox or the page selector, and always ends in PreviewDok.
' PreviewDok loads the .docx with GemBox.Document, renders one page as a bitmap into the picture
' box and sizes it from the zoom track bar. The page index intSeitenNummer, the zoom
' intZoomVorschau and the rendered picture size are form fields shared by these handlers. Pasting
' takes either the Windows clipboard file list or a path held in strDateiZwischenablage, copies
' into the selected tree folder, appends "-Kopie" on a name clash and then calls AfterNodeSelect
' for that folder.
Imports System.IO

Imports Infragistics.Win.UltraWinGrid
Imports ExpTreeLib
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Keeps the selection on whole date segments of a 10-character text: a two-character day at 0,
    ''' a two-character month at 3 and a four-digit year at 6, with separators at 2 and 5.
    ''' </summary>
    Private Sub UmeGebDatF_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UmeGebDatF.KeyUp
        ' Left arrow at the very start wraps around to the year segment starting at 6.
        If e.KeyCode = Keys.Left Then
            If Me.UmeGebDatF.SelectionStart = 0 Then
                Me.UmeGebDatF.SelectionStart = 6
                Me.UmeGebDatF.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Position 10 is the end of the text, so Right arrow wraps to the day; at 3 or 6 it
            ' widens the selection over the month or the year.
            If Me.UmeGebDatF.SelectionStart = 10 Then
                Me.UmeGebDatF.SelectionStart = 0
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart = 3 Then
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart = 6 Then
                Me.UmeGebDatF.SelectionLength = 4
            End If
        Else

            ' Any other key, such as a typed digit, re-selects the segment the caret is in and
            ' advances past a separator once a segment is filled.
            If Me.UmeGebDatF.SelectionStart = 0 Then
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart = 2 Then
                ' Mid is 1-based, so Mid(Text,1,1) is the first day character; typing "1" then "5"
                ' leaves the caret at 2 with "15" entered, and the selection moves on to the month
                ' at 3.
                If IsNumeric(Mid(Me.UmeGebDatF.Text, 1, 1)) Then
                    Me.UmeGebDatF.SelectionStart = 3
                    Me.UmeGebDatF.SelectionLength = 2
                End If
            ElseIf Me.UmeGebDatF.SelectionStart = 3 Then
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart = 5 Then
                ' Mid(Text,4,1) is the first month character (zero-based index 3); only then does
                ' the caret jump on to the year.
                If IsNumeric(Mid(Me.UmeGebDatF.Text, 4, 1)) Then
                    Me.UmeGebDatF.SelectionStart = 6
                    Me.UmeGebDatF.SelectionLength = 4
                End If
            ElseIf Me.UmeGebDatF.SelectionStart = 6 Then
                Me.UmeGebDatF.SelectionStart = 6
                Me.UmeGebDatF.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub UmeGebDatF_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles UmeGebDatF.MouseClick

        ' intLastField holds the TabIndex of the last clicked field, so a segment is auto-selected
        ' only on the first click after coming from another field; later clicks inside the field
        ' place the caret freely.
        If intLastField <> Me.UmeGebDatF.TabIndex Then
            ' Example: a click that leaves the caret at 4 selects the month (3, length 2), and a
            ' click at 7 selects the year. Position 2 is caught by this first branch, so it
            ' selects the day.
            If Me.UmeGebDatF.SelectionStart = 0 Or Me.UmeGebDatF.SelectionStart = 1 Or Me.UmeGebDatF.SelectionStart = 2 Then
                Me.UmeGebDatF.SelectionStart = 0
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart = 2 Or Me.UmeGebDatF.SelectionStart = 3 Or Me.UmeGebDatF.SelectionStart = 4 Then
                Me.UmeGebDatF.SelectionStart = 3
                Me.UmeGebDatF.SelectionLength = 2
            ElseIf Me.UmeGebDatF.SelectionStart >= 5 Then
                Me.UmeGebDatF.SelectionStart = 6
                Me.UmeGebDatF.SelectionLength = 4
            End If
            intLastField = Me.UmeGebDatF.TabIndex
        End If

    End Sub

    ''' <summary>
    ''' Same first-click rule for the four number fields, selecting the whole content instead of a
    ''' segment; sender is typed Object, so TabIndex and SelectAll are resolved late at run time.
    ''' </summary>
    Private Sub On_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles UmeAHVN.MouseClick, UmeAHV.MouseClick, UmeAHVFN.MouseClick, UmeAHVF.MouseClick
        If intLastField <> sender.tabindex Then
            sender.selectAll()
            intLastField = sender.tabindex
        End If

    End Sub
    ''' <summary>
    ''' Shows LbUID as a warning when the UID text does not match the expected pattern and hides it
    ''' otherwise.
    ''' </summary>
    Private Sub UID_Leave(sender As Object, e As System.EventArgs) Handles TxtUID.Leave
        Dim strText As String
        Dim strBuchstabe As String
        Dim bolStatus As Boolean = True
        Dim intSchleife As Integer
        strText = sender.text

        ' Empty or blank text leaves bolStatus True, so an unfilled UID never shows the warning.
        If strText.Trim.Length > 0 Then

            ' Fewer than 15 non-blank characters fails immediately, but the character loop still
            ' runs over the untrimmed text.
            If strText.Trim.Length < 15 Then bolStatus = False

            ' Character rules by position: 1 to 3 letters from the uppercase list, 4 a hyphen, 5
            ' to 7, 9 to 11 and 13 to 15 digits. 8 and 12 are not checked, 16 to 30 allow
            ' uppercase letters, space and / + - \ < >, and characters past 30 are not checked.
            ' For example, "ABC-123.456.789" passes.
            For intSchleife = 1 To strText.Length
                strBuchstabe = Mid(strText, intSchleife, 1)
                Select Case intSchleife
                    Case 1, 2, 3
                        ' InStr returns 0 when the character is not in the allowed list, so any
                        ' result below 1 marks the text invalid.
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", strBuchstabe) < 1 Then bolStatus = False
                    Case 4
                        If strBuchstabe <> "-" Then bolStatus = False
                    Case 5, 6, 7, 9, 10, 11, 13, 14, 15
                        If InStr("0123456789", strBuchstabe) < 1 Then bolStatus = False
                    Case 16 To 30
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ /+-\<>", strBuchstabe) < 1 Then bolStatus = False
                End Select
            Next
        End If
        If bolStatus Then
            Me.LbUID.Visible = False
        Else
            Me.LbUID.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Points the explorer tree's root at strPfad, or at the main path from gstrHauptPfad when that
    ''' folder does not exist, and then redraws the tree.
    ''' </summary>
    Private Sub DateienInPfadAnzeigen(ByVal strPfad As String)
        Try
            ' Ist der Pfad ok ?


            '-----------------------------------------------------------------------------------------------------------------------
            ' Wenn vorhanden, korrigiere Root-Item !
            If Microsoft.VisualBasic.Right(strPfad, 1) <> "\" Then
                ' The trailing backslash makes both Directory.Exists and GetCShItem receive the
                ' folder form of the path.
                strPfad = strPfad + "\"
            End If
            If System.IO.Directory.Exists(strPfad) Then
                Me.ExpTree1.RootItem = ExpTreeLib.CShItem.GetCShItem(strPfad)
            Else
                ' Fallback drops the last character of gstrHauptPfad before resolving it as the
                ' root item.
                strPfad = Mid(gstrHauptPfad, 1, gstrHauptPfad.Length - 1)
                Me.ExpTree1.RootItem = ExpTreeLib.CShItem.GetDeskTop
                Me.ExpTree1.RootItem = ExpTreeLib.CShItem.GetCShItem(strPfad)
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler in Explorer! " + ex.Message, MsgBoxStyle.Critical, gSoftwareText)
            Me.ExpTree1.RootItem = ExpTreeLib.CShItem.GetCShItem(gstrHauptPfad)
        End Try

        '-----------------------------------------------------------------------------------------------------------------------

        Me.ExpTree1.Refresh()

    End Sub

    ''' <summary>
    ''' Decides whether the newly selected list entry can be previewed; only files whose path ends
    ''' in .docx go to PreviewDok, and folders and other files get a "no preview" label.
    ''' </summary>
    Private Sub Lv1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Lv1.SelectedIndexChanged
        Dim myItem As CShItem, strDocX As String

        Try

            ' No selection, for example while the list is being cleared, exits without touching
            ' the preview.
            If IsNothing(Lv1.SelectedItems) OrElse Lv1.SelectedItems.Count < 1 Then Exit Sub

            ' Each list item's Tag is expected to carry its CShItem; the cast throws if it does
            ' not.
            myItem = DirectCast(Lv1.SelectedItems(0).Tag, CShItem)
            If Not myItem.IsFolder Then
                ' Am Beginn checken, ob ich sie anzeigen kann !
                strDocX = myItem.Path()
                ' Mid with start Length-4 returns the last five characters, compared
                ' case-insensitively via ToUpper: "Brief.docx" gives ".DOCX".
                If Mid(strDocX.Trim, strDocX.Length - 4, 5).ToUpper = ".DOCX" Then
                    If CbVorschau.Checked Then
                        ' Emptying the page list and resetting to page 0 makes PreviewDok recount
                        ' the pages of the new document and show its first page.
                        Me.UcSeite.Items.Clear()
                        intSeitenNummer = 0

                        Call PreviewDok(strDocX)
                    Else
                        Me.UltraPictureBoxPreview.Image = Nothing

                        Me.UlKeinDokument.Visible = True
                        Me.UlKeinDokument.Text = "Vorschau ausgeschaltet."
                    End If
                Else
                    Me.UltraPictureBoxPreview.Image = Nothing

                    Me.UlKeinDokument.Visible = True
                    Me.UlKeinDokument.Text = "Keine Vorschau möglich!"
                End If
            Else
                Me.UltraPictureBoxPreview.Image = Nothing

                Me.UlKeinDokument.Visible = True

                Me.UlKeinDokument.Text = "Keine Vorschau möglich!"
            End If
        Catch ex As NotImplementedException
            MsgBox("Fehler in ExpTree 16!", MsgBoxStyle.Critical, gSoftwareText)
        End Try

    End Sub

    ''' <summary>
    ''' Calls AfterNodeSelect for the tree's currently selected folder, then redraws the tree.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Call AfterNodeSelect(Me.ExpTree1.SelectedItem.Path, LastSelectedCSI)
        Me.ExpTree1.Refresh()
    End Sub
    ''' <summary>
    ''' Holds the stream behind the image currently shown; an image from Image.FromStream needs its
    ''' stream open for its lifetime, so the stream is disposed only after a newer image replaces
    ''' it.
    ''' </summary>
    Private memStreamVorschau As IO.MemoryStream

    ''' <summary>
    ''' Renders page intSeitenNummer of the .docx as a bitmap into the preview box and scales it by
    ''' the stored zoom; a blank path does nothing, and a missing file shows a message in
    ''' UlKeinDokument.
    ''' </summary>
    Private Sub PreviewDok(ByVal strDok As String)
        Dim intAnzahlSeiten As Integer
        If strDok.Trim.Length > 0 Then
            Dim strDateiname As String = strDok

            Try
                If System.IO.File.Exists(strDok) Then
                    Me.UlKeinDokument.Visible = False
                    GemBox.Document.ComponentInfo.SetLicense("XXXX-XXXX-XXXX-XXXX")
                    ' The whole document is loaded again on every call, including page changes
                    ' within the same file.
                    Dim document As GemBox.Document.DocumentModel = GemBox.Document.DocumentModel.Load(strDateiname, GemBox.Document.LoadOptions.DocxDefault)

                    ' The page list is filled only when empty, that is right after a new file was
                    ' selected; page changes reuse the existing entries.
                    If Me.UcSeite.Items.Count = 0 Then
                        intAnzahlSeiten = document.GetPaginator.Pages.Count

                        Me.UcSeite.Items.Clear()
                        Me.UcSeite.Items.Add("1")
                        ' Example: a 12-page document shows the notice and lists entries "1" to
                        ' "8".
                        If intAnzahlSeiten > 8 Then
                            MsgBox("Es können max. 8 Seiten angezeigt werden!", MsgBoxStyle.Information, gSoftwareText)
                            intAnzahlSeiten = 8
                        End If
                        For i = 2 To intAnzahlSeiten
                            Me.UcSeite.Items.Add(CStr(i))
                        Next

                    End If
                    Me.UcSeite.SelectedIndex = intSeitenNummer

                    Dim memStream As IO.MemoryStream
                    memStream = New IO.MemoryStream()

                    ' Each case passes the same number as PageNumber, so value n renders
                    ' zero-based page n; intSeitenNummer is clamped to 0..8 by
                    ' UcSeite_ValueChanged, so Case Else is only reached for other values.
                    Select Case intSeitenNummer
                        Case 0
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 0})
                        Case 1
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 1})
                        Case 2
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 2})
                        Case 3
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 3})
                        Case 4
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 4})
                        Case 5
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 5})
                        Case 6
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 6})
                        Case 7
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 7})
                        Case 8
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 8})
                        Case Else
                            document.Save(memStream, New GemBox.Document.ImageSaveOptions(GemBox.Document.ImageSaveFormat.Bmp) With {
                                             .PageNumber = 9})
                    End Select

                    ' The new image is assigned before the old image and its stream are disposed,
                    ' so the box never refers to a disposed image.
                    Dim imgAlt As Image = TryCast(Me.UltraPictureBoxPreview.Image, Image)
                    Dim memAlt As IO.MemoryStream = memStreamVorschau
                    Me.UltraPictureBoxPreview.Image = Image.FromStream(memStream)
                    memStreamVorschau = memStream
                    If imgAlt IsNot Nothing Then imgAlt.Dispose()
                    If memAlt IsNot Nothing Then memAlt.Dispose()
                    Me.UltraPictureBoxPreview.AutoSize = True

                    Me.intPictureW = Me.UltraPictureBoxPreview.Image.Width
                    Me.intPictureH = Me.UltraPictureBoxPreview.Image.Height

                    ' Zoom is kept in tenths from 1 to 10; any value outside that range, such as 0
                    ' before the first use, becomes 10, which is full size.
                    If Me.intZoomVorschau < 1 Or Me.intZoomVorschau > 10 Then
                        Me.intZoomVorschau = 10
                    End If

                    Me.UltraTrackBarPreview.Value = Me.intZoomVorschau

                    Me.UltraPictureBoxPreview.ScaleImage = Infragistics.Win.ScaleImage.Always
                    ' The size is derived from the rendered pixel size: an 800-pixel-wide page at
                    ' track bar value 5 gives 800 * 5 / 10 = 400.
                    Me.UltraPictureBoxPreview.Width = Me.intPictureW * Me.UltraTrackBarPreview.Value / 10
                    Me.UltraPictureBoxPreview.Height = Me.intPictureH * Me.UltraTrackBarPreview.Value / 10

                    Me.UltraPictureBoxPreview.Refresh()
                Else
                    Me.UlKeinDokument.Visible = True
                    Me.UlKeinDokument.Text = "Dokument " + strDateiname + " nicht vorhanden!"
                End If
            Catch ex As Exception
                MsgBox("Fehler beim Anzeigen der letzten Rechnung! " + ex.Message, MsgBoxStyle.Exclamation, gSoftwareText)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Re-renders the selected file when the checkbox changes, without clearing the page list, so
    ''' the current page and page entries are kept; UcSeite_ValueChanged reuses this for page
    ''' changes.
    ''' </summary>
    Private Sub CbVorschau_CheckedChanged(sender As Object, e As System.EventArgs) Handles CbVorschau.CheckedChanged
        Dim myItem As CShItem, strDocX As String
        Try
            If CbVorschau.Checked Then
                ' With nothing selected the image is cleared and the method leaves.
                If IsNothing(Lv1.SelectedItems) OrElse Lv1.SelectedItems.Count < 1 Then
                    Me.UltraPictureBoxPreview.Image = Nothing
                    Exit Sub
                End If

                myItem = DirectCast(Lv1.SelectedItems(0).Tag, CShItem)
                If Not myItem.IsFolder Then
                    ' Am Beginn checken, ob ich sie anzeigen kann !
                    strDocX = myItem.Path()
                    If Mid(strDocX.Trim, strDocX.Length - 4, 5).ToUpper = ".DOCX" Then
                        Call PreviewDok(strDocX)
                    Else
                        Me.UltraPictureBoxPreview.Image = Nothing

                        Me.UlKeinDokument.Visible = True
                        Me.UlKeinDokument.Text = "Keine Vorschau möglich!"
                    End If
                Else
                    Me.UltraPictureBoxPreview.Image = Nothing

                    Me.UlKeinDokument.Visible = True

                    Me.UlKeinDokument.Text = "Keine Vorschau möglich!"
                End If
            Else
                ' Switching preview off clears only the image; UlKeinDokument keeps its current
                ' state.
                Me.UltraPictureBoxPreview.Image = Nothing
            End If

        Catch ex As System.FormatException
            MsgBox("Fehler in ExpTree 16!", MsgBoxStyle.Critical, gSoftwareText)
        End Try

    End Sub

    ''' <summary>
    ''' Reacts only while tab index 4 is active; the value is stored in intZoomVorschau so the next
    ''' PreviewDok keeps the chosen zoom.
    ''' </summary>
    Private Sub UltraTrackBarPreview_ValueChanged(sender As Object, e As System.EventArgs) Handles UltraTrackBarPreview.ValueChanged
        If Me.TabControl1.SelectedIndex = 4 Then
            intZoomVorschau = Me.UltraTrackBarPreview.Value
            Call Zoom()
        End If
    End Sub

    ''' <summary>
    ''' Scales from the stored original pixel size, so repeated track bar changes do not compound;
    ''' nothing changes while preview is off.
    ''' </summary>
    Private Sub Zoom()
        If Me.CbVorschau.Checked Then
            Me.UltraPictureBoxPreview.Width = Me.intPictureW * Me.UltraTrackBarPreview.Value / 10
            Me.UltraPictureBoxPreview.Height = Me.intPictureH * Me.UltraTrackBarPreview.Value / 10
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, which maps to page 0; values above 8 are
    ''' capped at 8.
    ''' </summary>
    Private Sub UcSeite_ValueChanged(sender As Object, e As System.EventArgs) Handles UcSeite.ValueChanged
        intSeitenNummer = Me.UcSeite.SelectedIndex
        If intSeitenNummer < 0 Then
            intSeitenNummer = 0
        ElseIf intSeitenNummer > 8 Then
            intSeitenNummer = 8
        End If
        ' Re-renders through the checkbox handler so the page list is kept and only the page
        ' changes.
        Call CbVorschau_CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' bolGestartet gates the work; the tree width is stored only while the tree is visible, then
    ''' GitterFormatieren is called.
    ''' </summary>
    Private Sub ExpTree1_Resize(sender As Object, e As System.EventArgs) Handles ExpTree1.Resize

        If bolGestartet Then
            If Me.ExpTree1.Visible Then intExpTree = Me.ExpTree1.Width
            Call GitterFormatieren()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the addresses through PopulateAdressen and tints the checkbox while it is checked.
    ''' Color.FromArgb takes alpha, red, green and blue from the first four array entries.
    ''' </summary>
    Private Sub CbMitGesp_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CbMitGesp.CheckedChanged
        If bolGestartet Then
            Call PopulateAdressen()
            If CbMitGesp.Checked Then
                Me.CbMitGesp.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
            Else
                Me.CbMitGesp.BackColor = Me.LblSuchSchl.BackColor
            End If
            ' bolGestartet is cleared during SortDataGrid, so the handlers in this file that check
            ' it skip their work while the grid is sorted.
            bolGestartet = False
            Call SortDataGrid()
            bolGestartet = True
        End If
    End Sub

    ''' <summary>
    ''' The coloring is the reverse of CbMitGesp: the marking color from myArrColorMarkierung2 is
    ''' shown while this box is unchecked.
    ''' </summary>
    Private Sub CboUAdressen_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CboUAdressen.CheckedChanged
        If bolGestartet Then
            Call PopulateAdressen()
            If CboUAdressen.Checked Then
                Me.CboUAdressen.BackColor = Me.LblSuchSchl.BackColor
            Else
                Me.CboUAdressen.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
            End If
        End If
    End Sub

    Private Sub BtnAnhangNeu_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Pastes either files from the Windows clipboard or one file path remembered in
    ''' strDateiZwischenablage into the folder selected in the tree.
    ''' </summary>
    Private Sub BtnDateiEinfuegen_Click(sender As Object, e As System.EventArgs) Handles BtnDateiEinfuegen.Click
        Dim Zwischenablage As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject()
        Dim strNeuQuelle, strNeuZiel, strDoppelQuelle, strDoppelZiel As String
        Dim arrFilename() As String
        Dim intAnzahl, intSchleife As Integer
        Dim intZaehler As Int32 = -1
        Dim arrDateien() As String = Nothing

        ' neu ab 02.12.2014
        If My.Computer.Clipboard.ContainsFileDropList() Then
            ' Grows arrDateien by one slot per clipboard entry with ReDim Preserve, so its indices
            ' run from 0 to count minus 1.
            For Each strDateiname In My.Computer.Clipboard.GetFileDropList()

                intZaehler = intZaehler + 1
                ReDim Preserve arrDateien(intZaehler)
                arrDateien(intZaehler) = strDateiname

            Next

            If arrDateien.Length > 0 Then
                Call DateienEinfuegen(arrDateien)
            End If

        ElseIf Me.strDateiZwischenablage.Length > 0 Then
            ' The remembered path must end with the six-character marker "¦SIEMI"; Mid from
            ' Length-5 takes exactly those last six characters, and the marker is then cut off to
            ' get the source path.
            If Mid(strDateiZwischenablage, strDateiZwischenablage.Length - 5, 6) = "¦SIEMI" Then

                strDoppelQuelle = Mid(strDateiZwischenablage, 1, strDateiZwischenablage.Length - 6)
                Try
                    strNeuZiel = Me.ExpTree1.SelectedItem.Path

                    If strNeuZiel.Length > 0 Then
                        ' The file name is the last segment after splitting the source path on
                        ' backslashes.
                        arrFilename = Microsoft.VisualBasic.Split(strDoppelQuelle, "\")
                        strNeuQuelle = arrFilename(arrFilename.Length - 1)

                        strDoppelZiel = strNeuZiel + "\" + strNeuQuelle

                        ' On a name clash the extension after the last dot is kept and "-Kopie"
                        ' goes before it: "Brief.docx" becomes "Brief-Kopie.docx", and "README"
                        ' without a dot becomes "README-Kopie".
                        If System.IO.File.Exists(strDoppelZiel) Then
                            arrFilename = Microsoft.VisualBasic.Split(strNeuQuelle, ".")

                            intAnzahl = arrFilename.Length
                            strDoppelZiel = ""
                            If intAnzahl > 1 Then
                                For intSchleife = 0 To intAnzahl - 2
                                    strDoppelZiel = strDoppelZiel + arrFilename(intSchleife)
                                Next
                                strDoppelZiel = strDoppelZiel + "-Kopie." + arrFilename(intAnzahl - 1)
                            Else
                                strDoppelZiel = arrFilename(0)
                                strDoppelZiel = strDoppelZiel + "-Kopie"
                            End If

                            strDoppelZiel = strNeuZiel + "\" + strDoppelZiel
                        End If
                        ' Copies only when the source exists and the target name is free; if the
                        ' "-Kopie" name is taken too, the user is told and no further number is
                        ' tried.
                        If System.IO.File.Exists(strDoppelQuelle) And Not System.IO.File.Exists(strDoppelZiel) Then
                            System.IO.File.Copy(strDoppelQuelle, strDoppelZiel)


                            Call AfterNodeSelect(strNeuZiel, LastSelectedCSI)
                        ElseIf Not System.IO.File.Exists(strDoppelQuelle) Then
                            MsgBox(strDoppelQuelle + " nicht vorhanden!", MsgBoxStyle.Information, gSoftwareText)
                        Else
                            MsgBox(strDoppelZiel + " bereits vorhanden!", MsgBoxStyle.Information, gSoftwareText)
                        End If

                    End If

                Catch ex As NotImplementedException
                    MsgBox("Fehler in Explorer! Fehler: " + ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try
            Else
                MsgBox("Bitte zuerst eine Datei kopieren! (in SIEMI, Adressen bearbeiten)", MsgBoxStyle.Information, gSoftwareText)
            End If
        Else
            MsgBox("Bitte zuerst eine Datei kopieren!", MsgBoxStyle.Information, gSoftwareText)
        End If

    End Sub

    ''' <summary>
    ''' Copies each existing file in arrDateienZA into the selected tree folder, using the same
    ''' "-Kopie" naming as BtnDateiEinfuegen_Click; entries that are not existing files are skipped
    ''' without a message.
    ''' </summary>
    Private Sub DateienEinfuegen(ByVal arrDateienZA As String())
        Dim strNeuQuelle, strNeuZiel, strDoppelQuelle, strDoppelZiel As String
        Dim arrFilename() As String
        Dim intAnzahl, intSchleife, intZaehler As Integer

        For intZaehler = 0 To arrDateienZA.Length - 1
            If System.IO.File.Exists(arrDateienZA(intZaehler)) Then

                ' The target folder is read again for each file from the tree's selected item.
                strNeuZiel = Me.ExpTree1.SelectedItem.Path

                If strNeuZiel.Length > 0 Then
                    arrFilename = Microsoft.VisualBasic.Split(arrDateienZA(intZaehler), "\")
                    strNeuQuelle = arrFilename(arrFilename.Length - 1)

                    strDoppelZiel = strNeuZiel + "\" + strNeuQuelle

                    If System.IO.File.Exists(strDoppelZiel) Then
                        arrFilename = Microsoft.VisualBasic.Split(strNeuQuelle, ".")

                        intAnzahl = arrFilename.Length
                        strDoppelZiel = ""
                        If intAnzahl > 1 Then
                            For intSchleife = 0 To intAnzahl - 2
                                strDoppelZiel = strDoppelZiel + arrFilename(intSchleife)
                            Next
                            strDoppelZiel = strDoppelZiel + "-Kopie." + arrFilename(intAnzahl - 1)
                        Else
                            strDoppelZiel = arrFilename(0)
                            strDoppelZiel = strDoppelZiel + "-Kopie"
                        End If

                        strDoppelZiel = strNeuZiel + "\" + strDoppelZiel
                    End If

                    strDoppelQuelle = arrDateienZA(intZaehler)

                    ' Any refusal, even one where the source vanished after the check above, is
                    ' reported as the target already existing.
                    If System.IO.File.Exists(strDoppelQuelle) And Not System.IO.File.Exists(strDoppelZiel) Then
                        System.IO.File.Copy(strDoppelQuelle, strDoppelZiel)

                        ' AfterNodeSelect runs once after each successful copy, so several pasted
                        ' files cause several calls.
                        Call AfterNodeSelect(strNeuZiel, LastSelectedCSI)

                    Else
                        MsgBox(strDoppelZiel + " bereits vorhanden!", MsgBoxStyle.Information, gSoftwareText)
                    End If
                End If
            End If
        Next

    End Sub

End Class
