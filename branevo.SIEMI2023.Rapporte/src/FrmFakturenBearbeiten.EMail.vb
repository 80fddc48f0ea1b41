' Builds and sends invoice documents for the invoice edit form. It assembles Word content and
' attaches PDFs to e-mails. The e-mail handler reads switches from a template INI file and derives
' a file prefix. It then looks up the invoice's main PDF, payment slip (EZ) and detail PDFs under
' the address folder, merges or renames them into one "e.PDF" file, and passes the remaining paths
' to FrmEMail as attachments. Other handlers split an amount into equal instalments, fill the
' address list for an invoice, and prepare an editable Word copy from a Word template. The XML
' helpers share the current Word body and paragraph through the _WordBody and _WordPara fields, so
' the order of calls decides which paragraph receives tab stops.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports GemBox
Imports combit.ListLabel31
Imports combit.ListLabel31.DataProviders
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.Reflection.Emit
Imports branevo.SIEMI2023.Stammdaten

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form


    'XML
    Private Sub ClearArrayXML()
        ' Resets the nine tab-stop slots (indexes 0 to 8) and the tab count iAnzTab. The tab
        ' arrays are used for the next line written from scratch.
        Dim iPos As Integer

        For iPos = 0 To 8
            arrTab(iPos) = 0
            arrTabArt(iPos) = 0
            arrString(iPos) = ""
        Next
        iAnzTab = 0

    End Sub

    ''' <summary>
    ''' Adds one tab stop to the paragraph currently held in _WordPara, which must be a Paragraph or
    ''' the CType fails. The position is Spaces scaled by kFakTab and rounded up; for a factor of
    ''' 2.5, Spaces 3 gives Ceiling(7.5) = 8. A Spaces value of 0 adds nothing. Alignment is matched
    ''' case-sensitively against "Decimal" and "Right", and any other text gives a left tab.
    ''' </summary>
    Public Sub InsertTabStopsXML(ByVal Spaces As Integer, Optional Alignment As String = "Left")
        Dim newTabStop As New TabStop  'DocumentFormat.OpenXml.Wordprocessing.TabStop

        If Spaces <> 0 Then
            newTabStop.Position = CInt(Math.Ceiling(Spaces * kFakTab))
            If Alignment = "Decimal" Then
                newTabStop.Val = TabStopValues.Decimal
            ElseIf Alignment = "Right" Then
                newTabStop.Val = TabStopValues.Right
            Else
                newTabStop.Val = TabStopValues.Left
            End If
            Dim para As Paragraph = CType(_WordPara, Paragraph)
            ' Paragraph properties and their Tabs collection are created only on demand, so
            ' repeated calls append to the same Tabs list.
            If para.ParagraphProperties Is Nothing Then
                para.ParagraphProperties = New ParagraphProperties()
            End If
            If para.ParagraphProperties.Tabs Is Nothing Then
                para.ParagraphProperties.Tabs = New Tabs()
            End If
            para.ParagraphProperties.Tabs.Append(newTabStop)
        End If

    End Sub

    ''' <summary>
    ''' Appends iAnz empty paragraphs to the body and leaves _WordPara on the last one, so later tab
    ''' stops or text go there. Zero or negative counts add nothing.
    ''' </summary>
    Public Sub ZeileSchreibenXMLleer(iAnz As Integer)

        If iAnz > 0 Then
            For i = 1 To iAnz
                _WordPara = _WordBody.AppendChild(New Paragraph())
            Next
        End If

    End Sub

    ''' <summary>
    ''' Selects the whole content when the amount or count field is entered, so typing replaces the
    ''' old value; the call is late-bound on sender.
    ''' </summary>
    Private Sub On_enter(sender As Object, e As EventArgs) Handles UneBetrag99.Enter, UneAnzahl.Enter
        sender.SelectAll()
    End Sub

    ''' <summary>
    ''' Shared by the e-mail button and the single-PDF button; strSender tells the two apart further
    ''' down. The template from UneVorlage is searched first under gstrHauptPfad and then under
    ''' gPfadAnwendung. Without a template, or with a non-numeric invoice number, the handler stops
    ''' with a message.
    ''' </summary>
    Private Sub BtnEmail_Click(sender As Object, e As EventArgs) Handles BtnEmail.Click, BtnEinPDF.Click

        Cursor.Current = Cursors.AppStarting
        Dim strVon As String
        Dim strPdfDatei As String
        Dim strPdflang As String
        Dim strPdfEZ As String
        Dim strReadState As String
        Dim strPdfDetail1 As String
        Dim strPdfDetail2 As String
        Dim strSignatur As String
        Dim strFont As String
        Dim strSender As String
        strSender = sender.Name
        strVon = UneVonFakNr.Text
        If UneVorlage.Text.Trim.Length < 1 Then
            MsgBox("Bitte Vorlage wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            UneVorlage.Focus()
            Exit Sub
        Else
            INIFilePath = gstrHauptPfad & "Vorlagen\" & UneVorlage.Text.Trim
            If Not IO.File.Exists(INIFilePath) Then
                INIFilePath = gPfadAnwendung & "Vorlagen\" & UneVorlage.Text.Trim
            End If

            If Not IO.File.Exists(INIFilePath) Then
                MsgBox("Vorlage '" & INIFilePath & "' nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                Exit Sub
            Else
                ' Each switch below is on only when the INI value equals 1; any other value turns
                ' it off.
                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "AnhangEinPDF")
                If strReadState = 1 Then
                    bolEinPDF = True
                Else
                    bolEinPDF = False
                End If
                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "EZamSchluss")
                If strReadState = 1 Then
                    bolEZamSchluss = True
                Else
                    bolEZamSchluss = False
                End If
                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "AnhangDetail1")
                If strReadState = 1 Then
                    bolMitDetail1 = True
                Else
                    bolMitDetail1 = False
                End If

                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "AnhangDetail2")
                If strReadState = 1 Then
                    bolMitDetail2 = True
                Else
                    bolMitDetail2 = False
                End If

                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "BetreffMitRechnungsnummer")
                If strReadState = 1 Then
                    bolBetreffMitReNr = True
                Else
                    bolBetreffMitReNr = False
                End If

                strReadState = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "EMailohneAnrede")
                If strReadState = 1 Then
                    bolOhneAnrede = True
                Else
                    bolOhneAnrede = False
                End If

                strSignatur = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "EMailSignatur")
                strFont = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "EMailFont")
                strPreFixVorlage = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "PreFixDokument")
                tMahnung = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung")
                If IsNothing(strSignatur) Then
                    strSignatur = ""
                End If
                ' Prefix rule: tMahnung "1" defaults to "MA", and an empty tMahnung or any other
                ' value defaults to "RE". A non-blank PreFixDokument overrides both. For strings,
                ' "= Nothing" is also true for an empty string. Example: tMahnung "1" with
                ' PreFixDokument " " gives "MA".
                If tMahnung = Nothing Then
                    'sichere Rückfallebene, Wert=1 in Vorlage noch nicht überall eingebaut
                    If strPreFixVorlage = Nothing Then
                        strPreFix = "RE"
                    Else
                        If strPreFixVorlage.Trim.Length > 0 Then
                            strPreFix = strPreFixVorlage
                        Else
                            strPreFix = "RE"
                        End If
                    End If
                Else
                    If tMahnung = "1" Then
                        If strPreFixVorlage = Nothing Then
                            strPreFix = "MA"
                        Else
                            If strPreFixVorlage.Trim.Length > 0 Then
                                strPreFix = strPreFixVorlage
                            Else
                                strPreFix = "MA"
                            End If
                        End If

                    Else
                        If strPreFixVorlage = Nothing Then
                            strPreFix = "RE"
                        Else
                            If strPreFixVorlage.Trim.Length > 0 Then
                                strPreFix = strPreFixVorlage
                            Else
                                strPreFix = "RE"
                            End If
                        End If
                    End If
                End If
                strPreFixVorlage = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "PreFixDokument")
                ' All file names below have the form TxtOrdner + address code + "\Fakturen\" +
                ' prefix + invoice number + suffix. For example, prefix RE and invoice 1234 give
                ' "...\Fakturen\RE1234.PDF".
                If strVon.Trim.Length > 0 And IsNumeric(strVon) Then
                    Dim iFakNr As Integer
                    Dim strAdressenCode As String

                    iFakNr = CInt(strVon)
                    ' The address code, and so the folder, comes from the address stored on the
                    ' invoice, not from the address list on the form.
                    intAdressenIdDB = LesenFakturenAdressenIdDB(iFakNr)
                    strAdressenCode = AdressenCodeLesen(intAdressenIdDB)
                    ' With a template prefix, the main PDF is searched as "PDF.PDF", then ".PDF",
                    ' then "LL.PDF", and "e.PDF" is the output name. Without one, both paths start
                    ' empty and only the derived prefix is tried below.
                    If Not IsNothing(strPreFixVorlage) Then
                        strPdfDatei = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "e.PDF"
                        strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "PDF.PDF"
                        If Not IO.File.Exists(strPdflang) Then
                            strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + ".PDF"
                            If Not IO.File.Exists(strPdflang) Then
                                strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "LL.PDF"
                                If Not IO.File.Exists(strPdflang) Then
                                    MsgBox("Rechnung " + strPdflang + " nicht vorhanden!", MsgBoxStyle.Information, "SIEMI")
                                    strPdflang = ""
                                End If
                            End If
                        End If
                    Else
                        strPdflang = ""
                        strPdfDatei = ""
                    End If


                    ' Second attempt with the derived prefix (RE or MA). Here strPdfDatei is reset
                    ' to that prefix's "e.PDF". An existing ".PDF" causes an old "e.PDF" to be
                    ' deleted so it is rebuilt from the fresh file. The "not found" message
                    ' appears only if neither "LL.PDF" nor "e.PDF" exists.
                    If Not System.IO.File.Exists(strPdflang) Then
                        strPdfDatei = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "e.PDF"
                        strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + ".PDF"
                        If Not IO.File.Exists(strPdflang) Then
                            strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "LL.PDF"
                            If Not IO.File.Exists(strPdflang) And Not IO.File.Exists(strPdfDatei) Then
                                strPdflang = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + ".PDF"
                                MsgBox("Rechnung " + strPdflang + " nicht vorhanden!", MsgBoxStyle.Information, "SIEMI")
                                strPdflang = ""
                            End If
                        Else
                            If IO.File.Exists(strPdfDatei) Then
                                IO.File.Delete(strPdfDatei)
                            End If
                        End If
                    End If
                    If strPdflang Is "" Then
                        ' Without a main PDF, the payment slip is still looked up on its own,
                        ' first with the template prefix and then with the derived prefix, so it
                        ' can be sent alone.
                        strPdfEZ = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "EZ.PDF"
                        If Not IO.File.Exists(strPdfEZ) Then
                            strPdfEZ = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "EZ.PDF"
                            If Not IO.File.Exists(strPdfEZ) Then
                                MsgBox("Einzahlungsschein " + strPdfEZ + " nicht vorhanden!", MsgBoxStyle.Information, "SIEMI")
                                strPdfEZ = ""
                            End If
                        End If
                    ElseIf Mid(strPdflang, strPdflang.Length - 5, 6) = "LL.PDF" Then
                        ' An "LL.PDF" main file gets no separate payment slip attachment.
                        strPdfEZ = ""
                    Else
                        ' When neither the template-prefix slip nor "e.PDF" exists, the
                        ' derived-prefix slip is tried. If "e.PDF" exists but the slip does not,
                        ' the slip is dropped silently.
                        strPdfEZ = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "EZ.PDF"
                        If Not IO.File.Exists(strPdfEZ) And Not IO.File.Exists(strPdfDatei) Then
                            strPdfEZ = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "EZ.PDF"
                            If Not IO.File.Exists(strPdfEZ) Then
                                MsgBox("Einzahlungsschein " + strPdfEZ + " nicht vorhanden!", MsgBoxStyle.Information, "SIEMI")
                                strPdfEZ = ""
                            End If
                        ElseIf Not IO.File.Exists(strPdfEZ) Then
                            strPdfEZ = ""
                        End If
                    End If
                    ' Detail paths start empty. Each one ends up either empty or naming an
                    ' existing file, which the attachment code below relies on through its Length
                    ' checks.
                    strPdfDetail1 = ""
                    strPdfDetail2 = ""

                    ' Detail 1 with the template prefix is generated by Detail1Erstellen when
                    ' missing. Only one of the two detail switches is acted on here, because
                    ' Detail1 takes precedence.
                    If bolMitDetail1 = True Then
                        strPdfDetail1 = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "Detail1.PDF"
                        If Not IO.File.Exists(strPdfDetail1) Then
                            'Detail 1 für FAkturaBack erstellen
                            Detail1Erstellen(iFakNr, False)
                        End If

                    ElseIf bolMitDetail2 = True Then
                        strPdfDetail2 = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFixVorlage + strVon + "Detail2.PDF"
                        If Not IO.File.Exists(strPdfDetail2) Then
                        End If

                    End If
                    ' Fallback to the derived prefix for each detail file. A path that still does
                    ' not exist is cleared.
                    If Not IO.File.Exists(strPdfDetail1) Then
                        strPdfDetail1 = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "Detail1.PDF"
                        If Not IO.File.Exists(strPdfDetail1) Then
                            strPdfDetail1 = ""
                        End If
                    End If
                    If Not IO.File.Exists(strPdfDetail2) Then
                        strPdfDetail2 = TxtOrdner.Text + strAdressenCode + "\Fakturen\" + strPreFix + strVon + "Detail2.PDF"
                        If Not IO.File.Exists(strPdfDetail2) Then
                            strPdfDetail2 = ""
                        End If
                    End If
                    'Eine PDF erzeugen
                    If IO.File.Exists(strPdfDatei) And IO.File.Exists(strPdflang) Then
                        ' When the main file is an "LL.PDF", a leftover "e.PDF" is removed so it
                        ' cannot be attached next to the newer file.
                        If Mid(strPdflang, strPdflang.Length - 5, 6) = "LL.PDF" Then
                            IO.File.Delete(strPdfDatei)
                        End If
                    End If
                    ' Merging happens when the template asks for a single PDF or the single-PDF
                    ' button was pressed, and only when a main PDF was found. Otherwise the main
                    ' PDF is copied over "e.PDF" and removed.
                    If (bolEinPDF = True Or strSender = "BtnEinPDF") And IO.File.Exists(strPdflang) Then
                        'Neue Datei erzeugen: Faktura + Einzahlungsschein
                        'Optionen für die PDF-Datei konfigurieren
                        Dim MergeOptions As New ExpertPdf.MergePdf.PdfDocumentOptions()
                        ' choose PdfCompressionLevel
                        MergeOptions.PdfCompressionLevel = ExpertPdf.MergePdf.PDFCompressionLevel.Normal
                        ' choose PdfPageSize 
                        MergeOptions.PdfPageSize = ExpertPdf.MergePdf.PdfPageSize.A4
                        ' choose PdfPageOrientation
                        MergeOptions.PdfPageOrientation = ExpertPdf.MergePdf.PDFPageOrientation.Portrait
                        ' Merged output is an A4 portrait document with normal compression.
                        Dim PDFMerger As New ExpertPdf.MergePdf.PDFMerge(MergeOptions)
                        ' set Document info
                        PDFMerger.DocumentInfo.AuthorName = "SIEMI - Branevo AG"
                        PDFMerger.DocumentInfo.CreatedDate = Date.Today
                        ' add a license key
                        PDFMerger.LicenseKey = "YOUR-EXPERTPDF-LICENSE-KEY"

                        If System.IO.File.Exists(strPdflang) Then
                            ' append each PDF document at all specified pages
                            PDFMerger.AppendPDFFile(strPdflang)
                        End If
                        ' Page order depends on EZamSchluss. When it is off, the order is main,
                        ' slip, detail 1, detail 2. When it is on, the order is main, detail 1,
                        ' detail 2, slip, so the slip comes last.
                        If bolEZamSchluss = False Then
                            If System.IO.File.Exists(strPdfEZ) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfEZ)
                            End If
                            If System.IO.File.Exists(strPdfDetail1) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfDetail1)
                            End If
                            If System.IO.File.Exists(strPdfDetail2) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfDetail2)
                            End If
                        Else
                            If System.IO.File.Exists(strPdfDetail1) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfDetail1)
                            End If
                            If System.IO.File.Exists(strPdfDetail2) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfDetail2)
                            End If
                            If System.IO.File.Exists(strPdfEZ) Then
                                ' append each PDF document at all specified pages
                                PDFMerger.AppendPDFFile(strPdfEZ)
                            End If
                        End If
                        ' save output document into a PDF file
                        If IO.File.Exists(strPdflang) Then
                            Try
                                ' The merged result is written under the "e.PDF" name after the
                                ' old file and the main source have been removed.
                                If IO.File.Exists(strPdfDatei) Then
                                    IO.File.Delete(strPdfDatei)
                                End If
                                IO.File.Delete(strPdflang)
                                ' The merged file replaces any older e.PDF. The
                                ' separate parts are then deleted and their paths cleared, so they
                                ' are not attached again as single files.
                                If Not IO.File.Exists(strPdfDatei) Then
                                    ' After saving, the slip and detail files are deleted and
                                    ' their paths emptied. The attachment code below then sees
                                    ' only "e.PDF".
                                    PDFMerger.SaveMergedPDFToFile(strPdfDatei)
                                    If IO.File.Exists(strPdfEZ) Then 'Einzelne pdf Teile löschen 
                                        IO.File.Delete(strPdfEZ)
                                        strPdfEZ = ""
                                    End If
                                    If IO.File.Exists(strPdfDetail1) Then 'Einzelne pdf Teile löschen 
                                        IO.File.Delete(strPdfDetail1)
                                        strPdfDetail1 = ""
                                    End If
                                    If IO.File.Exists(strPdfDetail2) Then 'Einzelne pdf Teile löschen 
                                        IO.File.Delete(strPdfDetail2)
                                        strPdfDetail2 = ""
                                    End If
                                End If
                            Catch eEx As IO.IOException
                                'IO Exception, evtl geöffnet, oder keine Zugriffsrechte
                                MsgBox(strPdfDatei + " ist offen oder schreibgeschützt und kann nicht überschrieben werden!", MsgBoxStyle.Critical, "TAX SOFTware")
                            End Try
                        Else
                            IO.File.Delete(strPdflang)
                            PDFMerger.SaveMergedPDFToFile(strPdfDatei)
                        End If


                    Else
                        ' Without merging, "e.PDF" still becomes the single name of the main
                        ' document. Copy overwrites an existing file because of the True argument.
                        If IO.File.Exists(strPdflang) Then
                            IO.File.Copy(strPdflang, strPdfDatei, True)
                            IO.File.Delete(strPdflang)
                        End If

                    End If

                    If strSender IsNot "BtnEinPDF" Then
                        ' The dialog receives the invoice number, the subject and greeting
                        ' switches, the signature, the font and up to four attachment paths.
                        Dim freFormEMail As New FrmEMail
                        freFormEMail.TopMost = True
                        freFormEMail.intFakturaNr = iFakNr
                        freFormEMail.bolBetreffMitRe = bolBetreffMitReNr
                        freFormEMail.bolohneAnrede = bolOhneAnrede
                        ' Attachment layout when the slip is not placed last: slot 1 is "e.PDF",
                        ' or the slip when there is no "e.PDF", and slot 2 is the slip. Details
                        ' fill slot 3 and then slot 4. A lone detail 2 moves up to slot 3.
                        If bolEZamSchluss = False Then
                            If strPdfDatei.Length > 0 Then
                                freFormEMail.strAnhang1 = strPdfDatei
                                If strPdfEZ.Length > 0 Then
                                    freFormEMail.strAnhang2 = strPdfEZ
                                End If
                            Else
                                If strPdfEZ.Length > 0 Then
                                    freFormEMail.strAnhang1 = strPdfEZ
                                End If
                            End If
                            If strPdfDetail1.Length > 0 Then
                                freFormEMail.strAnhang3 = strPdfDetail1
                                If strPdfDetail2.Length > 0 Then
                                    freFormEMail.strAnhang4 = strPdfDetail2
                                End If
                            Else
                                If strPdfDetail2.Length > 0 Then
                                    freFormEMail.strAnhang3 = strPdfDetail2
                                    freFormEMail.strAnhang4 = ""
                                End If
                            End If
                        Else
                            ' When the slip should come last, each file has a fixed slot: 1 main,
                            ' 2 detail 1, 3 detail 2, 4 slip. Empty paths leave their slot unset.
                            If strPdfDatei.Length > 0 Then freFormEMail.strAnhang1 = strPdfDatei
                            If strPdfDetail1.Length > 0 Then freFormEMail.strAnhang2 = strPdfDetail1
                            If strPdfDetail2.Length > 0 Then freFormEMail.strAnhang3 = strPdfDetail2
                            If strPdfEZ.Length > 0 Then freFormEMail.strAnhang4 = strPdfEZ
                        End If
                        freFormEMail.strSignatur = strSignatur
                        freFormEMail.strFont = strFont
                        ' Any result other than OK is reported as a message that the e-mail was
                        ' not sent.
                        If freFormEMail.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Else
                            MsgBox("E-Mail wurde nicht gesendet!")
                        End If
                        freFormEMail.Dispose()
                    End If

                Else
                    MsgBox("Bitte zuerst eine Faktura wählen!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Splits dblBetragEZ into UneAnzahl instalments of whole units. The first value goes to
    ''' UneBetrag and the remainder goes to UneBetrag99. A count of zero or less counts as 1.
    ''' </summary>
    Private Sub BerechnenAufteilungEZ(dblBetragEZ As Double)
        Dim dBetragFIX As Double
        Dim iAnzahl As Short
        Dim dblBetragNeu As Double
        Dim dblBetragNeu99 As Double
        ' With CbFix checked, the amount already in UneBetrag99 replaces the passed total before
        ' splitting.
        If CbFix.Checked Then
            'Fix belasten, kein 99er Betrag
            dBetragFIX = UneBetrag99.Value
            dblBetragEZ = dBetragFIX
        End If
        iAnzahl = UneAnzahl.Value

        'Betrag auf besten, getragenen Betrag aufteilen
        If iAnzahl <= 0 Then
            iAnzahl = 1
        End If
        If iAnzahl > 1 Then
            'Aufteilung über mehrere Rechnungen
            dblBetragNeu = Math.Round(dblBetragEZ / iAnzahl, 0)

            ' The remainder absorbs the rounding. For example, 1000 in 3 parts gives Round(333.33)
            ' = 333 and then 1000 - 2 × 333 = 334. Math.Round rounds halves to even, so 5 in 2
            ' parts gives 2 and 3.
            dblBetragNeu99 = dblBetragEZ - ((iAnzahl - 1) * dblBetragNeu)

            UneBetrag.Value = dblBetragNeu
            UneBetrag99.Value = dblBetragNeu99

        Else
            ' With a single instalment, both fields show the full amount.
            dblBetragNeu = dblBetragEZ
            dblBetragNeu99 = dblBetragNeu
            UneBetrag.Value = dblBetragNeu
            UneBetrag99.Value = dblBetragNeu99
        End If

    End Sub
    ''' <summary>
    ''' Recomputes the split when the count field is left. The split uses dblBetragEZFW when it is
    ''' positive, otherwise dblBetragEZ.
    ''' </summary>
    Private Sub On_leave(sender As Object, e As EventArgs) Handles UneAnzahl.Leave

        'Betrag auf besten, getragenen Betrag aufteilen
        If dblBetragEZFW > 0 Then
            BerechnenAufteilungEZ(dblBetragEZFW)
        Else
            BerechnenAufteilungEZ(dblBetragEZ)
        End If
    End Sub

    ''' <summary>
    ''' Checking CbReplace clears both payment slip options. Unchecking it clears CbDirektReport, so
    ''' the direct report is available only together with CbReplace.
    ''' </summary>
    Private Sub CbReplace_CheckedChanged(sender As Object, e As EventArgs) Handles CbReplace.CheckedChanged
        If CbReplace.Checked Then
            CbEZ.Checked = False
            CbEZDirekt.Checked = False
        Else
            CbDirektReport.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Tells the IFormAction found through the MDI parent to update its window display for this
    ''' form's title. Only NotImplementedException is caught and shown.
    ''' </summary>
    Private Sub FrmFakturenBearbeiten_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' The result comes from the root of the Parent chain, because a parent's result overwrites the
    ''' control's own. A control without a parent returns itself if it implements IFormAction,
    ''' otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As Common.IFormAction
        Dim ret As Common.IFormAction = Nothing
        If TypeOf ctrl Is Common.IFormAction Then
            ret = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then
            ret = GetMIDParent(ctrl.Parent)
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Fills LbAdressen with the addresses linked to invoice intReNr, selects the billing address,
    ''' and shows its language and text. Invoice 0 clears the language, the new-address label and
    ''' the list.
    ''' </summary>
    Private Sub ReAdresseAktualisieren(ByVal intReNr As Integer)

        Dim intPosAdr As Integer = -1
        Dim strAdressenCode As String = ""
        Dim strLoAdresse As String = ""
        Dim strAdresse As String
        Dim intAdressenId As Integer
        Dim strAdressenName As String = ""

        ' The stored address code is used below to recognise the invoice's own address among the
        ' list entries.
        intAdressenIdDB = LesenFakturenAdressenIdDB(intReNr)
        If intAdressenIdDB > 0 Then
            strAdressenCode = AdressenCodeLesen(intAdressenIdDB)
        End If

        If intReNr = 0 Then
            UneSprache.Text = ""
            LblReAdresseNeu.Text = ""
            LbAdressen.Items.Clear()
            Exit Sub
        End If


        LbAdressen.Items.Clear()
        ' Neu vom Datum 7.10.2020
        Dim arrayAdressen As String() = Split(AdressenLesenZuFakNr(intReNr, "alle"), ";")
        ' Entries arrive separated by ";" and look like "type >> code". An entry without " >> "
        ' has no type.
        If arrayAdressen.Length > 0 Then
            For j As Short = 0 To arrayAdressen.Length - 1
                Dim arrayEinzelAdresse() As String = Split(arrayAdressen(j), " >> ")
                If (arrayEinzelAdresse.Length > 0) Then
                    'Neuer Code vom 21.8.2019
                    Dim strOriginalAdr As String
                    ' With no type, the whole entry is the code.
                    If arrayEinzelAdresse.Length = 1 Then
                        'Keine Adressart eingegeben
                        strOriginalAdr = ""
                        strAdresse = arrayEinzelAdresse(0)
                    Else
                        strOriginalAdr = arrayEinzelAdresse(0)
                        strAdresse = arrayEinzelAdresse(1)
                    End If
                    ' Precedence: an entry matching the invoice's stored code always becomes the
                    ' selected one, even after an earlier match. Otherwise the first entry typed
                    ' "R" or "Rechnungsadresse" is selected.
                    If strAdresse = strAdressenCode Then
                        'Rechnungsadresse
                        intPosAdr = j
                        strLoAdresse = strAdresse
                        strAdresse = arrayAdressen(j)
                    ElseIf strOriginalAdr = "R" Or strOriginalAdr = "Rechnungsadresse" Then
                        If intPosAdr < 0 Then
                            intPosAdr = j
                            strLoAdresse = strAdresse
                        End If
                        strAdresse = arrayAdressen(j)
                    ElseIf strOriginalAdr Is "" Then
                        'Adressart war nicht eingesetzt
                        strAdressenName = strAdresse
                        ' Untyped entries are listed with an "A >> " prefix, and the last of them
                        ' is remembered in strAdressenName as a fallback.
                        strAdresse = "A >> " & arrayAdressen(j)
                    Else
                        strAdresse = arrayAdressen(j)
                    End If
                    ' A DataException while adding is ignored, so one bad entry does not stop the
                    ' list.
                    Try
                        LbAdressen.Items.Add(strAdresse)
                    Catch ExcDB As DataException
                    End Try
                End If
            Next
            ' When a billing address was found, it sets the language, the list selection and the
            ' new-address label.
            If strLoAdresse.Length > 0 Then
                'Verursacher der alten oder bereits gedruckten Faktura
                UneSprache.Text = SpracheAdresseLesen(strLoAdresse)
                LbAdressen.SelectedIndex = intPosAdr
                intAdressenId = AdressenIdLesen(strLoAdresse)
                LblReAdresseNeu.Text = AdressenLesen(intAdressenId, False, False, True, True)
            ElseIf strAdressenName.Length > 0 Then
                'erfasste Adresse, da Verursacher noch nicht vorhanden
                'ist die erste
                UneSprache.Text = SpracheAdresseLesen(strAdressenName)
                ' When no billing address was found, the first list row is selected, and the
                ' language and label come from the remembered untyped entry.
                LbAdressen.SelectedIndex = 0
                intAdressenId = AdressenIdLesen(strAdressenName)
                LblReAdresseNeu.Text = AdressenLesen(intAdressenId, False, False, True, True)
            End If


        End If
        ' The current-address label uses the address stored for the invoice held in intFakNr. It
        ' shows "offen" when no address is stored.
        intAdressenIdDB = LesenFakturenAdressenIdDB(intFakNr)
        If intAdressenIdDB > 0 Then
            LblAdresseAktuell.Text = AdressenLesen(intAdressenIdDB, False, False, True, True)
        Else
            LblAdresseAktuell.Text = "offen"
        End If


    End Sub


    ''' <summary>
    ''' Keeps the Word and report options mutually exclusive and refreshes the display after each
    ''' change.
    ''' </summary>
    Private Sub URbWord_CheckedChanged(sender As Object, e As EventArgs) Handles URbWord.CheckedChanged
        If URbWord.Checked Then
            URbReport.Checked = False
        End If
        AnzeigeAnpassen()

    End Sub

    ''' <summary>
    ''' Counterpart of the Word option handler; unchecking this box does not check the other one.
    ''' </summary>
    Private Sub URbLL_CheckedChanged(sender As Object, e As EventArgs) Handles URbReport.CheckedChanged
        If URbReport.Checked Then
            URbWord.Checked = False
        End If
        AnzeigeAnpassen()
    End Sub


    ''' <summary>
    ''' Prepares an editable Word file for the invoice from the template named by tWordVorlagePdf.
    ''' The invoice's billing address key supplies the folder.
    ''' </summary>
    Private Sub BtnWordPDF_Click(sender As Object, e As EventArgs) Handles BtnWordPDF.Click

        Dim iFakNr As Integer
        iFakNr = UneVonFakNr.Value
        strFakNr = iFakNr
        'Hier wird die Rechnungsadresse ermittelt
        strSuchschluessel = AdressenLesenZuFakNr(iFakNr, "R")
        ' The template lookup and the RE/MA prefix rule are the same as in the e-mail handler.
        If UneVorlage.Text.Trim.Length < 1 Then
            MsgBox("Bitte Vorlage wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            UneVorlage.Focus()
            Exit Sub
        Else
            INIFilePath = gstrHauptPfad & "Vorlagen\" & UneVorlage.Text.Trim
            If Not IO.File.Exists(INIFilePath) Then
                INIFilePath = gPfadAnwendung & "Vorlagen\" & UneVorlage.Text.Trim
            End If
            If Not IO.File.Exists(INIFilePath) Then
                MsgBox("Vorlage '" & INIFilePath & "' nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                Exit Sub
            Else
                IniWordVorlagePdf = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "tWordVorlagePdf")
                strPreFixVorlage = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "PreFixDokument")
                tMahnung = INIFileInteropVB.INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung")
                If tMahnung = Nothing Then
                    'sichere Rückfallebene, Wert=1 in Vorlage noch nicht überall eingebaut
                    If strPreFixVorlage = Nothing Then
                        strPreFix = "RE"
                    Else
                        If strPreFixVorlage.Trim.Length > 0 Then
                            strPreFix = strPreFixVorlage
                        Else
                            strPreFix = "RE"
                        End If
                    End If
                Else
                    If tMahnung = "1" Then
                        If strPreFixVorlage = Nothing Then
                            strPreFix = "MA"
                        Else
                            If strPreFixVorlage.Trim.Length > 0 Then
                                strPreFix = strPreFixVorlage
                            Else
                                strPreFix = "MA"
                            End If
                        End If

                    Else
                        If strPreFixVorlage = Nothing Then
                            strPreFix = "RE"
                        Else
                            If strPreFixVorlage.Trim.Length > 0 Then
                                strPreFix = strPreFixVorlage
                            Else
                                strPreFix = "RE"
                            End If
                        End If
                    End If
                End If
                ' The source is "<prefix><nr>.DOCX" and the working copy is "<prefix><nr>PDF.DOCX"
                ' in the same folder.
                strDateiDOCX = ".DOCX"
                strSaveVerzDateiDocx = TxtOrdner.Text() + strSuchschluessel + "\Fakturen\" + strPreFix + strFakNr + strDateiDOCX
                strSaveVerzDateiDocxFuerPdf = TxtOrdner.Text() + strSuchschluessel + "\Fakturen\" + strPreFix + strFakNr + "PDF" + strDateiDOCX
                ' The Word template is searched under gstrHauptPfad first and then under
                ' gPfadAnwendung. The handler stops when neither path has it.
                strVarPfad = gstrHauptPfad & "Vorlagen\" + IniWordVorlagePdf
                If Not IO.File.Exists(strVarPfad) Then
                    strVarPfad = gPfadAnwendung & "Vorlagen\" + IniWordVorlagePdf
                End If
                If Not IO.File.Exists(strVarPfad) Then
                    MsgBox("Die Datei " + strVarPfad + " ist nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    Exit Sub
                End If

                ' An existing working copy is rebuilt only after confirmation, because rebuilding
                ' discards manual edits. If the answer is No, the existing file is opened
                ' unchanged.
                If IO.File.Exists(strSaveVerzDateiDocxFuerPdf) Then
                    strFrage = "Wollen Sie die Faktura <" + strSaveVerzDateiDocxFuerPdf + "> nochmals neu erstellen?" + Chr(10) + "Alle bereits gemachten Anpassungen im Worddokument werden dabei überschrieben."
                    Antwort = MsgBox(strFrage, MsgBoxStyle.YesNo)

                    If Antwort = vbYes Then
                        ' Deleting and re-copying fails with an IOException while the file is open
                        ' in Word; that case is reported instead of rebuilt.
                        Try

                            IO.File.Delete(strSaveVerzDateiDocxFuerPdf)
                            System.IO.File.Copy(strVarPfad, strSaveVerzDateiDocxFuerPdf)
                            CopyDocxToDocx(strSaveVerzDateiDocx, strSaveVerzDateiDocxFuerPdf)

                        Catch exException4 As IO.IOException
                            MsgBox("Die Datei " + strSaveVerzDateiDocxFuerPdf + " ist geöffnet und kann nicht überschrieben werden!", MsgBoxStyle.Exclamation, "SIEMI")
                        End Try
                    End If
                Else
                    ' A new working copy starts from the template, and then the invoice content is
                    ' transferred into it with CopyDocxToDocx.
                    System.IO.File.Copy(strVarPfad, strSaveVerzDateiDocxFuerPdf)
                    'Neues eigenes CopyDoc
                    CopyDocxToDocx(strSaveVerzDateiDocx, strSaveVerzDateiDocxFuerPdf)
                End If
                'Öffnen, bearbeiten
                System.Diagnostics.Process.Start(strSaveVerzDateiDocxFuerPdf)
            End If
        End If

    End Sub

End Class
