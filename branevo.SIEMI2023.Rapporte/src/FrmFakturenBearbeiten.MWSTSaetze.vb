' Computes, for one invoice number and one VAT code, a signed total of the invoice's report items
' whose report date lies in a given range, with VAT added where applicable, and returns it as a
' string rounded to 0.05. The single function opens its own connection and reads one joined row
' per report item. For each row it picks the rate valid on the item's date and derives a factor
' from the inclusive/exclusive marker and the project flag. It then adds or subtracts the item
' according to the range its service code falls in. On every row it writes the form's shared
' bolAusland field, and it reads the form's myConnectionString and gSoftwareText.
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Imports System.Net.Mail
Imports System.Net.Mime
Imports branevo.SIEMI2023.Common
Imports GemBox.Document
Imports branevo.SIEMI2023.Common.CtlDatumAuswahl
Imports branevo.SIEMI2023.Common.clsMitarbeiter
Imports System.Text
Imports branevo.SIEMI2023.Rapporte.FrmFakturenBearbeiten

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns "0" and shows a message when strFakturaNr is not a positive integer; otherwise it
    ''' returns the rounded sum. intMWSTCode is passed ByVal, so overwriting it per row below does
    ''' not reach the caller.
    ''' </summary>
    Public Function MWST_Saetze_BetragLesen(strFakturaNr As String, intMWSTCode As Int16, dtvonMWSTDatum As Date, dtbisMWSTDatum As Date) As String
        Dim RapporteId As Integer
        Dim dblLeistungenFaktor As Double
        Dim intProjektWaehrungId As Integer
        Dim dblMWSTSaetze_Betrag As Double = 0.0
        Dim cnSIEMI As New SqlConnection
        Dim cmdSIEMI As New SqlCommand
        Dim sSQLupdate As String
        Dim drSIEMI As SqlDataReader
        Dim FaNrWert As Integer
        Dim dblAnzahl As Double
        Dim dblLAnzahl As Double
        Dim datRapporteDatum As DateTime
        Dim strInklExkl As Char
        Dim VonSatzDatum As Date
        Dim BisSatzDatum As Date
        Dim VonSatz2Datum As Date
        Dim BisSatz2Datum As Date
        Dim LeistungenCode As Int32
        Dim sng_Satz As Double
        Dim sng_Satz2 As Double
        Dim RapporteMWSTBetrag As Double
        Dim dblFaktor As Double
        Dim dblProAnzahl As Double
        Dim dblRabatt As Double

        ' IsNumeric accepts decimal strings and CInt rounds them, so "12.5" becomes 12; a numeric
        ' string beyond the Integer range makes CInt throw before any connection is opened.
        If IsNumeric(strFakturaNr) Then
            FaNrWert = CInt(strFakturaNr)
        Else
            FaNrWert = 0
        End If

        If FaNrWert > 0 Then
            cnSIEMI.ConnectionString = myConnectionString
            cnSIEMI.Open()

            ' The column order here fixes the reader indexes below: 1 is AnsatzBetrag, 3 Anzahl, 4
            ' MWSTBerechnen, 13 InklExkl, 15 RapporteDatum, 17 ProAnzahl, 18 Rabatt; index 16 is
            ' selected but never read.
            sSQLupdate = "SELECT mRapporte.RapporteId, mRapporte.AnsatzBetrag, " &
            "mRapporte.LeistungenFaktor, mRapporte.Anzahl, mProjekte.MWSTBerechnen, " &
            "mProjekte.WaehrungId, dMWST.MWSTCode, dMWST.Satz, dMWST.VonDatumSatz, dMWST.BisDatumSatz, " &
            " dMWST.Satz2, dMWST.VonDatumSatz2, dMWST.BisDatumSatz2, dMWST.InklExkl, mLeistungen.LeistungenCode, " &
            "mRapporte.RapporteDatum, mLeistungen.FuerSpesenpauschale, mRapporte.ProAnzahl, mRapporte.Rabatt " &
            " FROM mRapporte INNER JOIN " &
            "mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId INNER JOIN " &
            "mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId INNER JOIN " &
            "dMWST ON mLeistungen.MWSTId = dMWST.MWSTID"
            sSQLupdate = sSQLupdate & " Where mRapporte.FakturenNummer = @FakturenNummer and dMWST.MWSTCode = @MWSTCode and "
            sSQLupdate = sSQLupdate & " (mRapporte.RapporteDatum >= @vonRapDat and mRapporte.RapporteDatum <= @bisRapDat) "
            ' Sorting matters for the early exit on a missing service code, since rows read before
            ' that row stay in the sum.
            sSQLupdate = sSQLupdate & " ORDER BY mRapporte.MWSTId, mRapporte.RapporteDatum"

            Try
                cmdSIEMI.Connection = cnSIEMI
                cmdSIEMI.CommandText = sSQLupdate
                Dim paramFakturenNummer As SqlParameter = cmdSIEMI.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer")
                paramFakturenNummer.Value = FaNrWert
                Dim paramMWSTCode As SqlParameter = cmdSIEMI.Parameters.Add("@MWSTCode", SqlDbType.Int, 4, "MWSTCode")
                paramMWSTCode.Value = intMWSTCode
                'Vom und Bis Rapportdatum für optionale Einbeziehung nur der im MWST-Block inhaltlich abgedeckten Rapporte
                Dim paramvonRapDat As SqlParameter = cmdSIEMI.Parameters.Add("@vonRapDat", SqlDbType.DateTime, 8, "RapporteDatum")
                paramvonRapDat.Value = dtvonMWSTDatum
                Dim parambisRapDat As SqlParameter = cmdSIEMI.Parameters.Add("@bisRapDat", SqlDbType.DateTime, 8, "RapporteDatum")
                parambisRapDat.Value = dtbisMWSTDatum

                drSIEMI = cmdSIEMI.ExecuteReader()
                Do While drSIEMI.Read()
                    ' Each NULL column gets a default so the arithmetic below never sees DBNull;
                    ' note that AnsatzBetrag lands in dblLAnzahl and Anzahl in dblAnzahl.
                    If drSIEMI.IsDBNull(0) Then
                        RapporteId = 0
                    Else
                        RapporteId = CInt(drSIEMI.GetValue(0))
                    End If
                    If drSIEMI.IsDBNull(1) Then
                        dblLAnzahl = 0.0
                    Else
                        dblLAnzahl = drSIEMI.GetDouble(1)
                    End If
                    If drSIEMI.IsDBNull(2) Then
                        dblLeistungenFaktor = 0.0
                    Else
                        dblLeistungenFaktor = drSIEMI.GetDouble(2)
                    End If
                    If drSIEMI.IsDBNull(3) Then
                        dblAnzahl = 0.0
                    Else
                        dblAnzahl = drSIEMI.GetDouble(3)
                    End If
                    ' bolAusland is a form-level field, so this assignment also changes what other
                    ' code of the form sees; it becomes True only for the exact string "1".
                    If drSIEMI.IsDBNull(4) Then
                        bolAusland = False
                    Else
                        If drSIEMI.GetString(4) = "1" Then
                            bolAusland = True
                        Else
                            bolAusland = False
                        End If
                    End If
                    ' A NULL currency leaves the value from the previous row, or 0 on the first
                    ' row; the variable is not used later in this function.
                    If drSIEMI.IsDBNull(5) Then
                    Else
                        intProjektWaehrungId = CInt(drSIEMI.GetValue(5))
                    End If
                    If drSIEMI.IsDBNull(6) Then
                        intMWSTCode = 0
                    Else
                        intMWSTCode = CShort(drSIEMI.GetValue(6))
                    End If
                    If drSIEMI.IsDBNull(7) Then
                        sng_Satz = 0.0
                    Else
                        sng_Satz = drSIEMI.GetDouble(7)
                    End If
                    If drSIEMI.IsDBNull(8) Then
                        ' A NULL validity date becomes 01.01.1900; if both bounds of the second
                        ' period are NULL, Satz2 can only apply to items dated on that day.
                        VonSatzDatum = CDate("01.01.1900")
                    Else
                        VonSatzDatum = drSIEMI.GetDateTime(8)
                    End If
                    If drSIEMI.IsDBNull(9) Then
                        BisSatzDatum = CDate("01.01.1900")
                    Else
                        BisSatzDatum = drSIEMI.GetDateTime(9)
                    End If
                    If drSIEMI.IsDBNull(10) Then
                        sng_Satz2 = 0.0
                    Else
                        sng_Satz2 = drSIEMI.GetDouble(10)
                    End If
                    If drSIEMI.IsDBNull(11) Then
                        VonSatz2Datum = CDate("01.01.1900")
                    Else
                        VonSatz2Datum = drSIEMI.GetDateTime(11)
                    End If
                    If drSIEMI.IsDBNull(12) Then
                        BisSatz2Datum = CDate("01.01.1900")
                    Else
                        BisSatz2Datum = drSIEMI.GetDateTime(12)
                    End If
                    If drSIEMI.IsDBNull(13) Then
                        strInklExkl = ""
                    Else
                        strInklExkl = CChar(drSIEMI.GetString(13))
                    End If
                    If drSIEMI.IsDBNull(14) Then
                        LeistungenCode = 0
                    Else
                        LeistungenCode = CInt(drSIEMI.GetValue(14))
                    End If
                    If drSIEMI.IsDBNull(15) Then
                        datRapporteDatum = CDate("01.01.1900")
                    Else
                        datRapporteDatum = drSIEMI.GetDateTime(15)
                    End If
                    ' ProAnzahl defaults to 1 and Rabatt to 0, so missing values leave the product
                    ' below unchanged.
                    If drSIEMI.IsDBNull(17) Then
                        dblProAnzahl = 1.0
                    Else
                        dblProAnzahl = CDbl(drSIEMI.GetValue(17))
                    End If
                    If drSIEMI.IsDBNull(18) Then
                        dblRabatt = 0.0
                    Else
                        dblRabatt = CDbl(drSIEMI.GetValue(18))
                    End If
                    ' Satz2 replaces Satz when the item's date falls inside the second period,
                    ' inclusive at both ends; the first period's dates (columns 8 and 9) are read
                    ' but not checked.
                    If datRapporteDatum >= VonSatz2Datum And datRapporteDatum <= BisSatz2Datum Then
                        sng_Satz = sng_Satz2
                    End If
                    'Einstellung Mehrwertsteuer
                    'jeder einzelne Rapportposten muss provisorisch neu berechnet werden um die Rundungsfehler 
                    'am Schluss immer in der gleichen richtung zu belasten.
                    If LeistungenCode = 0 Then
                        ' Exit Do stops reading further rows, but the amount summed so far is
                        ' still rounded and returned.
                        MsgBox("Kein Leistungscode für RapporteId " & RapporteId & " gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                        Exit Do
                    End If
                    ' The factor is 1 when the project flag is "1" or the rate is inclusive ("I");
                    ' otherwise the rate is added, e.g. Satz 7.7 gives (100 + 7.7) / 100 = 1.077.
                    If bolAusland = False Then
                        If strInklExkl = "I"c Then
                            dblFaktor = 1.0
                        Else
                            dblFaktor = (100.0 + sng_Satz) / 100.0
                        End If
                    Else
                        dblFaktor = 1.0
                    End If
                    RapporteMWSTBetrag = (dblAnzahl * dblFaktor)

                    ' Wage example: Anzahl 2, factor 1.077, LeistungenFaktor 1, AnsatzBetrag 100,
                    ' ProAnzahl 1 and Rabatt 10 add 2 × 1.077 × 1 × 100 × 1 × 90 / 100 = 193.86.
                    ' The expense and other-cost ranges use the same formula without AnsatzBetrag.
                    Select Case LeistungenCode
                        Case 100000 To 399999
                            'Lohn
                            dblMWSTSaetze_Betrag += RapporteMWSTBetrag * dblLeistungenFaktor * dblLAnzahl * dblProAnzahl * (100.0 - dblRabatt) / 100
                        Case 400000 To 599999
                            'Spesen, Fahrkosten
                            dblMWSTSaetze_Betrag += RapporteMWSTBetrag * dblLeistungenFaktor * dblProAnzahl * (100.0 - dblRabatt) / 100
                        Case 600000 To 699999
                            'weitere Kosten
                            dblMWSTSaetze_Betrag += RapporteMWSTBetrag * dblLeistungenFaktor * dblProAnzahl * (100.0 - dblRabatt) / 100
                        ' Codes 700000 to 700199 add only Anzahl times the VAT factor, ignoring
                        ' LeistungenFaktor, ProAnzahl and Rabatt; codes 700200 to 700499 subtract
                        ' that same plain amount.
                        Case 700000 To 700099
                            'Entschädigungen DB usw.
                            dblMWSTSaetze_Betrag += RapporteMWSTBetrag

                        Case 700100 To 700199
                            'Akontozahlung
                            dblMWSTSaetze_Betrag += RapporteMWSTBetrag

                        Case 700200 To 700299
                            'weitere Akontozahlung
                            dblMWSTSaetze_Betrag -= RapporteMWSTBetrag

                        Case 700300 To 700399
                            'Delkredere
                            dblMWSTSaetze_Betrag -= RapporteMWSTBetrag

                        Case 700400 To 700499
                            'Verzugszinsen
                            dblMWSTSaetze_Betrag -= RapporteMWSTBetrag

                        ' Insurance contributions are subtracted with LeistungenFaktor, ProAnzahl
                        ' and discount, but without AnsatzBetrag.
                        Case 800000 To 899999
                            'Kranken- und Unfallversicherungsbeitrag
                            dblMWSTSaetze_Betrag -= RapporteMWSTBetrag * dblLeistungenFaktor * dblProAnzahl * (100.0 - dblRabatt) / 100
                        ' Codes outside all listed ranges contribute nothing to the total.
                        Case Else

                    End Select
                Loop
                ' Rounds to the nearest 0.05: 193.86 × 20 = 3877.2 rounds to 3877, giving 193.85.
                ' Math.Round without a mode rounds exact halves to the even integer.
                dblMWSTSaetze_Betrag = Math.Round(dblMWSTSaetze_Betrag * 20.0, 0) / 20.0
                drSIEMI.Close()
            Catch exSql As SqlException
                MsgBox("Fehler beim Berechnen der MWST-Sätze: " & exSql.Message,
                MsgBoxStyle.Critical, gSoftwareText)
                cmdSIEMI.Dispose()
                cnSIEMI.Close()
                Throw
            End Try
            ' On success the command is disposed and the connection closed here; the reader was
            ' already closed inside the Try.
            cmdSIEMI.Dispose()
            cnSIEMI.Close()
        Else
            MsgBox("Fakturanummer falsch, MWST-Sätze konnten nicht gelesen werden!",
            MsgBoxStyle.Critical, gSoftwareText)
        End If

        ' CStr formats with the current culture's decimal separator, so callers parsing the result
        ' must use the same culture.
        Return CStr(dblMWSTSaetze_Betrag)

    End Function

End Class
