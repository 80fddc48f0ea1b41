' Computes the amounts of the billing rows in the first table of a DataSet that match a filter,
' and builds the invoice lines for those rows in the same pass. Each row's amount comes from
' quantity, factor, currency factor, rate, per-unit count and discount, chosen by the range of its
' LeistungenCode. The VAT share is then split out into form-level tax accumulators, and the net or
' gross value is added to the two ByRef totals. Text and number columns for each row go into the
' shared buffers arrString, arrTab and arrTabArt, with iAnzTab as the fill index, and are written
' through ZeileSchreibenXML, ZeileSchreibenXMLleer and InsertCurrBetrag. Form checkboxes and flags
' decide whether each row prints its own amount or whether only the first row of a run with the
' same code and rate prints a group sum, so rows are expected in that order.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Form
Imports DocumentFormat.OpenXml.Drawing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten


Partial Public Class FrmFakturenBearbeiten
    Inherits Form

#Region "Billing (Fakturentool)"

    ''' <summary>
    ''' Resets dblTotal and dblTotalX, then adds each qualifying row's amount to them; dblTotalX
    ''' only gets rows for which LesenJahrMWST1 did not return a positive value. With DoAuslandCal
    ''' set, the VAT split and the tax accumulators are skipped and only dblTotal grows. SubGroup
    ''' prints a heading line first, and bolDetailWord shifts the text columns one tab stop right to
    ''' make room for the Kurzzeichen column. The only return value is True, so callers get their
    ''' results from the ByRef totals and the form fields changed here.
    ''' </summary>
    Private Function BillingCalculations(ds As DataSet, strfilter As String, ByRef dblTotal As Double, ByRef dblTotalX As Double, Optional ByVal DoAuslandCal As Boolean = False, Optional ByVal SubGroup As String = Nothing, Optional ByVal bolDetailWord As Boolean = False) As Boolean

        ' Falls back to 1 when the column is null, so a missing factor leaves the quantity
        ' unscaled instead of zeroing the amount.
        Dim LeistungenFaktor As Double

        Dim LeistungenCode As Integer
        Dim LeistungenBezeichnung As String
        Dim Satz As Double
        ' Only assigned while CbMitLstProTag is checked; otherwise it keeps its initial False or
        ' the value from an earlier row, and it still steers the table-versus-heading branch
        ' below.
        Dim bolInklToal As Boolean
        Dim AnzahlProT As Double
        Dim Anzahl As Double
        Dim AnsatzBetrag As Double
        Dim Rabatt As Double
        Dim strMWSTProzente As String
        ' Filled from the WaehrungFaktor column and used as a currency multiplier on the amount,
        ' not as a tax rate; the tax rate is Satz.
        Dim SteuerSatz As Double

        ' Stays unchanged when a row's InklExkl column is null, so such a row is handled with the
        ' previous row's inclusive/exclusive mode.
        Dim strInklExkl As String = ""
        ' strLeist and dblSatzLast hold the description and rate of the last row that reached the
        ' heading logic; a new heading line is only built when either one differs.
        Dim strLeist As String = ""
        Dim strLeistLastDay As String = ""
        Dim dblSatzLast As Double = 0
        ' laufCode and saveSatz hold the code and rate of the last group whose amount was handled;
        ' every "laufCode <> LeistungenCode Or saveSatz <> Satz" test below means "first row of a
        ' new group".
        Dim laufCode As Integer = 0
        Dim saveSatz As Double = 0
        ' The tax share of the current row, signed like the amount. It is reused after the tax
        ' block when a gross amount is rebuilt for printing.
        Dim dblAuslandTax As Double = 0
        ' Printed in front of rate and factor values in the detail columns, e.g. "à 150.00".
        Dim strFmSymbol As String = "à"

        Dim bolZuAbzug As Boolean
        Dim dv As DataView
        Dim bolWaehrung As Boolean

        ' Set once any row is handled with inclusive tax and not reset inside the loop, so it
        ' affects every later Akonto row in the same call.
        Dim bolAuslandTax As Boolean = False

        ' Both totals are reset here, so they hold only the rows of this filter; the form-level
        ' fields dblTotalStunden and dblTotalStundenBetrag are not reset here and keep growing
        ' across calls.
        dblTotal = 0
        dblTotalX = 0

        ' This is the table's shared DefaultView, so the RowFilter set next stays on that view
        ' after the method returns and affects any other code that reads it.
        dv = ds.Tables(0).DefaultView

        dv.RowFilter = strfilter


        ' With no matching rows nothing is written, both totals stay 0 and the method still
        ' returns True.
        If dv.Count > 0 Then
            Dim i As Integer
            Dim strDat As String
            ClearArrayXML()

            ' The subgroup heading needs three things: tFakZwischentotale is "1", a SubGroup is
            ' given, and CbOhneLst is unchecked. It is a blank line followed by the heading text
            ' alone in column 0.
            If tFakZwischentotale = "1" Then
                If Not SubGroup = Nothing AndAlso Not CbOhneLst.Checked Then
                    ZeileSchreibenXMLleer(1)
                    arrString(0) = SubGroup
                    ZeileSchreibenXML(1, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
                End If
            End If

            ' Each row is handled in filter order. Grouping only compares a row with the group
            ' handled just before it, so rows with the same code and rate must be adjacent to be
            ' summed once.
            For i = 0 To dv.Count - 1

                'Wenn CodeLeistung Nothing ist wird die Zeile nicht berücksichtigt d.h. Kein Fakturatext (Student, SFV...Kopie)
                If Not IsDBNull(dv(i).Row("LeistungenCode")) Then



                    ' Each row starts with an empty line buffer, and iAnzTab is the index of the
                    ' next free column in arrString, arrTab and arrTabArt.
                    ClearArrayXML()
                    iAnzTab = 0

                    ' Kept as text so it can be compared with strLeistLastDay; the date is printed
                    ' only when it differs from the last printed date.
                    strDat = dv(i).Row.Item("RapporteDatum")
                    ' Satz is a VAT percentage (it is divided by 100 below); a null becomes 0,
                    ' which means no tax is split out for the row.
                    If Not IsDBNull(dv(i).Row.Item("Satz")) Then
                        Satz = dv(i).Row.Item("Satz")
                    Else
                        Satz = 0
                    End If
                    If Not IsDBNull(dv(i).Row.Item("InklExkl")) Then
                        strInklExkl = UCase(dv(i).Row.Item("InklExkl"))
                    End If




                    ' The code range decides the formula, the tax handling and the print layout.
                    ' Per the code's own labels: 100000–399999 Honorar, 400000–699999 Spesen,
                    ' 700000–700199 Kürzen Belastung, 700200–700499 Kürzen Gutschrift,
                    ' 800000–899999 Akontozahlung, and 900000–999999 Honorar/NichtVerr.
                    LeistungenCode = dv(i).Row.Item("LeistungenCode")


                    ' bolZuAbzug covers 400000–599999, 700000–700499 and 800000–899999; these rows
                    ' reach the amount-output block further down even when tInklFr is not "1".
                    If (LeistungenCode >= 400000 And LeistungenCode <= 599999) _
                        Or (LeistungenCode >= 700000 And LeistungenCode < 700500) Or (LeistungenCode >= 800000 And LeistungenCode <= 899999) Then
                        bolZuAbzug = True
                    Else
                        bolZuAbzug = False
                    End If

                    ' A null quantity counts as 0 and a null per-unit count as 1, so a row without
                    ' quantity ends up with amount 0 rather than failing.
                    If Not IsDBNull(dv(i).Row.Item("Anzahl")) Then
                        Anzahl = dv(i).Row.Item("Anzahl")
                    Else
                        Anzahl = 0
                    End If
                    If Not IsDBNull(dv(i).Row.Item("AnsatzBetrag")) Then
                        AnsatzBetrag = dv(i).Row.Item("AnsatzBetrag")
                    Else
                        AnsatzBetrag = 0
                    End If
                    If Not IsDBNull(dv(i).Row.Item("LeistungenFaktor")) Then
                        LeistungenFaktor = dv(i).Row.Item("LeistungenFaktor")
                    Else
                        LeistungenFaktor = 1
                    End If
                    If Not IsDBNull(dv(i).Row.Item("ProAnzahl")) Then
                        AnzahlProT = dv(i).Row.Item("ProAnzahl")
                    Else
                        AnzahlProT = 1
                    End If
                    If Not IsDBNull(dv(i).Row.Item("Rabatt")) Then
                        Rabatt = dv(i).Row.Item("Rabatt")
                    Else
                        Rabatt = 0
                    End If
                    If Not IsDBNull(dv(i).Row.Item("WaehrungFaktor")) Then
                        SteuerSatz = dv(i).Row.Item("WaehrungFaktor")
                    Else
                        SteuerSatz = 0
                    End If


                    ' Kürzen rows take the quantity itself as the amount. Forcing the factor to 1
                    ' makes the multiply here and the divide in the Kürzen cases below cancel out.
                    If LeistungenCode >= 700000 And LeistungenCode < 700500 Then
                        LeistungenFaktor = 1
                    End If

                    ' The currency factor is applied only when its absolute value is neither 0 nor
                    ' 1. Example: Anzahl 2, LeistungenFaktor 1.5, WaehrungFaktor 1.1 gives 3.3
                    ' with bolWaehrung True. bolWaehrung later picks SummeLCodeFW instead of
                    ' SummeLCode for group sums.
                    If Math.Abs(SteuerSatz) > 0 And Not Math.Abs(SteuerSatz) = 1 Then
                        dblBetrag = Anzahl * LeistungenFaktor * SteuerSatz
                        bolWaehrung = True
                    Else
                        dblBetrag = Anzahl * LeistungenFaktor
                        bolWaehrung = False
                    End If

                    ' Worked Honorar example: Anzahl 4, factor 1, AnsatzBetrag 150, ProAnzahl 1,
                    ' Rabatt 10 gives 4 × 150 × 1 × 90 / 100 = 540. The 4 hours are also added to
                    ' dblTotalStunden.
                    Select Case LeistungenCode
                        Case 100000 To 399999
                            '(Honorar) Multiply by AnsatzBetrag
                            dblBetrag = dblBetrag * AnsatzBetrag * AnzahlProT * (100 - Rabatt) / 100
                            dblTotalStunden += Anzahl
                        ' Spesen ignore AnsatzBetrag. For example, Anzahl 3, factor 0.7, ProAnzahl
                        ' 1, Rabatt 0 gives 2.1.
                        Case 400000 To 699999
                            '(Spesen)
                            dblBetrag = dblBetrag * AnzahlProT * (100 - Rabatt) / 100
                        ' Belastung keeps the sign of the quantity and Gutschrift negates it. Both
                        ' are passed through ModuleTools.FncConvertToDec05 after the factor has
                        ' been divided back out.
                        Case 700000 To 700199
                            '(Kürzen) Belastung
                            dblBetrag = ModuleTools.FncConvertToDec05(dblBetrag / LeistungenFaktor)
                        Case 700200 To 700499
                            '(Kürzen) Gutschrift
                            dblBetrag = ModuleTools.FncConvertToDec05(-(dblBetrag / LeistungenFaktor))

                        ' An Akonto amount is positive only on an Akonto invoice
                        ' (bolAkontoRechnung). On any other invoice it is negated, so it is
                        ' deducted from the total.
                        Case 800000 To 899999
                            '(Akontozahlung)
                            If bolAkontoRechnung Then
                                dblBetrag = dblBetrag * AnzahlProT * (100 - Rabatt) / 100
                            Else
                                dblBetrag = -(dblBetrag * AnzahlProT * (100 - Rabatt) / 100)
                            End If
                        ' The Honorar formula applies to these codes only while CbMitNichtVerrLst
                        ' is checked; otherwise dblBetrag keeps the quantity × factor value from
                        ' above.
                        Case 900000 To 999999
                            If CbMitNichtVerrLst.Checked Then
                                '(Honorar/NichtVerr) Multiply by AnsatzBetrag
                                dblBetrag = dblBetrag * AnsatzBetrag * AnzahlProT * (100 - Rabatt) / 100
                                dblTotalStunden += Anzahl
                            End If
                    End Select

                    ' Sums every row's amount before the tax split, whatever its code. The Honorar
                    ' output below compares this running sum with the current amount to tell
                    ' whether earlier amounts were already printed.
                    dblTotalStundenBetrag += dblBetrag

                    ' Akonto rows are left out of the tax and the totals unless bolAkontoDrucken
                    ' or bolAkontoRechnung is set. Every other row passes this test.
                    If Not (LeistungenCode >= 800000 And LeistungenCode <= 899999 And Not bolAkontoDrucken And Not bolAkontoRechnung) Then 'bei Akonto Buchungen wird bolNFakturiert veraendert, sonst wieder aenderungen rueckgaenig machen 
                        If Not DoAuslandCal Then
                            ' Inclusive tax is taken out of the gross amount: gross 108 at Satz 8
                            ' gives tax 108 / 1.08 × 0.08 = 8 and net 100. For −108 the net is
                            ' −100 and the tax becomes −8, so tax and amount keep the same sign.
                            If Satz > 0 Then
                                If strInklExkl = "I" Then
                                    bolAuslandTax = True
                                    dblAuslandTax = Math.Abs(dblBetrag) / (1 + (Satz / 100)) * (Satz / 100)

                                    If dblBetrag < 0 Then
                                        dblBetrag = -(Math.Abs(dblBetrag) - dblAuslandTax)
                                    Else
                                        dblBetrag -= dblAuslandTax
                                    End If
                                    If dblBetrag < 0 Then
                                        'negative Taxen berechnenung  
                                        dblAuslandTax = -dblAuslandTax
                                    End If
                                ElseIf strInklExkl = "E" Then
                                    ' Exclusive tax is computed on top of the amount, which stays
                                    ' net: 100 at Satz 8 gives tax 8, and −100 gives −8.
                                    dblAuslandTax = Math.Abs(dblBetrag) * Satz / 100
                                    If dblBetrag < 0 Then
                                        'negative Taxen berechnenung  
                                        dblAuslandTax = -dblAuslandTax
                                    End If

                                End If
                            Else
                                dblAuslandTax = 0
                            End If
                            ' MWSTCode picks the accumulator: codes 2 and 4 go to tMWST1/tMWST1X,
                            ' codes 3 and 5 to tMWST2/tMWST2X, and any other code adds no tax.
                            ' LesenJahrMWST1 decides between the plain fields and the X fields.
                            ' The TaxPer fields keep the last rate seen for each group.
                            iCase = dv(i).Row.Item("MWSTCode")
                            'prüfen ob MWST1 oder MWST2 
                            Dim bolMWST1 As Boolean = False
                            If LesenJahrMWST1(LeistungenCode, Satz) > 0 Then
                                bolMWST1 = True
                            End If

                            Select Case iCase

                                Case 2 'von 4.2% auf 3.8%
                                    If bolMWST1 Then
                                        TaxPer2_4 = Satz / 100
                                        tMWST1 += dblAuslandTax

                                    Else
                                        TaxPer2_4X = Satz / 100
                                        tMWST1X += dblAuslandTax
                                    End If

                                ' Unlike case 2, this sets TaxPer2_4 whether or not bolMWST1 is
                                ' set. On a non-Akonto invoice an Akonto row subtracts its tax,
                                ' which reverses the sign of its contribution.
                                Case 4 'von 2.4% auf 2.5% 'ca.2007 nur Berechnung. Druck mit inklexkl. Text
                                    TaxPer2_4 = Satz / 100
                                    If bolMWST1 Then
                                        If LeistungenCode >= 800000 And LeistungenCode < 900000 And Not bolAkontoRechnung Then
                                            tMWST1 -= dblAuslandTax
                                        Else
                                            tMWST1 += dblAuslandTax
                                        End If
                                    Else
                                        If LeistungenCode >= 800000 And LeistungenCode < 900000 And Not bolAkontoRechnung Then
                                            tMWST1X -= dblAuslandTax
                                        Else
                                            tMWST1X += dblAuslandTax
                                        End If
                                    End If
                                Case 3 'von 7.6% auf 8% 'Total -1,00 im Beleg
                                    If bolMWST1 Then
                                        TaxPer3_5 = Satz / 100
                                        tMWST2 += dblAuslandTax
                                    Else
                                        TaxPer3_5X = Satz / 100
                                        tMWST2X += dblAuslandTax
                                    End If
                                Case 5 'von 7.6% auf 8%
                                    If bolMWST1 Then
                                        TaxPer3_5 = Satz / 100
                                        tMWST2 += dblAuslandTax
                                    Else
                                        TaxPer3_5X = Satz / 100
                                        tMWST2X += dblAuslandTax
                                    End If
                            End Select

                            ' In a closing Akonto invoice (bolAkontoSchluss), an Akonto deduction
                            ' subtracts its gross value. Net −100 with tax −8 becomes tax 8, and
                            ' the total changes by −100 − 8 = −108. All other rows add their net
                            ' amount.
                            If bolAkontoSchluss Then
                                If LeistungenCode >= 800000 And LeistungenCode <= 899999 And Not bolAkontoRechnung Then
                                    dblAuslandTax = Math.Abs(dblAuslandTax)
                                    dblTotal = dblTotal + dblBetrag - dblAuslandTax
                                    If Not bolMWST1 Then
                                        dblTotalX += dblBetrag - dblAuslandTax
                                    End If

                                Else
                                    ' dblTotal takes every row, while dblTotalX only takes rows
                                    ' whose code and rate are not reported by LesenJahrMWST1.
                                    dblTotal += dblBetrag
                                    If Not bolMWST1 Then
                                        dblTotalX += dblBetrag
                                    End If
                                End If
                            Else
                                dblTotal += dblBetrag
                                If Not bolMWST1 Then
                                    dblTotalX += dblBetrag
                                End If
                            End If
                        Else
                            ' With DoAuslandCal the amount goes into dblTotal unchanged; dblTotalX
                            ' and the tax fields are not touched.
                            dblTotal += dblBetrag

                        End If
                    End If

                    ' In per-day mode, bolInklToal chooses between the table layout (date,
                    ' description and amount per row) and the heading layout. The selected code
                    ' set grows with the checkboxes: CbHonorarSpesen adds 400000–599999 and parts
                    ' of 700000–700299, CbZuAb adds 700100–700299 (with CbHonorarSpesen unchecked)
                    ' or 700000–700299 (with it checked), and CbMitNichtVerrLst adds the 900000
                    ' range.
                    If CbMitLstProTag.Checked Then
                        'Auf Betrag Total den MWST Aufbuchen
                        'Honorare mit und ohne geprüfte Stunden und Spesen mit einzeiligem Eintrag ohne Abbildung der Spesen (in Ausnahme mit Abbildung).
                        'Checken ob die Spesen aufaddiert werden! (Telefon und MWST) 

                        If Not CbHonorarSpesen.Checked Then
                            If CbMitNichtVerrLst.Checked Then
                                If CbZuAb.Checked Then
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 399999) Or (LeistungenCode >= 600000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700100 And LeistungenCode < 700300) Or (LeistungenCode >= 900000))
                                Else
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 399999) Or (LeistungenCode >= 600000 And LeistungenCode <= 699999) Or (LeistungenCode >= 900000))
                                End If
                            Else
                                If CbZuAb.Checked Then
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 399999) Or ((LeistungenCode >= 600000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700100 And LeistungenCode < 700300)))
                                Else
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 399999) Or (LeistungenCode >= 600000 And LeistungenCode <= 699999))


                                End If
                            End If
                        Else 'honorar mit Spesen
                            If CbMitNichtVerrLst.Checked Then
                                If CbZuAb.Checked Then
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700000 And LeistungenCode < 700300) Or (LeistungenCode > 900000))
                                Else
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700000 And LeistungenCode <= 700099) Or (LeistungenCode > 900000))
                                End If
                            Else
                                If CbZuAb.Checked Then
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700000 And LeistungenCode < 700300))
                                Else
                                    bolInklToal = ((LeistungenCode >= 100000 And LeistungenCode <= 699999) Or (LeistungenCode >= 700000 And LeistungenCode < 700100))

                                End If

                            End If
                        End If

                        ' For table rows with inclusive tax, the tax rounded to two decimals
                        ' through the "n" format is added back, so the printed amount is gross
                        ' again. For example, net 100 with tax 7.996 becomes 100 + 8.00 = 108.00,
                        ' and a negative net keeps its sign. Exclusive rows print the net amount.
                        If Not DoAuslandCal Then
                            If bolInklToal Then
                                If dblAuslandTax <> 0 Then
                                    If strInklExkl = "I" Then
                                        If dblBetrag < 0 Then
                                            dblBetrag = -(Math.Abs(dblBetrag) + CDbl(dblAuslandTax.ToString("n")))
                                        Else
                                            dblBetrag += CDbl(dblAuslandTax.ToString("n"))
                                        End If

                                    ElseIf strInklExkl = "E" Then
                                        dblBetrag = dblBetrag
                                    End If
                                End If
                            End If

                        End If
                    End If

                    'Wahl der Sprache für den Drucktext

                    Select Case strSprache
                        ' The description column is picked by strSprache. "romanisch" uses the
                        ' German text, and a null translation or an unknown language falls back to
                        ' Bezeichnung.
                        Case "deutsch"
                            If Not IsDBNull(dv(i).Row.Item("Deutsch")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Deutsch")
                            Else
                                LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                            End If
                        Case "französisch"
                            If Not IsDBNull(dv(i).Row.Item("Franzoesisch")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Franzoesisch")
                            Else
                                LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                            End If
                        Case "italienisch"
                            If Not IsDBNull(dv(i).Row.Item("Italienisch")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Italienisch")
                            Else
                                LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                            End If
                        Case "englisch"
                            If Not IsDBNull(dv(i).Row.Item("Englisch")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Englisch")
                            Else
                                LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                            End If
                        Case "romanisch"
                            If Not IsDBNull(dv(i).Row.Item("Deutsch")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Deutsch")
                            Else
                                LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                            End If
                        Case Else
                            LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                    End Select

                    'Wenn die Übersetzung in der Tabelle nicht vorhanden ist --> dann die Bezeichner-Deutsch
                    If LeistungenBezeichnung.Trim.Length = 0 Then
                        ' A translation that is present but blank is also replaced by Bezeichnung,
                        ' so only a blank Bezeichnung leaves the description empty.
                        LeistungenBezeichnung = dv(i).Row.Item("Bezeichnung")
                        '20.06.2017
                    End If

                    'Not Porto and Austlagen
                    If LeistungenCode < 700100 Or LeistungenCode > 700299 Or CbZuAb.Checked Then
                        'Ganze Tabelle weglassen wenn gewünscht
                        If bolInklToal Then 'Stunden
                            ' Rows 700100–700299 only get text columns when CbZuAb is checked.
                            ' Inside the table layout, Spesen are hidden while CbHonorarSpesen is
                            ' checked, and 700300–700499 rows are never given text here; their
                            ' amount is still handled further down.
                            If CbHonorarSpesen.Checked = True And ((LeistungenCode >= 400000 And LeistungenCode <= 599999) Or _
                               (LeistungenCode >= 700000 And LeistungenCode < 700100)) Then
                                ' Nix machen, damit Spesen nicht ausgegeben werden.
                            ElseIf LeistungenCode >= 700300 And LeistungenCode < 700500 Then 'AnzZvRabatt ausblenden
                                'nix machen, damit es nicht ausgegeben wird. 
                            Else 'falls nicht Honorar mit Spesen 
                                'Setzt den Text für die bemerkung in die erste spalte. Weil die Bemerkung in einer Spalte vor den Detail Daten beginnen. 
                                'Ist das Erstdatum einer Leistung die Vergangene Datum im String strLeistLastDay speichern um zu sehen ob der Text beschriftet werden muss oder ob es überlagert wird. 
                                If Not IsDBNull(dv(i).Row.Item("RapporteDatum")) Then
                                    ' Column 0 gets a marker on internal invoices ("1" for
                                    ' 600000–699999, "./." for Akonto). Otherwise it gets the
                                    ' date, or two spaces when the date repeats. The spaces keep
                                    ' arrString(0) non-empty, so the description test further down
                                    ' still passes for later rows of the same day.
                                    If Not CbOhneLst.Checked Then
                                        If LeistungenCode >= 600000 And LeistungenCode <= 699999 And bolRechnungIntern Then ' kommt ins Deckblatt
                                            arrString(iAnzTab) = "1"
                                            iAnzTab += 1
                                        ElseIf LeistungenCode >= 800000 And LeistungenCode <= 899999 And bolRechnungIntern Then ' kommt ins Deckblatt
                                            arrString(iAnzTab) = "./."
                                            iAnzTab += 1
                                        Else
                                            If strDat <> strLeistLastDay Then
                                                arrString(iAnzTab) = dv(i).Row.Item("RapporteDatum")
                                                strLeistLastDay = strDat
                                            Else
                                                arrString(iAnzTab) = "  "
                                            End If
                                            iAnzTab += 1
                                            ' For the Word detail layout, the Kurzzeichen goes
                                            ' into the second column at lrandChr1, which is why
                                            ' the description moves to lrandChr2 in that mode.
                                            If bolDetailWord Then
                                                If Not IsDBNull(dv(i).Row.Item("Kurzzeichen")) Then
                                                    arrTab(iAnzTab) = lrandChr1
                                                    arrTabArt(iAnzTab) = 0
                                                    arrString(iAnzTab) = dv(i).Row.Item("Kurzzeichen")
                                                    iAnzTab += 1
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' In Visual Basic a String compared with Nothing is compared with
                                ' "", so this test only lets non-empty descriptions through.
                                If LeistungenBezeichnung <> Nothing Then
                                    If Not CbOhneLst.Checked Then
                                        ' On internal invoices, 600000–699999 and Akonto rows show
                                        ' the first line of their Kommentar in place of the
                                        ' description.
                                        If (LeistungenCode >= 600000 And LeistungenCode <= 699999 Or LeistungenCode >= 800000 And LeistungenCode <= 899999) And bolRechnungIntern Then ' kommt ins Deckblatt, ' >= 800000 And <= 899999 wegen Bemerkung von Akonto Rechnungen in der Ganzen Tab
                                            arrString(iAnzTab) = Zeile1vonKommentar(dv(i).Row.Item("Kommentar"))
                                            If bolDetailWord Then
                                                arrTab(iAnzTab) = lrandChr2 'Eine zeile kommmentar in der Detail Tabelle
                                            Else
                                                arrTab(iAnzTab) = lrandChr1 'Eine zeile kommmentar in der Haupt Tabelle
                                            End If
                                            arrTabArt(iAnzTab) = 0
                                            iAnzTab += 1
                                        ElseIf arrString(0).Length > 0 Then
                                            arrString(iAnzTab) = LeistungenBezeichnung
                                            If bolDetailWord Then
                                                arrTab(iAnzTab) = lrandChr2
                                            Else
                                                arrTab(iAnzTab) = lrandChr1
                                            End If
                                            arrTabArt(iAnzTab) = 0
                                            iAnzTab += 1
                                        End If
                                    End If
                                End If
                                ' Counts the lines produced in table layout. In per-day mode the
                                ' generic amount branch uses it to insert spacing lines once more
                                ' than one line exists.
                                intAnzZeilen += 1
                            End If 'Tabelle weglassen wenn gewünscht
                        Else 'Spesen
                            ' Heading layout: Spesen are hidden while CbHonorarSpesen is checked.
                            ' A description line is built only when the description or the rate
                            ' differs from the previous row, so a run of identical rows gets a
                            ' single heading.
                            If Not (CbHonorarSpesen.Checked = True And ((LeistungenCode >= 400000 And LeistungenCode <= 599999) Or _
                                                                        LeistungenCode >= 700000 And LeistungenCode <= 700099)) Then
                                'Bezeichnung dieser Leistung oder Ueberschrift printen,

                                If LeistungenBezeichnung <> Nothing Then
                                    If LeistungenBezeichnung.Trim.Length > 0 Then
                                        ' These codes get a single-line listing: Honorar,
                                        ' 600000–699999, Auslagen with CbZuAb, 700300–700499, and
                                        ' NichtVerr with CbMitNichtVerrLst. Everything else,
                                        ' including Spesen 400000–599999 and Akonto, uses the Else
                                        ' branch.
                                        If LeistungenCode >= 100000 And LeistungenCode <= 399999 Or _
                                           LeistungenCode >= 600000 And LeistungenCode <= 699999 Or _
                                           (CbZuAb.Checked And (LeistungenCode >= 700100 And LeistungenCode < 700300)) Or _
                                           LeistungenCode >= 700300 And LeistungenCode < 700500 Or _
                                           (CbMitNichtVerrLst.Checked And LeistungenCode >= 900000) Then 'Stunden und Spesen mit einzeiliger Aufführung 
                                            ' CbOhneLst suppresses these headings except for
                                            ' 700300–700499. When LeistSchriftF is "1" the text is
                                            ' prefixed with "%" before it goes to the line writer.
                                            If (strLeist <> LeistungenBezeichnung Or dblSatzLast <> Satz) AndAlso (Not CbOhneLst.Checked Or LeistungenCode >= 700300 And LeistungenCode < 700500) Then
                                                If LeistSchriftF = "1" Then
                                                    arrString(iAnzTab) = "%" & LeistungenBezeichnung
                                                Else
                                                    arrString(iAnzTab) = LeistungenBezeichnung
                                                End If

                                                iAnzTab += 1
                                                intAnzZeilen += 1

                                            End If
                                        Else
                                            'Falls Bezeichnung oder Ansatz ändert. Bei Akonto nur einmal ausdrucken.
                                            If strLeist <> LeistungenBezeichnung Or dblSatzLast <> Satz Then
                                                ' An Akonto row whose FakturenArt is not 2 sets the
                                                ' form-level bolAkontoZahlungen. It is not reset
                                                ' here, so it stays set for later rows and calls.
                                                If (LeistungenCode >= 800000 And LeistungenCode <= 899999) Then
                                                    If dv(i).Row.Item("FakturenArt") <> 2 Then
                                                        bolAkontoZahlungen = True
                                                    End If
                                                End If
                                                If LeistungenBezeichnung.Trim.Length > 0 Then
                                                    ' Akonto rows print nothing here unless Akonto
                                                    ' printing or an Akonto invoice is active. On
                                                    ' internal invoices they get a "./." marker at tab 0
                                                    ' and the first Kommentar line at lrandChr1.
                                                    If Not (LeistungenCode >= 800000 And LeistungenCode <= 899999 And Not bolAkontoDrucken And Not bolAkontoRechnung) Then 'Akonto Rechnungen werden einfach ignoriert
                                                        If LeistungenCode >= 800000 And LeistungenCode <= 899999 And bolAkontoZahlungen And bolRechnungIntern Then 'Akonto Ueberschriften werden separat gemacht, da sie gleich sind wie die sonstigen Texte!
                                                            arrString(iAnzTab) = "./."
                                                            arrTab(iAnzTab) = 0
                                                            arrTabArt(iAnzTab) = 0
                                                            iAnzTab += 1
                                                            arrString(iAnzTab) = Zeile1vonKommentar(dv(i).Row.Item("Kommentar"))

                                                            arrTab(iAnzTab) = lrandChr1
                                                            arrTabArt(iAnzTab) = 0
                                                            iAnzTab += 1
                                                        Else
                                                            'falls nicht Akonto Rechnung Or Akonto Bemerkung 
                                                            If Not CbOhneLst.Checked Then
                                                                arrString(iAnzTab) = LeistungenBezeichnung
                                                                iAnzTab += 1
                                                            End If
                                                        End If
                                                        intAnzZeilen += 1
                                                    End If 'Akonto keine Bemerkung
                                                End If
                                            End If
                                        End If

                                        ' Updated for every row with a non-empty description that
                                        ' reaches this point, even when nothing was printed, so
                                        ' suppressed rows still count for the change test.
                                        strLeist = LeistungenBezeichnung
                                        dblSatzLast = Satz
                                    End If
                                End If
                            End If
                        End If

                        ' Detail columns for Honorar, Spesen and enabled NichtVerr rows are built
                        ' in per-day mode or when FakZwischentotale is off. Each column test
                        ' checks laufCode/saveSatz, which are updated only later in the amount
                        ' block, so in summary mode only the first row of a code/rate group gets
                        ' these columns.
                        If LeistungenCode >= 100000 And LeistungenCode <= 699999 Or CbMitNichtVerrLst.Checked And LeistungenCode >= 900000 Then
                            If CbMitLstProTag.Checked Or Not FakZwischentotale Then
                                ' Satz 8 gives the label "8.00% MWST", formatted with the current
                                ' culture. Rows without a rate get no label.
                                If tInklMWST = "1" Then
                                    ' Leistungenbezeichnung mit 2.5% MWST
                                    If (((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) And (Satz > 0) And Not CbOhneLst.Checked) Then

                                        strMWSTProzente = Satz.ToString("n") & "% MWST"

                                        arrString(iAnzTab) = strMWSTProzente
                                        arrTab(iAnzTab) = lrandMWST
                                        arrTabArt(iAnzTab) = 0
                                        iAnzTab += 1
                                    End If
                                End If
                                'Stunden-Anzahl direkt nebem dem Betrag als Einzelpos 
                                If tInklStd = "1" And (LeistungenCode >= 100000 And LeistungenCode <= 399999 Or CbMitNichtVerrLst.Checked And LeistungenCode >= 900000) Then
                                    ' Adds the unit and quantity columns for Honorar rows. In
                                    ' summary mode Anzahl is replaced by SummeAnzahlCode for the
                                    ' code and rate, so the group's quantity is printed instead of
                                    ' the row's. arrTabArt 3 marks the number columns, as it does
                                    ' for the other numeric values here.
                                    If (((laufCode <> LeistungenCode) Or (saveSatz <> Satz))) Then 'summe fehlt
                                        If Not IsDBNull(dv(i).Row.Item("Einheit")) Then
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = dv(i).Row.Item("Einheit")
                                                If bolDetailWord Then
                                                    arrTab(iAnzTab) = lrandChr3
                                                Else
                                                    arrTab(iAnzTab) = lrandChr2
                                                End If
                                                arrTabArt(iAnzTab) = 0

                                                iAnzTab += 1
                                            End If
                                        End If

                                        If Not IsDBNull(dv(i).Row.Item("Anzahl")) Then
                                            If Not CbMitLstProTag.Checked Then
                                                Anzahl = SummeAnzahlCode(LeistungenCode, Satz)
                                            End If
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = Anzahl.ToString("n")
                                                If bolDetailWord Then
                                                    arrTab(iAnzTab) = lrandChr4
                                                Else
                                                    arrTab(iAnzTab) = lrandChr3
                                                End If
                                                arrTabArt(iAnzTab) = 3

                                                iAnzTab += 1
                                            End If
                                        End If
                                    End If
                                End If
                                'Mengenangaben Einheit und Anzahl ohne Preis
                                If tInklAnz = "1" And (LeistungenCode >= 400000 And LeistungenCode <= 699999) Then
                                    ' Same unit and quantity columns for Spesen 400000–699999,
                                    ' switched by tInklAnz instead of tInklStd, again with the
                                    ' group quantity in summary mode.
                                    If (((laufCode <> LeistungenCode) Or (saveSatz <> Satz))) Then
                                        If Not IsDBNull(dv(i).Row.Item("Einheit")) Then
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = dv(i).Row.Item("Einheit")
                                                If bolDetailWord Then
                                                    arrTab(iAnzTab) = lrandChr3
                                                Else
                                                    arrTab(iAnzTab) = lrandChr2
                                                End If
                                                arrTabArt(iAnzTab) = 0

                                                iAnzTab += 1
                                            End If
                                        End If
                                        If Not IsDBNull(dv(i).Row.Item("Anzahl")) Then
                                            If Not CbMitLstProTag.Checked Then
                                                Anzahl = SummeAnzahlCode(LeistungenCode, Satz)
                                            End If
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = Anzahl.ToString("n")
                                                If bolDetailWord Then
                                                    arrTab(iAnzTab) = lrandChr4
                                                Else
                                                    arrTab(iAnzTab) = lrandChr3
                                                End If
                                                arrTabArt(iAnzTab) = 3

                                                iAnzTab += 1
                                            End If
                                        End If
                                    End If
                                End If
                                '    Datum für KursWährung
                                If tInklaFr = "1" And (LeistungenCode >= 100000 And LeistungenCode <= 399999 Or CbMitNichtVerrLst.Checked And LeistungenCode >= 900000) Then
                                    ' Prints the value of the row's Code column after "à",
                                    ' followed by AnsatzBetrag. The AnsatzBetrag column is added
                                    ' even when Code is null.
                                    If ((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) Then
                                        If Not IsDBNull(dv(i).Row.Item("Code")) Then
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = strFmSymbol & " " & dv(i).Row.Item("Code")
                                                arrTab(iAnzTab) = lrandChr4
                                                arrTabArt(iAnzTab) = 0

                                                iAnzTab += 1
                                            End If
                                        End If
                                        If Not CbOhneLst.Checked Then
                                            arrString(iAnzTab) = AnsatzBetrag.ToString("n")
                                            arrTab(iAnzTab) = lrandChr5
                                            arrTabArt(iAnzTab) = 3

                                            iAnzTab += 1
                                        End If
                                    End If
                                End If
                                'Tarifsatz
                                If tInklFaktor = "1" And (LeistungenCode >= 400000 And LeistungenCode <= 699999) Then
                                    ' For Spesen the factor is printed instead of a rate, e.g. "à"
                                    ' followed by "0.70".
                                    If ((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) Then
                                        If Not CbOhneLst.Checked Then
                                            arrString(iAnzTab) = strFmSymbol
                                            arrTab(iAnzTab) = lrandChr4
                                            arrTabArt(iAnzTab) = 0
                                            iAnzTab += 1
                                        End If
                                        If Not CbOhneLst.Checked Then
                                            arrString(iAnzTab) = LeistungenFaktor.ToString("n")
                                            arrTab(iAnzTab) = lrandChr5
                                            arrTabArt(iAnzTab) = 3
                                            iAnzTab += 1
                                        End If
                                    End If
                                End If
                                'Positionsrabatt
                                If tInklPosRabatt = "1" Then
                                    ' A positive discount is printed negated, e.g. Rabatt 10
                                    ' becomes −10, followed by "  %" 40 units further right. A
                                    ' zero or negative discount prints nothing.
                                    If ((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) Then
                                        If Rabatt > 0 Then
                                            If Not CbOhneLst.Checked Then
                                                arrString(iAnzTab) = -CDbl(Rabatt.ToString("n"))
                                                arrTab(iAnzTab) = lrandChr6
                                                arrTabArt(iAnzTab) = 3

                                                iAnzTab += 1  'anzeile dann auf den Betrag beziehen
                                                arrString(iAnzTab) = "  %"
                                                arrTab(iAnzTab) = lrandChr6 + 40
                                                arrTabArt(iAnzTab) = 3
                                                iAnzTab += 1
                                            End If
                                        End If
                                    End If

                                End If
                            End If

                        End If 'Honorar, Spesen
                        'Konvertierung Fremd nach Schweizerfranken/ Stundenbetrag
                        'immer ausgeben egal Summenzeile vorhanden oder nicht, denn alle Codes einzeln aufführen ausser bei Zwischentotale 
                        If tInklFr = "1" Or bolZuAbzug Then
                            Select Case LeistungenCode
                                ' With FakZwischentotale the buffered columns are written without
                                ' an amount. In per-day mode each row prints its own amount.
                                ' Otherwise only the first row of a code/rate group prints,
                                ' showing SummeLCode or SummeLCodeFW for the whole group.
                                Case 100000 To 399999, 900000 To 999999 ' 'Honorar mit und ohne geprüfte Stunden, Honorar mit Spesen
                                    'Bei Zwischentotale berechnungen oder Total der Leistungen (summe) muss alles in CrystalReport gemacht werden
                                    If Not FakZwischentotale Then 'Totale und Bemerkung nach jedem Betrag
                                        If CbMitLstProTag.Checked Then
                                            If Not CbOhneLst.Checked Then

                                                ' A spacing line comes before the amount only when
                                                ' earlier rows have already added to
                                                ' dblTotalStundenBetrag. For a first row of 540 the
                                                ' running sum is 540, which is not greater than 540,
                                                ' so no blank line is added.
                                                If bolZeilenAbstand And dblTotalStundenBetrag > dblBetrag Then
                                                    ZeileSchreibenXMLleer(1)
                                                End If
                                                InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                            End If
                                        Else
                                            If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                                If bolWaehrung Then
                                                    dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                                Else
                                                    dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl)
                                                End If
                                                'Summenbetrag in XML anstatt neuem Bericht
                                                If Not CbOhneLst.Checked Then
                                                    If bolZeilenAbstand Then
                                                        ZeileSchreibenXMLleer(1)
                                                    End If
                                                    InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                                End If
                                                laufCode = LeistungenCode
                                                saveSatz = Satz
                                            End If
                                        End If
                                    Else 'falls Zwischen Total. 
                                        ZeileSchreibenXML(iAnzTab, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
                                    End If
                                ' Spesen amounts are skipped entirely in per-day mode with
                                ' CbHonorarSpesen checked. With CbHonorarSpesen alone, the group
                                ' sum is still computed and laufCode/saveSatz advance, but nothing
                                ' prints. ZwischenTZaehlerBar makes only the first such amount get
                                ' a leading blank line; the Auslagen and Rabatt cases share the
                                ' counter.
                                Case 400000 To 599999 'Spesen für Honorar mit Spesen
                                    If Not (CbMitLstProTag.Checked And CbHonorarSpesen.Checked) Then 'da spesen in Realat hidden sind
                                        If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                            If bolWaehrung Then
                                                dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                            Else
                                                dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl)
                                            End If
                                            'Summenbetrag in XML anstatt neuem Bericht
                                            If Not CbHonorarSpesen.Checked Then
                                                If CbOhneLst.Checked = False Then
                                                    If ZwischenTZaehlerBar = 0 Then 'erste Zeile nach einem gedruckten Satz eine Leere Zeile einfügen. 
                                                        ZeileSchreibenXMLleer(1)
                                                        ZwischenTZaehlerBar += 1
                                                    End If
                                                    InsertCurrBetrag(dv, i, lrandFrSp, lrandBetragSp, dblBetrag)
                                                End If
                                            End If
                                            laufCode = LeistungenCode
                                            saveSatz = Satz
                                        End If
                                    End If 'nicht lstprotag honorar mit spesen
                                ' Same handling as Spesen, but the VAT label is added to the
                                ' buffer here, because the detail block above does not cover this
                                ' range. The outer group test and the inner one are equivalent.
                                Case 700000 To 700099 'Spesen für Honorar mit Spesen
                                    If Not (CbMitLstProTag.Checked And CbHonorarSpesen.Checked) Then 'da spesen in Realat hidden sind
                                        If Not ((LeistungenCode = laufCode) And (Satz = saveSatz)) Then
                                            If tInklMWST = "1" Then
                                                If (((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) And (Satz > 0) And Not CbOhneLst.Checked) Then

                                                    strMWSTProzente = Satz.ToString("n") & "% MWST"

                                                    arrString(iAnzTab) = strMWSTProzente
                                                    arrTab(iAnzTab) = lrandMWST
                                                    arrTabArt(iAnzTab) = 0
                                                    iAnzTab += 1
                                                End If
                                            End If
                                            If bolWaehrung Then
                                                dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                            Else
                                                dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl)
                                            End If
                                            'Summenbetrag in XML anstatt neuem Bericht
                                            If Not CbHonorarSpesen.Checked Then
                                                If CbOhneLst.Checked = False Then
                                                    If ZwischenTZaehlerBar = 0 Then 'erste Zeile nach einem gedruckten Satz eine Leere Zeile einfügen. 
                                                        ZeileSchreibenXMLleer(1)
                                                        ZwischenTZaehlerBar += 1
                                                    End If
                                                    InsertCurrBetrag(dv, i, lrandFrSp, lrandBetragSp, dblBetrag)
                                                End If
                                            End If
                                            laufCode = LeistungenCode
                                            saveSatz = Satz
                                        End If
                                    End If
                                ' In per-day mode each Auslagen row prints its own amount.
                                ' Otherwise the group sum prints once per code/rate, and for
                                ' 700200–700299 the sum's sign is flipped before it is printed.
                                Case 700100 To 700299 ' Auslagen
                                    If CbMitLstProTag.Checked Then
                                        'Hauswartgebuehr,Auslagen checken   '0 Grp 7
                                        If Not CbOhneLst.Checked Then
                                            If ZwischenTZaehlerBar = 0 Then 'erste Zeile nach einem gedruckten Satz eine Leere Zeile einfügen. 
                                                ZeileSchreibenXMLleer(1)
                                                ZwischenTZaehlerBar += 1
                                            End If
                                            If bolZeilenAbstand Then
                                                If Not CbOhneLst.Checked Then
                                                    ZeileSchreibenXMLleer(1)
                                                End If
                                            End If
                                            InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                        End If
                                    Else
                                        If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                            'Gutschrift 9
                                            If bolWaehrung Then
                                                dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                            Else
                                                dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl)
                                                ''Gutschriften zählen bis SummeLead hier im subR schon 

                                            End If
                                            If LeistungenCode >= 700200 And LeistungenCode < 700300 Then
                                                dblBetrag = dblBetrag * -1
                                            End If
                                            If Not CbOhneLst.Checked Then
                                                If ZwischenTZaehlerBar = 0 Then 'erste Zeile nach einem gedruckten Satz eine Leere Zeile einfügen. 
                                                    ZeileSchreibenXMLleer(1)
                                                    ZwischenTZaehlerBar += 1
                                                End If
                                                If bolZeilenAbstand Then
                                                    If Not CbOhneLst.Checked Then
                                                        ZeileSchreibenXMLleer(1)
                                                    End If
                                                End If
                                                InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                            End If
                                            laufCode = LeistungenCode
                                            saveSatz = Satz
                                        End If
                                    End If ' fall honorar ohne Spesen
                                ' Rabatt groups always print their sum after AnzZvRabatt blank
                                ' lines, even when CbOhneLst is checked, and they also advance the
                                ' shared ZwischenTZaehlerBar.
                                Case 700300 To 700499 ' Gutschrift Rabatte
                                    If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                        'Gutschrift 700500 9
                                        If bolWaehrung Then
                                            dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                        Else
                                            dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl) 'macht alle zeilengruppen einzeln auf, aber nicht ganz richtig
                                        End If
                                        ZeileSchreibenXMLleer(AnzZvRabatt)
                                        ZwischenTZaehlerBar += 1
                                        InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                        laufCode = LeistungenCode
                                        saveSatz = Satz
                                    End If
                                ' This branch gets 600000–699999, Akonto and any code outside the
                                ' ranges above. In per-day mode, non-Akonto rows print their own
                                ' amount. Everything else prints once per code/rate group.
                                Case Else
                                    'entspricht case -else blook 
                                    'alle fälle bis auf 800000-800099 
                                    '' SummenZeilen der Gruppen bilden. und nicht jeden Betrage einzeln. 
                                    If CbMitLstProTag.Checked And Not (LeistungenCode >= 800000 And LeistungenCode <= 899999) Then
                                        If bolZeilenAbstand Then
                                            If intAnzZeilen > 1 Then
                                                ZeileSchreibenXMLleer(1)
                                            End If
                                        End If
                                        InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                    Else
                                        If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                            'Akonto
                                            If bolWaehrung Then
                                                dblBetrag = SummeLCodeFW(LeistungenCode, Satz, strInklExkl)
                                            Else
                                                dblBetrag = SummeLCode(LeistungenCode, Satz, strInklExkl)
                                            End If
                                            'Summenbetrag in XML anstatt neuem Bericht
                                            If LeistungenCode >= 800000 And LeistungenCode <= 899999 Then
                                                If bolAkontoRechnung Then
                                                    dblBetrag = -1 * dblBetrag
                                                    If Not CbOhneLst.Checked Then
                                                        InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                                    End If
                                                Else 'akonto eigene Rechnung , keine Akontorechnung
                                                    If Not ((bolAuslandTax = True) And Not bolAkontoSchluss) Then
                                                        ' In a closing invoice the Akonto sum is made gross.
                                                        ' Inclusive mode adds tax rounded to 0.05: sum
                                                        ' −1234.5 at Satz 7.7 gives 95.0565 × 20 = 1901.13,
                                                        ' which rounds to 1901, so the tax is 95.05 and the
                                                        ' amount −1329.55. Exclusive mode moves the amount
                                                        ' away from zero by Satz percent.
                                                        If bolAkontoSchluss And Not DoAuslandCal Then
                                                            If Satz > 0 Then
                                                                If strInklExkl = "I" Then
                                                                    dblAuslandTax = Math.Round(Math.Abs(dblBetrag) / 100 * Satz * 20) / 20
                                                                    dblBetrag -= dblAuslandTax
                                                                ElseIf strInklExkl = "E" Then

                                                                    If dblBetrag < 0 Then
                                                                        dblBetrag -= Math.Abs(dblBetrag) * Satz / 100
                                                                    Else
                                                                        dblBetrag += Math.Abs(dblBetrag) * Satz / 100

                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                    ' CbOhneLst does not suppress Akonto amounts.
                                                    ' ZwischenTZaehlerAkonto puts a single blank line
                                                    ' before the first printed Akonto amount.
                                                    If (Not CbOhneLst.Checked Or LeistungenCode >= 800000 And LeistungenCode < 900000) AndAlso (bolAkontoDrucken And Not bolAkontoNurTotal) Then   ''''Akonto Manko-Feld
                                                        If ZwischenTZaehlerAkonto = 0 Then 'erste Zeile nach einem gedruckten Satz eine Leere Zeile einfügen. 
                                                            ZeileSchreibenXMLleer(1)
                                                            ZwischenTZaehlerAkonto += 1
                                                        End If

                                                        If Not CbOhneLst.Checked Then

                                                            'MWST-Satz an der ersten Zeile als Haupt-Text 
                                                            If tInklMWST = "1" Then
                                                                If (((laufCode <> LeistungenCode) Or (saveSatz <> Satz)) And (Satz > 0) And Not CbOhneLst.Checked) Then

                                                                    strMWSTProzente = Satz.ToString("n") & "% MWST"

                                                                    arrString(iAnzTab) = strMWSTProzente
                                                                    arrTab(iAnzTab) = lrandMWST
                                                                    arrTabArt(iAnzTab) = 0
                                                                    iAnzTab += 1
                                                                End If
                                                            End If


                                                        End If

                                                        If bolAkontoSchluss Then
                                                            InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                                            'Differenz zum Total bei Saldo von Akonto
                                                        Else
                                                            InsertCurrBetrag(dv, i, lrandFrSp, lrandBetragSp, dblBetrag)
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Non-Akonto group sums in this branch are printed
                                                ' unless CbOhneLst is checked.
                                                If Not CbOhneLst.Checked And Not (LeistungenCode >= 700300 And LeistungenCode < 700500) Then
                                                    InsertCurrBetrag(dv, i, lrandFr, lrandBetrag, dblBetrag)
                                                End If
                                            End If
                                            laufCode = LeistungenCode
                                            saveSatz = Satz
                                        End If
                                    End If
                            End Select

                        Else 'keine Summe
                            ' Bei nicht Datum in Fremdwährung drucken: Summeanzeile oder Code anzeigen
                            If CbMitLstProTag.Checked Then
                                'bei Akonto in bezug auf bemerkungen , falls alle Codes  Bemerkungen in die akonto  

                                If bolZeilenAbstand Then
                                    ZeileSchreibenXMLleer(1)
                                End If
                                ZeileSchreibenXML(iAnzTab, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
                            Else
                                If laufCode <> LeistungenCode Or saveSatz <> Satz Then
                                    If arrString(0).Length > 0 Then 'auch falls es mit strleist identis ist und kein Spesentext

                                        If bolZeilenAbstand Then
                                            ZeileSchreibenXMLleer(1)
                                        End If
                                        ZeileSchreibenXML(iAnzTab, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
                                    End If
                                    laufCode = LeistungenCode
                                    saveSatz = Satz
                                End If
                            End If

                        End If

                        ' The buffer is cleared so the comment lines below start again at column
                        ' 0.
                        ClearArrayXML()
                        iAnzTab = 0

                        ' Comments are printed only when CbMitKommentar is checked and the text is
                        ' longer than one character after trimming. Spesen comments are hidden
                        ' under CbHonorarSpesen, and Akonto comments are hidden when printing only
                        ' totals or not printing Akonto.
                        If CbMitKommentar.Checked Then
                            If Not IsDBNull(dv(i).Row.Item("Kommentar")) Then
                                LeistungenBezeichnung = dv(i).Row.Item("Kommentar")
                                If LeistungenBezeichnung.Trim.Length > 1 Then
                                    If Not (CbHonorarSpesen.Checked AndAlso (LeistungenCode >= 400000 AndAlso LeistungenCode <= 599999 OrElse LeistungenCode >= 700000 AndAlso LeistungenCode <= 700099)) Then
                                        If Not (LeistungenCode >= 800000 AndAlso LeistungenCode <= 899999 AndAlso (bolAkontoNurTotal OrElse bolAkontoDrucken = False)) Then
                                            If Not CbOhneLst.Checked Then
                                                '20.11.2017
                                                '11.11.2020
                                                If CbMitLstProTag.Checked Then
                                                    ' In per-day mode the tab stop depends on the code:
                                                    ' internal-invoice cover rows use lrandChr1, Spesen
                                                    ' use tKommentarTab, and other rows use lrandChr1 or
                                                    ' lrandChr2 depending on bolDetailWord. iAnzTab is 0
                                                    ' here, so arrTab(iAnzTab) is the first column.
                                                    ' Zeile1ffvonKommentar receives the text with the
                                                    ' code and tab stop.
                                                    If (LeistungenCode >= 600000 And LeistungenCode <= 699999 Or (LeistungenCode >= 700300 And LeistungenCode < 700500 Or (LeistungenCode >= 800000 And LeistungenCode <= 899999))) And bolRechnungIntern Then 'kommt ins Deckblatt
                                                        arrTab(0) = lrandChr1
                                                        arrString(0) = dv(i).Row.Item("Kommentar")
                                                        Zeile1ffvonKommentar(arrString(0), LeistungenCode, lrandChr1)
                                                    ElseIf LeistungenCode >= 400000 And LeistungenCode <= 599999 Or LeistungenCode >= 700000 And LeistungenCode <= 700099 And LeistungenCode < 900000 Then
                                                        If (Not (LeistungenCode >= 800000 AndAlso LeistungenCode < 900000 AndAlso Not bolAkontoRechnung AndAlso (bolAkontoNurTotal OrElse bolAkontoDrucken = False))) Then
                                                            arrTab(0) = tKommentarTab
                                                            arrString(0) = dv(i).Row.Item("Kommentar")
                                                            Zeile1ffvonKommentar(arrString(0), LeistungenCode, tKommentarTab)
                                                        End If
                                                    Else
                                                        arrString(0) = dv(i).Row.Item("Kommentar")
                                                        If bolDetailWord Then
                                                            arrTab(iAnzTab) = lrandChr2
                                                            Zeile1ffvonKommentar(arrString(0), LeistungenCode, lrandChr2)
                                                        Else
                                                            arrTab(iAnzTab) = lrandChr1
                                                            Zeile1ffvonKommentar(arrString(0), LeistungenCode, lrandChr1)
                                                        End If
                                                    End If

                                                Else 'nicht lstprotag
                                                    ' Outside per-day mode, every comment that is shown
                                                    ' uses tKommentarTab. Akonto comments need an Akonto
                                                    ' invoice or Akonto printing; other codes are always
                                                    ' shown.
                                                    If Not (LeistungenCode >= 800000 AndAlso LeistungenCode < 900000 AndAlso Not bolAkontoRechnung AndAlso Not bolAkontoDrucken) Then
                                                        If LeistungenCode >= 800000 AndAlso LeistungenCode < 900000 AndAlso (bolAkontoRechnung OrElse bolAkontoDrucken) Then
                                                            arrTab(0) = tKommentarTab
                                                            arrString(0) = dv(i).Row.Item("Kommentar")
                                                            Zeile1ffvonKommentar(arrString(0), LeistungenCode, tKommentarTab) 'Akonto
                                                        Else
                                                            If Not (LeistungenCode >= 800000 AndAlso LeistungenCode < 900000 AndAlso bolAkontoNurTotal) Then
                                                                arrTab(0) = tKommentarTab
                                                                arrString(0) = dv(i).Row.Item("Kommentar")
                                                                Zeile1ffvonKommentar(arrString(0), LeistungenCode, tKommentarTab) 'Akonto
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' Reset after each row that has a comment, so later output of this
                                ' row and the following rows starts non-italic.
                                bolKursiv = False
                            End If
                        End If
                    End If

                End If 'Spezialzeile?
            Next


        End If

        ' Reached after all rows, or at once when the filter matched nothing; the totals, tax
        ' fields and written lines are the actual output.
        Return True

    End Function

#End Region


End Class
