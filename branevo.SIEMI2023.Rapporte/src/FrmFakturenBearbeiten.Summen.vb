' Prepares invoice comments for report output, sums invoiced rows per service code from the
' database, and drives the invoice-selection and option controls of the form. KommentarInZeilen
' turns raw comment text into lines separated by "¦". Zeile1vonKommentar returns the first of
' those lines, and Zeile1ffvonKommentar writes each line as a row through ZeileSchreibenXML using
' the form-level arrString, arrTab and arrTabArt buffers. SummeLCode, SummeLCodeFW and
' SummeAnzahlCode query the invoices listed in strFakNr for one service code, optionally bounded
' by a VAT year from LesenJahrMWST1 or LesenJahrMWST2. The from/to selection handlers fill the
' project, shipping and address labels and the amount fields that later steps read.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns only the first wrapped line, or "" for an empty comment. For example, "Hallo" LF
    ''' "Welt" is short, so it comes back from KommentarInZeilen as "Hallo ¦ Welt", and the result
    ''' is "Hallo " with its trailing space.
    ''' </summary>
    Private Function Zeile1vonKommentar(ByVal strKom As String) As String
        Dim strZwKommentar As String
        Dim arrK As String()
        strZwKommentar = KommentarInZeilen(strKom)

        If strZwKommentar.Length > 0 Then
            ' On the unwrapped path the parts keep the spaces that surround each "¦". On the
            ' wrapped path they keep whatever spacing the wrapping produced.
            arrK = Split(strZwKommentar, "¦")
            Zeile1vonKommentar = arrK(0)
        Else
            Zeile1vonKommentar = ""
        End If

    End Function

    'Schreiben einer bestimmten oder aller Zeilen aus dem Kommentar mit angebenem Tabsetzen
    Private Sub Zeile1ffvonKommentar(ByVal strKom As String, ByVal LCode As Integer, ByVal intTabSetzen As Integer)
        Dim strZwKommentar As String
        Dim i As Integer
        Dim arrK As String()
        ' The font size is kept as text for ZeileSchreibenXML, so hSchrift must hold a whole
        ' number. With tKommentarK "2", "10" becomes "8". With "1", the size stays as it is and
        ' the lines are set in italics.
        Dim strFontSize As String = hSchrift
        Dim bolKturive As Boolean = False

        If tKommentarK = "1" Then
            bolKturive = True
        ElseIf tKommentarK = "2" Then
            strFontSize = CInt(strFontSize) - 2
        End If

        strZwKommentar = KommentarInZeilen(strKom) 'Zerlegen des Kom-Strings in einzelne Zeile an Zeilenumbruch ¦ bzw. nach Angabe des MaxWertes

        ' An empty comment writes nothing, and it also leaves the XML buffers uncleared.
        If strZwKommentar.Length <= 0 Then Exit Sub

        'Wenn zu dieser SD ein Kommentar vorhanden
        ClearArrayXML()

        ' Only a positive value overrides the first tab stop. Otherwise arrTab(0) stays as it is
        ' after ClearArrayXML.
        If intTabSetzen > 0 Then
            arrTab(0) = intTabSetzen
        End If

        arrK = Split(strZwKommentar, "¦") ' Alle Zeilen in Array schreiben
        ' For internal invoices with a code from 600000 to 699999, the first line is skipped and
        ' the rest are written without the tEinKommentar prefix, so a one-line comment prints
        ' nothing. All other cases write every line with the prefix.
        If bolRechnungIntern And (LCode >= 600000 And LCode < 700000) Then
            For i = 1 To arrK.Length - 1 'Immer die 2.Zeile des Kommentars in Spalte1 schreiben
                arrString(0) = arrK(i)

                ' Each comment line becomes its own row. Only arrString(0) is set, and the other
                ' entries keep what the clear left in them.
                ZeileSchreibenXML(1, arrString, strFontSize, arrTab, arrTabArt, 0, False, False, bolKturive, "")
            Next i
        Else
            For i = 0 To arrK.Length - 1
                arrString(0) = tEinKommentar & arrK(i)

                ZeileSchreibenXML(1, arrString, strFontSize, arrTab, arrTabArt, 0, False, False, bolKturive, "")
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Works in two passes. The first drops tabs and turns each LF into " ¦ ". The second, used
    ''' only when the trimmed text is longer than the width, re-splits on spaces and rebuilds lines
    ''' no longer than the width. An empty input returns "".
    ''' </summary>
    Private Function KommentarInZeilen(ByVal strKom As String) As String
        Dim strZwKom As String = "", strKom1 As String = ""
        Dim strKomZw As String = ""
        Dim i, intLength As Integer
        Dim arrWort As String()
        Dim strWortZw As String, strWortZw2 As String
        Dim AnzahlZeichenBemerkung As Integer

        AnzahlZeichenBemerkung = tAnzahlZeichenBemerkung
        ' The configured width is raised to at least 40 characters.
        If AnzahlZeichenBemerkung < 40 Then
            AnzahlZeichenBemerkung = 40
        End If

        intLength = strKom.Length  'nur bei Länge > 0 bearbeiten

        If intLength > 0 Then
            'Aussortieren der Tabs, UND Aussortieren mehrfache ZeilenUmbrüche und Ersetzen von Umbruch
            '  durch Trennzeichen "¦" (Chr(166))

            For i = 1 To intLength
                ' Only code 9 (tab) and code 10 (LF) are treated specially. A CR is copied like
                ' any other character.
                If Asc(Mid(strKom, i, 1)) = 9 Then
                Else
                    If Asc(Mid(strKom, i, 1)) = 10 Then
                        ' strKomZw toggles, so a second LF directly after a first adds nothing,
                        ' and a third adds a break again. Any character between them, such as the
                        ' CR of CRLF, resets the toggle, so CRLF CRLF yields two separators.
                        If strKomZw = "¦" Then
                            strKomZw = ""
                        Else
                            strKom1 = strKom1 & " ¦ "
                            strKomZw = "¦"
                        End If
                    Else
                        strKom1 = strKom1 & Mid(strKom, i, 1)
                        strKomZw = ""
                    End If ' Zeilenumbruch
                End If ' Tab
            Next i  'Gesamten Komentar durchgehen

            'Zerlegen der einzelnen Zeilen bis zur maximalen ZeichenZahl
            If strKom1.Trim.Length > AnzahlZeichenBemerkung Then
                ' The text is split on single spaces. Each " ¦ " becomes its own "¦" token, and
                ' double spaces produce empty tokens that later add extra spaces.
                arrWort = strKom1.Split(" ")
                intLength = arrWort.Length

                strWortZw = ""
                strWortZw2 = ""

                ' strWortZw is the candidate line including the current word, and strWortZw2 is
                ' the accepted line. Example with width 40 and five 10-character words: after the
                ' fourth word the candidate is 43 characters, so the accepted 32-character line is
                ' emitted with "¦". The result is a 32-character line followed by a 21-character
                ' line.
                For i = 0 To intLength - 1
                    If arrWort(i) = "¦" Then
                        ' An explicit break ends the accepted line even if it is empty. The word
                        ' that follows gets a leading space, because i > 0.
                        strZwKom = strZwKom & strWortZw2 & "¦"
                        strWortZw = ""
                        strWortZw2 = ""
                    Else
                        If i > 0 Then
                            strWortZw = strWortZw & " " & arrWort(i) 'Wort auf Zeichendifferenz prüfen
                        Else
                            strWortZw = strWortZw & arrWort(i)
                        End If
                        ' The length check counts the joining space. A single word longer than the
                        ' width is not cut; it ends up on a line of its own.
                        If strWortZw.Length > AnzahlZeichenBemerkung Then
                            strZwKom = strZwKom & strWortZw2 & "¦" 'WortString komplett, Zeilenumbruch
                            ' The overflowing word starts the next line without a leading space.
                            strWortZw = arrWort(i)
                            strWortZw2 = arrWort(i)
                        Else
                            If i > 0 Then
                                strWortZw2 = strWortZw2 & " " & arrWort(i) 'Wort als aktueller String schreiben
                            Else
                                strWortZw2 = strWortZw2 & arrWort(i)
                            End If
                        End If
                    End If ' Zeilenumbruch
                Next i

                ' The remainder is appended without a closing separator, so the last element after
                ' Split is the final line.
                strZwKom = strZwKom & strWortZw2
            Else
                ' Short text is returned with its " ¦ " separators unchanged, spaces included.
                strZwKom = strKom1
            End If
        End If

        Return strZwKom

    End Function

    ''' <summary>
    ''' Sums the invoiced amount for one service code over the invoice numbers in strFakNr, counting
    ''' only invoices of type '1' or '2'. The summed expression depends on the code range. Range
    ''' 100000–399999 and 900000–999999 includes AnsatzBetrag. Range 400000–699999 and 800000–899999
    ''' omits it. Range 700100–700299 uses only Anzahl times LeistungenFaktor. Ranges 700000–700099
    ''' and 700300–700499 use plain Anzahl.
    ''' </summary>
    Public Function SummeLCode(ByVal LCode As Integer, ByVal LSatz As Double, ByVal LInklExkl As String) As Double
        Dim strSql As String = ""
        Dim myConn As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader

        Dim lsa As Double = 0
        Dim MWSTJahr1 As Integer
        Dim MWSTAendernJahr As Integer
        Dim MWSTAendern As Boolean = False

        ' A positive year Y from LesenJahrMWST1 adds "year < Y+1", which keeps rows up to and
        ' including Y. Otherwise the year from LesenJahrMWST2 serves as a lower bound.
        MWSTJahr1 = LesenJahrMWST1(LCode, LSatz)
        If MWSTJahr1 > 0 Then
            MWSTAendernJahr = MWSTJahr1 + 1
            MWSTAendern = True
        Else
            MWSTAendernJahr = LesenJahrMWST2(LCode, LSatz)
        End If

        Select Case LCode
            Case 100000 To 399999, 900000 To 999999
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.AnsatzBetrag*mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) as RapSum "
            Case 400000 To 699999, 800000 To 899999
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) as RapSum "
            Case 700100 To 700299
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.LeistungenFaktor) as RapSum "
            Case 700000 To 700099, 700300 To 700499
                strSql = "SELECT sum(mRapporte.Anzahl) as RapSum "
        End Select

        strSql &= "FROM ((mRapporte INNER JOIN mRechnung ON mRapporte.FakturenNummer = mRechnung.FakturenNummer) "
        strSql &= "INNER JOIN mLeistungen ON mLeistungen.LeistungenID = mRapporte.LeistungenId) "
        ' strFakNr is inserted as written, so it must be a non-empty, comma-separated list of
        ' numbers for the IN clause to parse.
        strSql &= "Where mRapporte.FakturenNummer in (" & strFakNr & ") and mRechnung.FakturenArt in ('1', '2') "
        strSql &= "and mLeistungen.LeistungenCode = " & LCode

        ' A rate of 0 adds no year filter. The lower bound is used only when tEinMWSTSatz is not
        ' "1" and the rate is positive, so a negative rate with no MWST1 year is also unfiltered.
        If LSatz <> 0 Then
            If MWSTAendern Then
                strSql &= " and YEAR(mRapporte.RapporteDatum) < " & MWSTAendernJahr
            Else
                If tEinMWSTSatz <> "1" Then
                    If LSatz > 0 Then
                        strSql &= " and YEAR(mRapporte.RapporteDatum) >= " & MWSTAendernJahr
                    End If
                End If
            End If
        End If

        myConn = New SqlConnection()
        myCommand = New SqlCommand()

        'Verbindet zur Datenbank
        myConn.ConnectionString = myConnectionString
        myConn.Open()

        Try
            myCommand.Connection = myConn
            myCommand.CommandText = strSql
            myReader = myCommand.ExecuteReader()

            ' The aggregate returns one row. When no rows match, SUM yields NULL and the result
            ' stays 0.
            While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    lsa = CDbl(myReader("RapSum"))
                    If LInklExkl = "I" Then
                        ' For inclusive prices, the VAT share is removed after rounding it to
                        ' 0.05. Example: 100 at 8% gives 100/1.08*0.08 = 7.407, which times 20 is
                        ' 148.15, rounded to 148, divided by 20 is 7.40, so the net is 92.60.
                        ' Math.Round without a mode rounds exact midpoints to even.
                        lsa = lsa - (Math.Round((lsa / (1 + (LSatz / 100))) * (LSatz / 100) * 20) / 20)
                    End If

                    ' And binds tighter than Or here, so codes 700300–700499 and 800000–899999 are
                    ' negated. The negation happens after the VAT removal.
                    If LCode >= 700300 And LCode < 700500 Or LCode >= 800000 And LCode <= 899999 Then
                        lsa = lsa * (-1)
                    End If
                End If
            End While
            ' Only NotFiniteNumberException is caught. Any other error propagates after Finally
            ' has disposed the command and closed the connection.
            myReader.Close()
        Catch objX As System.NotFiniteNumberException
        Finally
            myCommand.Dispose()
            ' Closing in Finally releases the connection on both the normal and the exception
            ' path.
            myConn.Close()
        End Try

        Return lsa

    End Function

    ''' <summary>
    ''' Same filters, VAT handling and sign rules as SummeLCode, but every summed expression is also
    ''' multiplied by each row's WaehrungFaktor.
    ''' </summary>
    Public Function SummeLCodeFW(ByVal LCode As Integer, ByVal LSatz As Double, ByVal LInklExkl As String) As Double
        Dim strSql As String = ""
        Dim myConn As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader

        Dim lsa As Double = 0
        Dim MWSTJahr1 As Integer
        Dim MWSTAendernJahr As Integer
        Dim MWSTAendern As Boolean = False

        ' The year boundary is chosen exactly as in SummeLCode, so both sums cover the same rows
        ' for the same arguments.
        MWSTJahr1 = LesenJahrMWST1(LCode, LSatz)
        If MWSTJahr1 > 0 Then
            MWSTAendernJahr = MWSTJahr1 + 1
            MWSTAendern = True
        Else
            MWSTAendernJahr = LesenJahrMWST2(LCode, LSatz)
        End If

        Select Case LCode
            Case 100000 To 399999, 900000 To 999999
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.WaehrungFaktor*mRapporte.LeistungenFaktor*mRapporte.AnsatzBetrag*mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) as RapSum "
            Case 400000 To 699999, 800000 To 899999
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.WaehrungFaktor*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) as RapSum "
            Case 700100 To 700299
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.WaehrungFaktor*mRapporte.LeistungenFaktor) as RapSum "
            Case 700000 To 700099, 700300 To 700499
                strSql = "SELECT sum(mRapporte.Anzahl*mRapporte.WaehrungFaktor) as RapSum "
        End Select

        strSql &= "FROM ((mRapporte INNER JOIN mRechnung ON mRapporte.FakturenNummer = mRechnung.FakturenNummer) "
        strSql &= "INNER JOIN mLeistungen ON mLeistungen.LeistungenID = mRapporte.LeistungenId) "
        strSql &= "Where mRapporte.FakturenNummer in (" & strFakNr & ") and mRechnung.FakturenArt in ('1', '2') "
        strSql &= "and mLeistungen.LeistungenCode = " & LCode

        If LSatz <> 0 Then
            If MWSTAendern Then
                strSql &= " and YEAR(mRapporte.RapporteDatum) < " & MWSTAendernJahr
            Else
                If tEinMWSTSatz <> "1" Then
                    If LSatz > 0 Then
                        strSql &= " and YEAR(mRapporte.RapporteDatum) >= " & MWSTAendernJahr
                    End If
                End If
            End If
        End If

        myConn = New SqlConnection()
        myCommand = New SqlCommand()

        'Verbindet zur Datenbank
        myConn.ConnectionString = myConnectionString
        myConn.Open()

        Try
            myCommand.Connection = myConn
            myCommand.CommandText = strSql
            myReader = myCommand.ExecuteReader()

            While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    lsa = CDbl(myReader("RapSum"))
                    If LInklExkl = "I" Then
                        lsa = lsa - (Math.Round((lsa / (1 + (LSatz / 100))) * (LSatz / 100) * 20) / 20)
                    End If

                    If LCode >= 700300 And LCode < 700500 Or LCode >= 800000 And LCode <= 899999 Then
                        lsa = lsa * (-1)
                    End If
                End If
            End While
            myReader.Close()
        Catch objX As System.NotFiniteNumberException
        Finally
            myCommand.Dispose()
            myConn.Close()
        End Try

        Return lsa

    End Function

    ''' <summary>
    ''' Sums plain Anzahl for the code under the same invoice, type and year filters as SummeLCode.
    ''' No range-dependent expression, VAT removal or sign change is applied.
    ''' </summary>
    Public Function SummeAnzahlCode(ByVal LCode As Integer, ByVal LSatz As Double) As Double
        Dim strSql As String
        Dim myConn As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader

        Dim lsa As Double = 0
        Dim MWSTJahr1 As Integer
        Dim MWSTAendernJahr As Integer
        Dim MWSTAendern As Boolean = False

        ' LSatz is used only to select the year boundary here, never for any calculation on the
        ' quantity.
        MWSTJahr1 = LesenJahrMWST1(LCode, LSatz)
        If MWSTJahr1 > 0 Then
            MWSTAendernJahr = MWSTJahr1 + 1
            MWSTAendern = True
        Else
            MWSTAendernJahr = LesenJahrMWST2(LCode, LSatz)
        End If

        strSql = "SELECT sum(mRapporte.Anzahl) as RapSum "    'Anzahl
        strSql &= "FROM ((mRapporte INNER JOIN mRechnung ON mRapporte.FakturenNummer = mRechnung.FakturenNummer) "
        strSql &= "INNER JOIN mLeistungen ON mLeistungen.LeistungenID = mRapporte.LeistungenId) "
        strSql &= "Where mRapporte.FakturenNummer in (" & strFakNr & ") and mRechnung.FakturenArt in ('1', '2') "
        strSql &= "and mLeistungen.LeistungenCode = " & LCode

        If LSatz <> 0 Then
            If MWSTAendern Then
                strSql &= " and YEAR(mRapporte.RapporteDatum) < " & MWSTAendernJahr
            Else
                If tEinMWSTSatz <> "1" Then
                    If LSatz > 0 Then
                        strSql &= " and YEAR(mRapporte.RapporteDatum) >= " & MWSTAendernJahr
                    End If
                End If
            End If
        End If

        myConn = New SqlConnection()
        myCommand = New SqlCommand()

        'Verbindet zur Datenbank
        myConn.ConnectionString = myConnectionString
        myConn.Open()

        Try
            myCommand.Connection = myConn
            myCommand.CommandText = strSql
            myReader = myCommand.ExecuteReader()

            While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    lsa = CDbl(myReader("RapSum"))
                End If
            End While
            myReader.Close()
        Catch objX As DataException
        Finally
            myCommand.Dispose()
            myConn.Close()
        End Try

        SummeAnzahlCode = lsa

    End Function

    ''' <summary>
    ''' Looks up the chosen template first under gstrHauptPfad\Vorlagen and then under
    ''' gPfadAnwendung\Vorlagen. INIFilePath is left pointing at the last path tried, even when
    ''' neither file exists.
    ''' </summary>
    Private Sub BtnVorlageBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVorlageBearbeiten.Click
        If UneVorlage.Text.Trim.Length < 1 Then
            MsgBox("Bitte Vorlage wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung")
            Exit Sub
        End If

        INIFilePath = gstrHauptPfad & "Vorlagen\" & UneVorlage.Text.Trim
        If IO.File.Exists(INIFilePath) = False Then
            INIFilePath = gPfadAnwendung & "Vorlagen\" & UneVorlage.Text.Trim
        End If

        If IO.File.Exists(INIFilePath) = False Then
            MsgBox("Vorlage " & INIFilePath & " nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung")
            Exit Sub
        End If

        ' Process.Start opens the file with whatever program the system associates with its
        ' extension.
        System.Diagnostics.Process.Start(INIFilePath)

    End Sub

    ''' <summary>
    ''' Sets the invoice totals, tax parts, counters and flags listed here back to zero or False.
    ''' Any total added later should be reset here as well.
    ''' </summary>
    Private Sub FncVariablenNull()
        dblBetrag = 0
        SpeZeilen = 0
        AkontoZeilen = 0
        RabSkoZeilen = 0
        bolAusland = False
        FakZwischentotale = False
        bolAkontoRechnung = False
        TaxPer2_4 = 0
        TaxPer3_5 = 0
        TaxPer2_4X = 0
        TaxPer3_5X = 0

        tverrL10 = 0
        tverrL11 = 0
        tverrL12 = 0
        tverrL13 = 0
        tverrL20 = 0
        tverrL21 = 0
        tverrL22 = 0
        tverrL23 = 0
        tverrL30 = 0
        tverrL31 = 0
        tverrL32 = 0
        tverrL33 = 0
        tverrL40 = 0
        tverrL41 = 0
        tverrL42 = 0
        tverrL43 = 0
        tverrL50 = 0
        tverrL51 = 0
        tverrL52 = 0
        tverrL53 = 0
        tverrL60 = 0
        tverrL61 = 0
        tverrL62 = 0
        tverrL63 = 0
        tverrL70 = 0
        tverrL71 = 0
        tverrL72 = 0
        tverrL73 = 0
        tverrL80 = 0
        tverrL81 = 0
        tverrL82 = 0
        tverrL83 = 0
        tverrL90 = 0
        tverrL91 = 0
        tverrL92 = 0
        tverrL93 = 0
        tverrL100 = 0
        tverrL101 = 0
        tverrL102 = 0
        tverrL103 = 0
        tverrL110 = 0
        tverrL111 = 0
        tverrL112 = 0
        tverrL113 = 0
        tverrL120 = 0
        tverrL121 = 0
        tverrL122 = 0
        tverrL123 = 0

        tverrL0 = 0
        tverrL1 = 0
        tverrL2 = 0
        tverrL3 = 0
        tverrL1Z = 0

        tbar0 = 0
        tbar1 = 0
        tbar2 = 0
        tbar3 = 0
        takonto0 = 0
        takonto1 = 0
        takonto2 = 0
        takonto3 = 0

        tRabSak0 = 0
        tRabSak1 = 0
        tRabSak2 = 0
        tRabSak3 = 0

        tzTotal1 = 0
        tzTotal2 = 0
        tzTotal3 = 0

        tMWST1 = 0
        tMWST2 = 0
        tMWST1On = 0
        tMWST2On = 0
        tTotalinkl = 0
        tTotaloMWST = 0
    End Sub

    ''' <summary>
    ''' Reacts only while the combo box has focus, so selections set by code do not re-trigger the
    ''' amount and address lookups.
    ''' </summary>
    Private Sub CmbVonFakNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneVonFakNr.SelectionChanged
        Dim strWaehrung As String = gLeitWaehrung
        If UneVonFakNr.Focused Then
            ' Index 0 is not kept while more than one item exists; the selection moves to index 1.
            If UneVonFakNr.SelectedIndex <= 0 And UneVonFakNr.Items.Count > 1 Then
                UneVonFakNr.SelectedIndex = 1
            End If
            VonProjektAnzeigen()
            ' The to-invoice selection follows the from-invoice, which also raises UneBisFakNr's
            ' handler and refreshes its project label.
            UneBisFakNr.SelectedIndex = UneVonFakNr.SelectedIndex

            ' Non-numeric text resets the invoice number and both amounts to 0, so the split below
            ' runs on 0.
            If IsNumeric(UneVonFakNr.Text) Then
                intVonFakNr = UneVonFakNr.Text
                dblBetragEZ = FakturenBetragLesen(intVonFakNr)
                dblBetragEZFW = FakturenBetragFWLesen(intVonFakNr)
            Else
                intVonFakNr = 0
                dblBetragEZ = 0
                dblBetragEZFW = 0
            End If

            ' A non-zero foreign-currency amount marks a foreign-currency invoice. The split and
            ' the currency labels then use that amount and the invoice's own currency instead of
            ' gLeitWaehrung.
            If Math.Abs(dblBetragEZFW) > 0 Then         ' eine Fremdwährungs-Rechnung
                BerechnenAufteilungEZ(dblBetragEZFW)
                strWaehrung = WaehrungFakturaLesen(UneVonFakNr.Text)
            Else
                BerechnenAufteilungEZ(dblBetragEZ)
                strWaehrung = gLeitWaehrung
            End If

            LblEZaCHF.Text = "à " & strWaehrung
            LbEZ99.Text = "letzter Betrag " & strWaehrung

            AnzeigeAnhang(intVonFakNr)

            ' A positive address id stored with the invoice is shown. Otherwise the label reads
            ' "offen".
            intAdressenIdDB = LesenFakturenAdressenIdDB(intVonFakNr)
            If intAdressenIdDB > 0 Then
                LblAdresseAktuell.Text = AdressenLesen(intAdressenIdDB, False, False, True, True)
            Else
                LblAdresseAktuell.Text = "offen"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the project, project comment and shipping labels for the from-invoice and refreshes
    ''' the billing address. bolReAdrSelChange is held False around each ReAdresseAktualisieren call
    ''' and set True afterwards.
    ''' </summary>
    Private Sub VonProjektAnzeigen()
        Dim strSql As String
        Dim myCommand, myCommand1 As SqlCommand
        Dim myConn As SqlConnection
        Dim myReader As SqlDataReader
        Dim strProjekt As String
        Dim FakturenNummer As Integer
        Dim blv As Integer
        Dim blvText As String

        If UneVonFakNr.Text.Trim.Length = 0 Then
            UneVonFakNr.Text = ""
            FakturenNummer = 0
            LblProjekt.Text = ""
            LblProjektKomm.Text = ""
            LblVersandart.Text = ""
        Else
            ' The trimmed text is converted to Integer here, outside any Try block, so text that
            ' is not numeric raises a cast error.
            FakturenNummer = UneVonFakNr.Text.Trim
            LblProjekt.Text = ""
            LblProjektKomm.Text = ""
            LblVersandart.Text = ""
        End If

        bolReAdrSelChange = False
        ReAdresseAktualisieren(FakturenNummer)
        bolReAdrSelChange = True

        myConn = New SqlConnection()
        myCommand = New SqlCommand()
        myCommand1 = New SqlCommand()

        strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode , mProjekte.Versandart "
        strSql &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSql &= " mProjekte.FirmaId=@FirmaId "
        strSql &= " AND mRechnung.FakturenNummer = @FakturenNummer "

        'Verbindet zur Datenbank
        myConn.ConnectionString = myConnectionString
        myConn.Open()

        Try
            myCommand.Connection = myConn
            myCommand.CommandText = strSql
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = FakturenNummer

            myReader = myCommand.ExecuteReader()
            ' If several rows come back, the last row's labels and shipping value win. With no
            ' rows, blv keeps its default of 0.
            While myReader.Read

                If Not myReader.IsDBNull(2) Then
                    strProjekt = myReader.GetString(2)
                    LblProjekt.Text = strProjekt
                    LblProjektKomm.Text = LesenKommentarZuFakNr(myReader.GetValue(0))
                End If
                If Not myReader.IsDBNull(3) Then

                    blv = myReader.GetValue(3)
                Else
                    blv = 0
                End If
            End While

            myReader.Close()

        Catch objErr As DataException
            MsgBox(objErr.Message)

        Finally
            myConn.Close()
        End Try

        ' If no project code was found, the invoice text is cleared, which also sends the numeric
        ' check below to gFakturenNummer.
        If LblProjekt.Text.Trim.Length = 0 Then
            UneVonFakNr.Text = ""
        End If

        ' Only a shipping value of 1 counts as e-mail and enables BtnEmail. NULL, 0 and every
        ' other value mean post.
        If blv = 1 Then
            blvText = "E-Mail"
            BtnEmail.Enabled = True
        Else
            blvText = "Post"
            BtnEmail.Enabled = False
        End If

        LblVersandart.Text = blvText

        ' Non-numeric text falls back to gFakturenNummer before intVonFakNr is set. An empty item
        ' list gives 0.
        If UneVonFakNr.Items.Count > 0 Then
            Try
                If Not IsNumeric(UneVonFakNr.Text) Then
                    UneVonFakNr.Text = gFakturenNummer
                End If

                intVonFakNr = UneVonFakNr.Text
            Catch objErr As DataException
                'muss mit Empty gesetzt werden
                intVonFakNr = 0
            End Try
        Else
            intVonFakNr = 0
        End If

        ' The address is refreshed a second time because intVonFakNr can differ from the number
        ' used above after the fallback.
        bolReAdrSelChange = False
        ReAdresseAktualisieren(intVonFakNr)
        bolReAdrSelChange = True

    End Sub

    Private Sub UneBisFakNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneBisFakNr.SelectionChanged
        BisProjektAnzeigen()

    End Sub

    ''' <summary>
    ''' Unlike the from-side, an empty selection is detected by SelectedIndex &lt;= 0, so index 0 is
    ''' always treated as no invoice.
    ''' </summary>
    Private Sub BisProjektAnzeigen()
        Dim strSql As String
        Dim myCommand, myCommand1 As SqlCommand
        Dim myConn As SqlConnection
        Dim myReader As SqlDataReader
        Dim strProjekt As String
        Dim FakturenNummer As Integer

        If UneBisFakNr.SelectedIndex <= 0 Then
            UneBisFakNr.Text = ""
            FakturenNummer = 0
            LblProjekt2.Text = ""
            LblProjekt2Komm.Text = ""
        Else
            FakturenNummer = UneBisFakNr.Text.Trim
            LblProjekt2.Text = ""
            LblProjekt2Komm.Text = ""
        End If

        myConn = New SqlConnection()
        myCommand = New SqlCommand()
        myCommand1 = New SqlCommand()

        strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
        strSql &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSql &= " mProjekte.FirmaId=@FirmaId "
        strSql &= " AND mRechnung.FakturenNummer = @FakturenNummer "

        'Verbindet zur Datenbank
        myConn.ConnectionString = myConnectionString
        myConn.Open()

        Try
            myCommand.Connection = myConn
            myCommand.CommandText = strSql
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = FakturenNummer

            myReader = myCommand.ExecuteReader()
            While myReader.Read

                If Not myReader.IsDBNull(2) Then
                    strProjekt = myReader.GetString(2)
                    LblProjekt2.Text = strProjekt
                    LblProjekt2Komm.Text = LesenKommentarZuFakNr(myReader.GetValue(0))
                    ' Stops at the first row that has a project code, so later rows cannot
                    ' overwrite the labels.
                    Exit While
                End If

            End While

            myReader.Close()

        Catch objErr As DataException
            MsgBox(objErr.Message)

        Finally
            myConn.Close()
        End Try

        ' Without a project, the to-invoice text is cleared.
        If LblProjekt2.Text.Trim.Length = 0 Then
            UneBisFakNr.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Passes the invoice number to the detail form through gUeFakpNr, and its origin through
    ''' gWoher, before the form opens. A non-numeric value falls back to LetzteRechnungsNummer.
    ''' </summary>
    Private Sub BtnDrucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDetail.Click
        Cursor.Current = Cursors.AppStarting
        gWoher = Me.Name
        If IsNumeric(UneVonFakNr.Value) Then
            gUeFakpNr = UneVonFakNr.Value
        Else
            gUeFakpNr = LetzteRechnungsNummer()
        End If

        Dim child = New Auswertungen.FrmAusFakDetZuFak()
        child.MdiParent = Me.MdiParent
        child.Show()
    End Sub

    ''' <summary>
    ''' Uses the address id stored with the invoice when it is positive. Otherwise it looks up the
    ''' address code by invoice number with "R". A non-numeric value opens nothing and shows no
    ''' message.
    ''' </summary>
    Private Sub BtnAdresse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdresse.Click
        If UneVonFakNr.Text.Trim.Length > 0 Then
            Cursor.Current = Cursors.AppStarting
            gWoher = Me.Name

            If IsNumeric(UneVonFakNr.Value) Then
                intFakNr = UneVonFakNr.Value
                intAdressenIdDB = Common.ModuleTools.LesenFakturenAdressenIdDB(intFakNr)
                If intAdressenIdDB > 0 Then
                    gUeSuchschluessel = AdressenCodeLesen(intAdressenIdDB)
                Else
                    gUeSuchschluessel = AdressenLesenZuFakNr(CInt(UneVonFakNr.Text), "R")
                End If

                Dim child = New Stammdaten.FrmAdressen()
                child.MdiParent = Me.MdiParent
                child.Show()
            End If

        Else
            MsgBox("Bitte zuerst eine Faktura wählen!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI")
        End If

    End Sub

    ''' <summary>
    ''' The four option boxes keep CbOhneLst exclusive. Checking it clears the other three, and
    ''' checking any of those clears it.
    ''' </summary>
    Private Sub CbMitKommentar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbMitKommentar.CheckedChanged
        If CbMitKommentar.Checked Then
            CbOhneLst.Checked = False
        End If
    End Sub

    Private Sub CbOhneLst_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbOhneLst.CheckedChanged
        ' Unchecking a box raises its handler, but each handler only acts on Checked = True, so
        ' these assignments do not cascade.
        If CbOhneLst.Checked Then
            CbMitKommentar.Checked = False
            CbMitNichtVerrLst.Checked = False
            CbMitLstProTag.Checked = False
        End If
    End Sub

    Private Sub CbMitNichtVerrLst_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMitNichtVerrLst.CheckedChanged
        If CbMitNichtVerrLst.Checked Then
            CbOhneLst.Checked = False
        End If
    End Sub

    Private Sub CbMitLstProTag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMitLstProTag.CheckedChanged
        If CbMitLstProTag.Checked Then
            CbOhneLst.Checked = False
        End If
    End Sub

End Class
