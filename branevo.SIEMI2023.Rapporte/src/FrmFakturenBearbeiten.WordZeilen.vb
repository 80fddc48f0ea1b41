' Writes one line of the form's Word output as a new paragraph at the end of the shared document
' body, using the Open XML SDK. The line is made of up to eight text columns, each placed in its
' own run and aligned by a tab stop built from that column's tab position and tab type. Short
' marker characters at the start of a column's text choose bold, underline or an alternative font
' and size, and are removed before the text is written. The shared fields _WordBody, _WordPara and
' _WordRun are used for the output, and intZNr counts each line written.
Imports DocumentFormat.OpenXml.Wordprocessing

Partial Public Class FrmFakturenBearbeiten
    Inherits Form

#Region " Methoden "

    ''' <summary>
    ''' Reads intAnz entries from arrText, arrTab and arrTabArt, so each array needs at least that
    ''' many elements; cases and run properties exist only for column indexes 0 to 7. Because arrays
    ''' are reference types, marker removal changes the caller's arrText in place. strTB controls
    ''' the paragraph border, and intSize is the font size in points. Always returns True.
    ''' </summary>
    Public Function ZeileSchreibenXML(ByVal intAnz As Integer,
                                      ByVal arrText() As String,
                                      ByVal intSize As Double,
                                      ByVal arrTab() As Integer,
                                      ByVal arrTabArt() As Integer,
                                      Optional ByVal intULang As Integer = 0,
                                      Optional ByVal bolFettUe As Boolean = False,
                                      Optional ByVal bolDezimal As Boolean = False,
                                      Optional ByVal bolItalic As Boolean = False,
                                      Optional ByVal strTB As String = "") As Boolean
        ' Zeile nach WORD XML schreiben
        Dim i As Integer
        ' Set by a "$" marker in any column; it then underlines the second-to-last column once the
        ' loop reaches it.
        Dim boLaTa As Boolean = False
        ' Same as boLaTa but for the "£" marker and a double underline; a single underline takes
        ' precedence when both markers are present.
        Dim boLDo As Boolean = False
        ' Set when any column starts with "@". It switches the font size to hSchriftF and the font
        ' to oSchriftF for every column on the line.
        Dim boOESup As Boolean = False
        ' Each column gets its own TabStop, RunProperties, FontSize and Italic object, because an
        ' Open XML element can have only one parent.
        Dim xlsTab1 As New TabStop()
        Dim xlsTab2 As New TabStop()
        Dim xlsTab3 As New TabStop()
        Dim xlsTab4 As New TabStop()
        Dim xlsTab5 As New TabStop()
        Dim xlsTab6 As New TabStop()
        Dim xlsTab7 As New TabStop()
        Dim xlsTab8 As New TabStop()
        ' Only xlsTabS1 is filled; every tab stop for the line goes into this single Tabs element.
        Dim xlsTabS1 As New Tabs()
        Dim xlsTabS2 As New Tabs()
        Dim xlsTabS3 As New Tabs()
        Dim xlsTabS4 As New Tabs()
        Dim xlsTabS5 As New Tabs()
        Dim xlsTabS6 As New Tabs()
        Dim xlsTabS7 As New Tabs()
        Dim xlsTabS8 As New Tabs()
        Dim paraP As ParagraphProperties = New ParagraphProperties()
        Dim runB1 As Bold = New Bold()
        Dim italic1 As Italic = New Italic()
        Dim italic2 As Italic = New Italic()
        Dim italic3 As Italic = New Italic()
        Dim italic4 As Italic = New Italic()
        Dim italic5 As Italic = New Italic()
        Dim italic6 As Italic = New Italic()
        Dim italic7 As Italic = New Italic()
        Dim italic8 As Italic = New Italic()
        Dim lineLa As Underline = New Underline()
        Dim lineLd As Underline = New Underline()
        Dim runP1 As RunProperties = New RunProperties()
        Dim runP2 As RunProperties = New RunProperties()
        Dim runP3 As RunProperties = New RunProperties()
        Dim runP4 As RunProperties = New RunProperties()
        Dim runP5 As RunProperties = New RunProperties()
        Dim runP6 As RunProperties = New RunProperties()
        Dim runP7 As RunProperties = New RunProperties()
        Dim runP8 As RunProperties = New RunProperties()
        Dim size1 As FontSize = New FontSize()
        Dim size2 As FontSize = New FontSize()
        Dim size3 As FontSize = New FontSize()
        Dim size4 As FontSize = New FontSize()
        Dim size5 As FontSize = New FontSize()
        Dim size6 As FontSize = New FontSize()
        Dim size7 As FontSize = New FontSize()
        Dim size8 As FontSize = New FontSize()
        Dim fontt As RunFonts = New RunFonts()

        '--> Neu 11.02.2023

        Dim paraBorders As New ParagraphBorders()
        Dim borderBN As New BottomBorder()
        Dim borderBO As New TopBorder()

        ' A blank strTB means no border. "t" gives a top rule, "b" a bottom rule, and any other
        ' non-empty value gives both.
        If strTB.Length > 0 Then
            borderBN.Val = BorderValues.Single
            borderBO.Val = BorderValues.Single

            If strTB = "t" Then
                paraBorders.Append(borderBO)
            ElseIf strTB = "b" Then
                paraBorders.Append(borderBN)
            Else
                paraBorders.Append(borderBO)
                paraBorders.Append(borderBN)
            End If

            ' Borders are appended to paraP before the Tabs element, which keeps pBdr ahead of
            ' tabs as the WordprocessingML schema orders paragraph properties.
            paraP.Append(paraBorders)
        End If

        '<--
        For i = 0 To intAnz - 1
            ' In VB, comparing with vbNullString treats Nothing and "" as equal, so this skips
            ' both null and empty entries.
            If arrText(i) <> vbNullString Then
                If arrText(i).Trim.Length > 0 Then
                    If arrText(i).IndexOf("@") > -1 Then
                        ' A marker counts only at position 0 or 1, so a marker can follow another
                        ' one, as in "%@", but an "@" later in the text is ordinary content.
                        If arrText(i).IndexOf("@") < 2 Then
                            boOESup = True
                        End If
                    End If
                End If
            End If
        Next
        ' The size override applies to the whole line, even when only one column carries the "@".
        If boOESup = True Then
            intSize = hSchriftF
        End If
        ' FontSize is measured in half-points, so a size of 10 becomes 20.
        size1.Val = intSize * 2
        size2.Val = intSize * 2
        size3.Val = intSize * 2
        size4.Val = intSize * 2
        size5.Val = intSize * 2
        size6.Val = intSize * 2
        size7.Val = intSize * 2
        size8.Val = intSize * 2
        runP1.Append(size1)
        runP2.Append(size2)
        runP3.Append(size3)
        runP4.Append(size4)
        runP5.Append(size5)
        runP6.Append(size6)
        runP7.Append(size7)
        runP8.Append(size8)
        ' The italic flag covers all columns of the line; it cannot be set for a single column.
        If bolItalic = True Then
            runP1.Append(italic1)
            runP2.Append(italic2)
            runP3.Append(italic3)
            runP4.Append(italic4)
            runP5.Append(italic5)
            runP6.Append(italic6)
            runP7.Append(italic7)
            runP8.Append(italic8)
        End If
        ' Only one of these two underline objects is ever attached, and only to a single column's
        ' run properties.
        lineLa.Val = UnderlineValues.Single
        lineLd.Val = UnderlineValues.Double

        ' Each column has its own run, so each column's run properties get the font.
        If boOESup = True Then
            fontt.Ascii = oSchriftF
            fontt.HighAnsi = oSchriftF
            runP1.Append(fontt)
        Else
            fontt.Ascii = oSchrift
            fontt.HighAnsi = oSchrift
            runP1.Append(fontt)
        End If
        ' The first column gets fontt itself, and every other column gets a deep copy, since fontt
        ' cannot be attached to a second parent.
        For Each runP As RunProperties In {runP2, runP3, runP4, runP5, runP6, runP7, runP8}
            runP.Append(fontt.CloneNode(True))
        Next

        ' A column whose arrTab value is 0 or negative gets no tab stop, and further down it also
        ' gets no tab character.
        For i = 0 To intAnz - 1
            If arrTab(i) > 0 Then
                Select Case i
                    Case 0
                        ' Tab positions are in twentieths of a point. Math.Ceiling rounds the
                        ' scaled value up, so a product of 396.2 puts the stop at 397.
                        xlsTab1.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        xlsTab1.Leader = TabStopLeaderCharValues.None
                        ' arrTabArt codes: 3 gives a decimal-aligned stop, 2 right-aligned, and
                        ' any other value left-aligned.
                        If arrTabArt(i) = 3 Then
                            xlsTab1.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab1.Val = TabStopValues.Right
                        Else
                            xlsTab1.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab1)
                        ' The Parent check attaches the shared Tabs element to the paragraph
                        ' properties only the first time a stop is added.
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)
                    Case 1
                        xlsTab2.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab2.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab2.Val = TabStopValues.Right
                        Else
                            xlsTab2.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab2)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)

                    Case 2
                        xlsTab3.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab3.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab3.Val = TabStopValues.Right
                        Else
                            xlsTab3.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab3)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)


                    Case 3
                        xlsTab4.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab4.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab4.Val = TabStopValues.Right
                        Else
                            xlsTab4.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab4)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)

                    Case 4
                        xlsTab5.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab5.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab5.Val = TabStopValues.Right
                        Else
                            xlsTab5.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab5)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)

                    Case 5
                        xlsTab6.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab6.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab6.Val = TabStopValues.Right
                        Else
                            xlsTab6.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab6)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)


                    Case 6
                        xlsTab7.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab7.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab7.Val = TabStopValues.Right
                        Else
                            xlsTab7.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab7)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)

                    Case 7
                        xlsTab8.Position = Math.Ceiling(arrTab(i) * kFakTab)
                        If arrTabArt(i) = 3 Then
                            xlsTab8.Val = TabStopValues.Decimal
                        ElseIf arrTabArt(i) = 2 Then
                            xlsTab8.Val = TabStopValues.Right
                        Else
                            xlsTab8.Val = TabStopValues.Left
                        End If
                        xlsTabS1.Append(xlsTab8)
                        If xlsTabS1.Parent Is Nothing Then paraP.Append(xlsTabS1)

                End Select

            End If
        Next

        ' The new paragraph is added at the end of the body and stays in _WordPara, so code after
        ' this call sees this line's paragraph.
        _WordPara = _WordBody.AppendChild(Of Paragraph)(New Paragraph())
        _WordPara.Append(paraP)
        ' This run holds column 0. Each later column gets a new run at the bottom of the loop, and
        ' _WordRun ends on the last column's run.
        _WordRun = _WordPara.AppendChild(New Run())

        ' Marker handling runs in a fixed order: "%", "$", "£", then "@". Only the first
        ' occurrence of each is removed. Example: "@%12,50" loses "%" at index 1 to give "@12,50",
        ' then loses "@" at index 0 to give "12,50".
        For i = 0 To intAnz - 1
            If arrText(i) <> vbNullString Then
                If arrText(i).Trim.Length > 0 Then
                    If arrText(i).IndexOf("%") > -1 Then
                        If arrText(i).IndexOf("%") < 2 Then
                            arrText(i) = arrText(i).Remove(arrText(i).IndexOf("%"), 1)
                            Select Case i
                                Case 0
                                    ' Column 0 uses the runB1 object created earlier; the other
                                    ' columns create a new Bold, since each run needs its own
                                    ' element.
                                    runP1.Append(runB1)
                                Case 1
                                    runP2.Append(New Bold())
                                Case 2
                                    runP3.Append(New Bold())
                                Case 3
                                    runP4.Append(New Bold())
                                Case 4
                                    runP5.Append(New Bold())
                                Case 5
                                    runP6.Append(New Bold())
                                Case 6
                                    runP7.Append(New Bold())
                                Case 7
                                    runP8.Append(New Bold())
                            End Select
                        End If
                    End If

                    If arrText(i).IndexOf("$") > -1 Then
                        If arrText(i).IndexOf("$") < 2 Then
                            arrText(i) = arrText(i).Remove(arrText(i).IndexOf("$"), 1)
                            ' When tLinieEinfach holds non-blank text, the "$" is still removed
                            ' but no underline is set.
                            If Not IsNothing(tLinieEinfach) Then
                                If tLinieEinfach.Trim.Length = 0 Then
                                    boLaTa = True
                                End If
                            Else
                                boLaTa = True
                            End If
                        End If
                    End If

                    ' Works like "$", with tLinieDoppelt and the double underline.
                    If arrText(i).IndexOf("£") > -1 Then
                        If arrText(i).IndexOf("£") < 2 Then
                            arrText(i) = arrText(i).Remove(arrText(i).IndexOf("£"), 1)
                            If Not IsNothing(tLinieDoppelt) Then
                                If tLinieDoppelt.Trim.Length = 0 Then
                                    boLDo = True
                                End If
                            Else
                                boLDo = True
                            End If
                        End If
                    End If

                    ' The "@" was already counted in the first loop; here it is only removed from
                    ' the text.
                    If arrText(i).IndexOf("@") > -1 Then
                        If arrText(i).IndexOf("@") < 2 Then
                            arrText(i) = arrText(i).Remove(arrText(i).IndexOf("@"), 1)
                        End If
                    End If

                End If
            End If

            ' The flags persist across loop passes, so a marker in any column up to intAnz - 2
            ' underlines column intAnz - 2. For example, with intAnz = 4, a "$" in column 0
            ' underlines column 2, while a "$" only in column 3 underlines nothing.
            If boLaTa = True Then
                If i = intAnz - 2 Then
                    Select Case i
                        Case 0
                            runP1.Append(lineLa)
                        Case 1
                            runP2.Append(lineLa)
                        Case 2
                            runP3.Append(lineLa)
                        Case 3
                            runP4.Append(lineLa)
                        Case 4
                            runP5.Append(lineLa)
                        Case 5
                            runP6.Append(lineLa)
                        Case 6
                            runP7.Append(lineLa)
                        Case 7
                            runP8.Append(lineLa)
                    End Select
                End If
            ElseIf boLDo = True Then
                If i = intAnz - 2 Then
                    Select Case i
                        Case 0
                            runP1.Append(lineLd)
                        Case 1
                            runP2.Append(lineLd)
                        Case 2
                            runP3.Append(lineLd)
                        Case 3
                            runP4.Append(lineLd)
                        Case 4
                            runP5.Append(lineLd)
                        Case 5
                            runP6.Append(lineLd)
                        Case 6
                            runP7.Append(lineLd)
                        Case 7
                            runP8.Append(lineLd)
                    End Select
                End If
            End If

            ' Column 0 reuses the run created before the loop; each later column appends a new run
            ' after the previous one.
            If i > 0 Then _WordRun = _WordPara.AppendChild(New Run())
            ' The tab character is added before the column's text, so the text starts at this
            ' column's tab stop.
            If arrTab(i) > 0 Then
                _WordRun.AppendChild(Of TabChar)(New TabChar())
            End If

            ' PrependChild puts the run properties ahead of the tab character already added,
            ' because rPr must be the first child of a run.
            Select Case i
                Case 0
                    _WordRun.PrependChild(runP1)
                Case 1
                    _WordRun.PrependChild(runP2)
                Case 2
                    _WordRun.PrependChild(runP3)
                Case 3
                    _WordRun.PrependChild(runP4)
                Case 4
                    _WordRun.PrependChild(runP5)
                Case 5
                    _WordRun.PrependChild(runP6)
                Case 6
                    _WordRun.PrependChild(runP7)
                Case 7
                    _WordRun.PrependChild(runP8)
            End Select

            ' Each column goes into its own run, in column order.
            Dim t As Text = New Text()
            ' Any markers have already been removed here, so only the visible text is written.
            t.Text = arrText(i)
            Dim t2 As Text = t
            _WordRun.AppendChild(Of Text)(t2)
        Next


        ' Counts the lines written; the counter grows by one on every call, even when intAnz is 0
        ' and the paragraph holds only an empty run.
        intZNr += 1
        ZeileSchreibenXML = True

    End Function

#End Region

End Class
