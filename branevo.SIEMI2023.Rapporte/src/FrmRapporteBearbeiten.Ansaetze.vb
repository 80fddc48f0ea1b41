Imports System.Data
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.Win32

Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form

#Region " Variable-Deklaration "

    ' Falls eine erweiterte Rapportstruktur verwendet wird, muessen namentlich auch die Arrays fuer die Ansaetze 
    ' mit bereinigt werden!

#End Region

    Private Sub CmbLeistungsbezeichnung_Leave(sender As Object, e As EventArgs)

        ' An empty description does nothing and shows no message, so leaving the field blank is
        ' allowed.
        If CmbLeistungsbezeichnung.Text.Trim.Length > 0 Then                                   ' Es muss eine Leistungsbezeichnung vorhanden sein.

            ' For an unknown description the field is selected and focused again, and none of the
            ' rate fields change.
            If LeistungenCodeOK("", CmbLeistungsbezeichnung.Text) Then                           ' Code feststellen und Standardangaben lesen

                CmbLeistungsCode.Text = LeistungenCodeBezLesen(CmbLeistungsbezeichnung.Text.Trim)

                ' This must run before BerechnenL, which reads the service rates and the default
                ' number loaded here. The first six characters of the code field are the numeric
                ' service code, and CInt requires them to be digits.
                LeistungenAnsaetzeLesen(Strings.Left(CmbLeistungsCode.Text, 6))                                                      ' Leistungsansaetze lesen

                LblEinheit.Text = LeistungenEinheitLesen(CInt(Strings.Left(CmbLeistungsCode.Text, 6)))             ' Einheit 1 bis 12 lesen

                BerechnenL()                                                                       ' Ins Feld Ansatzbetrag übertragen

                If UneAnzahlFW.Visible = True Then                                                 ' Nur mit Eingabe von FW ausfuehren
                    ' Foreign-currency input is enabled only for service codes 400000 to 699999.
                    ' The hour-based ranges used for the day total and for the hours/minutes split
                    ' lie outside this band.
                    Select Case CInt(Strings.Left(CmbLeistungsCode.Text, 6))
                        Case 400000 To 699999
                            UneAnzahlFW.Enabled = True
                            CmbWaehrung.Enabled = True
                        Case Else
                            UneAnzahlFW.Enabled = False
                            CmbWaehrung.Enabled = False
                    End Select
                End If

            Else
                MsgBox("Bitte eine gültige Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                CmbLeistungsbezeichnung.SelectAll()
                CmbLeistungsbezeichnung.Focus()
            End If

        End If

    End Sub

    Private Sub CmbAnsatzNr_Leave(sender As Object, e As EventArgs)
        'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        Dim iAnsNr As Short

        ' When the conversion raises an InvalidCastException, the number falls back to 1 and the field
        ' is reset to match.
        Try
            iAnsNr = CInt(Me.CmbAnsatzNr.Text)
        Catch ex As InvalidCastException
            ' Eingabe ist eine Character-Variable --> Ansatznummer auf 1 setzen
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbAnsatzNr.Text = "1"
            iAnsNr = 1
        End Try

        ' Numbers 1 to 9 are always accepted, and numbers above 9 only when gErweiterungAnsaetze
        ' is set. Zero and negative numbers are always rejected and reset to "1".
        If Not (gErweiterungAnsaetze And iAnsNr > 9) AndAlso (iAnsNr < 1 Or iAnsNr > 9) Then
            MsgBox("Ansatz-Nr. nicht zugelassen!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "SIEMI")
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbAnsatzNr.Text = "1"
            Me.CmbAnsatzNr.Focus()
        End If

        ' Calls the selection handler directly, so a typed or reset number is handled the same way
        ' as one picked from the list.
        CmbAnsatzNr_SelectedIndexChanged(sender, e)

    End Sub


    ''' <summary>
    ''' Loads the employee's eight hourly rates for the current company by short code. All eight are
    ''' set to 0 first, so an empty code or no matching row leaves only zeros.
    ''' </summary>
    Private Sub StdAnsMitLesen(ByVal strKurzz As String)
        'DATEN der Tarifloehne lesen.

        Dim strSQL As String

        ' Werte vorbereiten

        For iZaehler As Short = 0 To 7
            dblstdAnsMit(iZaehler) = 0
        Next

        ' Daten lesen.

        If strKurzz.Length > 0 Then

            Dim cnSIEMI As New SqlConnection
            Dim cmdSIEMI As New SqlCommand

            strSQL = "SELECT MitarbeiterId, StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, StundenAnsatz8 from mMitarbeiter where FirmaId = @FirmaId "
            strSQL &= " AND Kurzzeichen = @Kurzzeichen "

            cnSIEMI.ConnectionString = myConnectionString
            cnSIEMI.Open()

            Try

                cmdSIEMI.Connection = cnSIEMI
                cmdSIEMI.CommandText = strSQL
                cmdSIEMI.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' A VarChar parameter with size 6 cuts longer values to six characters before
                ' sending.
                cmdSIEMI.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz
                Dim rdrSIEMI As SqlDataReader = cmdSIEMI.ExecuteReader()

                ' If several rows match, the last one read wins. NULL rates become 0. GetDouble
                ' does no conversion, so the rate columns must be float.
                While (rdrSIEMI.Read())

                    If rdrSIEMI.IsDBNull(1) Then dblstdAnsMit(0) = 0 Else dblstdAnsMit(0) = rdrSIEMI.GetDouble(1)
                    If rdrSIEMI.IsDBNull(2) Then dblstdAnsMit(1) = 0 Else dblstdAnsMit(1) = rdrSIEMI.GetDouble(2)
                    If rdrSIEMI.IsDBNull(3) Then dblstdAnsMit(2) = 0 Else dblstdAnsMit(2) = rdrSIEMI.GetDouble(3)
                    If rdrSIEMI.IsDBNull(4) Then dblstdAnsMit(3) = 0 Else dblstdAnsMit(3) = rdrSIEMI.GetDouble(4)
                    If rdrSIEMI.IsDBNull(5) Then dblstdAnsMit(4) = 0 Else dblstdAnsMit(4) = rdrSIEMI.GetDouble(5)
                    If rdrSIEMI.IsDBNull(6) Then dblstdAnsMit(5) = 0 Else dblstdAnsMit(5) = rdrSIEMI.GetDouble(6)
                    If rdrSIEMI.IsDBNull(7) Then dblstdAnsMit(6) = 0 Else dblstdAnsMit(6) = rdrSIEMI.GetDouble(7)
                    If rdrSIEMI.IsDBNull(8) Then dblstdAnsMit(7) = 0 Else dblstdAnsMit(7) = rdrSIEMI.GetDouble(8)

                End While

                rdrSIEMI.Close()

            Catch errsql As SqlException
                ' After an SQL error, rates read before the failure remain and the rest stay 0.
                MsgBox(errsql.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            cmdSIEMI.Dispose()
            cnSIEMI.Close()
        End If

    End Sub

    ''' <summary>
    ''' Loads the service's eight rates, its default rate number and its factor. The rates and the
    ''' factor field are set to 0 first, while the default number is only written when a row is
    ''' read.
    ''' </summary>
    Private Sub LeistungenAnsaetzeLesen(ByVal strCode As String)
        'DATEN der Leistungsansaetze lesen.

        Dim strSQL As String

        Dim dblAnsFakt As Double
        ' Werte vorbereiten

        For iZaehler As Short = 0 To 7
            dblstdAnsLst(iZaehler) = 0
        Next
        Me.UneFaktorBetrag.Value = 0

        ' Daten lesen.

        If strCode.Trim.Length > 0 Then

            Dim cnSIEMI As New SqlConnection
            Dim cmdSIEMI As New SqlCommand

            strSQL = "SELECT LeistungenCode, StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, StundenAnsatz8, StundenAnsatzNr, Faktor from mLeistungen where FirmaId = @FirmaId "
            strSQL &= " AND LeistungenCode = @LeistungenCode "

            cnSIEMI.ConnectionString = myConnectionString
            cnSIEMI.Open()

            Try

                cmdSIEMI.Connection = cnSIEMI
                cmdSIEMI.CommandText = strSQL
                cmdSIEMI.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' The code is sent as an integer, so strCode must be numeric.
                cmdSIEMI.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = CInt(strCode)
                Dim rdrSIEMI As SqlDataReader = cmdSIEMI.ExecuteReader()

                While (rdrSIEMI.Read())

                    If rdrSIEMI.IsDBNull(1) Then dblstdAnsLst(0) = 0 Else dblstdAnsLst(0) = rdrSIEMI.GetDouble(1)
                    If rdrSIEMI.IsDBNull(2) Then dblstdAnsLst(1) = 0 Else dblstdAnsLst(1) = rdrSIEMI.GetDouble(2)
                    If rdrSIEMI.IsDBNull(3) Then dblstdAnsLst(2) = 0 Else dblstdAnsLst(2) = rdrSIEMI.GetDouble(3)
                    If rdrSIEMI.IsDBNull(4) Then dblstdAnsLst(3) = 0 Else dblstdAnsLst(3) = rdrSIEMI.GetDouble(4)
                    If rdrSIEMI.IsDBNull(5) Then dblstdAnsLst(4) = 0 Else dblstdAnsLst(4) = rdrSIEMI.GetDouble(5)
                    If rdrSIEMI.IsDBNull(6) Then dblstdAnsLst(5) = 0 Else dblstdAnsLst(5) = rdrSIEMI.GetDouble(6)
                    If rdrSIEMI.IsDBNull(7) Then dblstdAnsLst(6) = 0 Else dblstdAnsLst(6) = rdrSIEMI.GetDouble(7)
                    If rdrSIEMI.IsDBNull(8) Then dblstdAnsLst(7) = 0 Else dblstdAnsLst(7) = rdrSIEMI.GetDouble(8)
                    ' 0 means no default rate number, and BerechnenL then falls back to the
                    ' project's number.
                    If rdrSIEMI.IsDBNull(9) Then intStdAnsLstNr = 0 Else intStdAnsLstNr = rdrSIEMI.GetInt32(9)
                    If rdrSIEMI.IsDBNull(10) Then dblAnsFakt = 0 Else dblAnsFakt = rdrSIEMI.GetDouble(10)
                End While

                rdrSIEMI.Close()
            Catch errsql As SqlException
                MsgBox(errsql.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            cmdSIEMI.Dispose()
            cnSIEMI.Close()

            ' Written after the connection is closed. It stays 0 when no row matches or Faktor is
            ' NULL.
            Me.UneFaktorBetrag.Value = dblAnsFakt

        End If

    End Sub

    ''' <summary>
    ''' Reads the project's default rate number and its own amount. Afterwards the shown rate number
    ''' is replaced by the project default unless it is "9".
    ''' </summary>
    Private Sub ProjekteStdAns_Nr_Lesen(ByVal strCode As String)
        'DATEN des projekt-standardansatzes (Fall Pl) und der Standard-Ansatznummer Projekte lesen.

        Dim strSQL As String

        ' Werte vorbereiten

        dblstdAnsPro = 0
        ' Stays 1 when the code is empty or no project matches, so the shown number then becomes
        ' 1.
        intStdAnsProNr = 1

        ' Daten lesen.

        If strCode.Trim.Length > 0 Then

            Dim cnSIEMI As New SqlConnection
            Dim cmdSIEMI As New SqlCommand

            cnSIEMI.ConnectionString = myConnectionString
            cnSIEMI.Open()

            Try
                If strCode.Trim.Length > 0 Then

                    strSQL = "SELECT ProjekteId,AnsatzNummer,AnsatzBetrag from mProjekte where FirmaId = @FirmaId "
                    strSQL &= " AND ProjekteCode = @ProjekteCode "
                    cmdSIEMI.Connection = cnSIEMI
                    cmdSIEMI.CommandText = strSQL
                    cmdSIEMI.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    cmdSIEMI.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strCode


                    Dim rdrSIEMI As SqlDataReader = cmdSIEMI.ExecuteReader()

                    ' GetValue accepts any numeric column type for the amount, and the value is
                    ' converted when assigned to Double.
                    While (rdrSIEMI.Read())

                        'UPGRADE_WARNING: Daten von Objekt rdrSIEMI() in Integer werden möglicherweise nicht zugewiesen. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DAACD0B5-2B67-4C15-AFB7-1909AF48383B"'
                        If Not rdrSIEMI.IsDBNull(1) Then intStdAnsProNr = rdrSIEMI.GetInt32(1)
                        'UPGRADE_WARNING: Daten von Objekt rdrSIEMI() in Double werden möglicherweise nicht zugewiesen. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DAACD0B5-2B67-4C15-AFB7-1909AF48383B"'
                        If Not rdrSIEMI.IsDBNull(2) Then dblstdAnsPro = rdrSIEMI.GetValue(2)

                    End While

                    rdrSIEMI.Close()

                End If

            Catch errsql As SqlException
                MsgBox(gProjektBezeichnungEZ & "-Daten lesen: " & errsql.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            cmdSIEMI.Dispose()
            cnSIEMI.Close()

        End If

        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'

        If Me.CmbAnsatzNr.Text <> "9" Then
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbAnsatzNr.Text = intStdAnsProNr
        End If

    End Sub

    ''' <summary>
    ''' Applies the same range rule as the rate number check: out-of-range project numbers fall back
    ''' to 1.
    ''' </summary>
    Private Sub BerechnenP()
        'Berechnen Projekte
        'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If Not (gErweiterungAnsaetze And intStdAnsProNr > 9) AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
            intStdAnsProNr = 1
        End If

        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If (Me.CmbAnsatzNr.Text.Trim <> "9") Or (Me.UneAnsatzBetrag.Value = 0) Then

            ' Project number 9 takes the project's own amount ("P"). Any other number takes the
            ' employee rate with that number ("PM").
            If intStdAnsProNr = 9 Then
                Me.UneAnsatzBetrag.Value = dblstdAnsPro
                Me.LblAnsVon.Text = "P"
            Else
                'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Me.CmbAnsatzNr.Text = intStdAnsProNr
                If intStdAnsProNr > 9 Then
                    'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.UneAnsatzBetrag.Value = AnsatzMitLesen(MitarbeiterLesen(intMitarbeiterId), intStdAnsProNr)
                Else
                    'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                End If
                'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Me.LblAnsVon.Text = "PM"
            End If

        End If

    End Sub

    Private Sub BerechnenL()
        'Berechnen Leistungen

        Dim iAnsatzNr As Short
        'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        iAnsatzNr = CInt(Me.CmbAnsatzNr.Text.Trim)
        ' Zero and negative numbers are treated as 1. CInt needs a non-empty numeric field.
        If iAnsatzNr < 1 Then iAnsatzNr = 1

        ' Rate number 9 leaves the amount field untouched, so a typed amount stays. For 1 to 8 the
        ' order is: first the service's own rate for that number ("L"), then the employee rate for
        ' the service's default number ("LM"), then the employee rate for the project's default
        ' number ("PM").
        Select Case iAnsatzNr
            Case Is = 9        ' Ansatznummer 9

            Case Is < 9        ' Ansatznummer 1 bis 8
                ' Both rate arrays are zero-based, so rate number n reads index n - 1; for
                ' example, number 3 reads index 2. A service rate of 0 counts as missing and falls
                ' through to the default numbers.
                If dblstdAnsLst(iAnsatzNr - 1) > 0 Then        ' Standardansatz fuer Leistung existiert
                    'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.UneAnsatzBetrag.Value = dblstdAnsLst(iAnsatzNr - 1)
                    'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.LblAnsVon.Text = "L"
                Else
                    ' Uses the employee rate for the service's default number and shows that
                    ' number in the field.
                    If intStdAnsLstNr > 0 And intStdAnsLstNr < 9 Then        ' Standardansatznummer fuer Leistung 1 - 8
                        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsLstNr - 1)
                        'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.CmbAnsatzNr.Text = intStdAnsLstNr
                        'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.LblAnsVon.Text = "LM"
                    Else                                     ' Leistungen

                        ' Reloading the project also overwrites the shown number with the project
                        ' default unless it is "9".
                        ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text)
                        If Not (gErweiterungAnsaetze And intStdAnsProNr > 0) AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
                            intStdAnsProNr = 1
                        End If
                        'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.CmbAnsatzNr.Text = intStdAnsProNr
                        If intStdAnsProNr = 9 Then
                            Me.UneAnsatzBetrag.Value = dblstdAnsPro
                        ElseIf intStdAnsProNr > 9 Then
                            'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                            Me.CmbAnsatzNr.Text = intStdAnsProNr
                            'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                            Me.UneAnsatzBetrag.Value = AnsatzMitLesen(MitarbeiterLesen(intMitarbeiterId), intStdAnsProNr)
                        Else
                            'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                            Me.CmbAnsatzNr.Text = intStdAnsProNr
                            'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                            Me.UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                        End If
                        'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.LblAnsVon.Text = "PM"

                    End If

                End If
            ' Above 9 only employee rates apply, and the service's eight own rates are not read.
            ' The service's default number wins over the project's, and the shown number is
            ' replaced by whichever default is used.
            Case Is > 9
                If intStdAnsLstNr > 0 AndAlso intStdAnsLstNr <> 9 Then
                    'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.CmbAnsatzNr.Text = CStr(intStdAnsLstNr)
                    ' A default number above 9 is looked up through AnsatzMitLesen, because the
                    ' employee array holds only numbers 1 to 8.
                    If intStdAnsLstNr > 9 Then
                        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.UneAnsatzBetrag.Value = AnsatzMitLesen(MitarbeiterLesen(intMitarbeiterId), intStdAnsLstNr)
                    Else
                        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsLstNr - 1)
                    End If
                    'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.LblAnsVon.Text = "LM"
                Else
                    ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text)
                    If Not (gErweiterungAnsaetze And intStdAnsProNr > 9) AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
                        intStdAnsProNr = 1
                    End If
                    'UPGRADE_WARNING: Die Eigenschaft CmbAnsatzNr.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.CmbAnsatzNr.Text = intStdAnsProNr
                    If intStdAnsProNr = 9 Then
                        Me.UneAnsatzBetrag.Value = dblstdAnsPro
                    ElseIf intStdAnsProNr > 9 Then
                        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.UneAnsatzBetrag.Value = AnsatzMitLesen(MitarbeiterLesen(intMitarbeiterId), intStdAnsProNr)
                    Else
                        'UPGRADE_WARNING: Die Eigenschaft UneAnsatzBetrag.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                        Me.UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                    End If
                    'UPGRADE_WARNING: Die Eigenschaft LblAnsVon.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    Me.LblAnsVon.Text = "PM"
                End If

        End Select


    End Sub

    Private Sub DtpRapDat_ValueChanged(sender As Object, e As EventArgs)

        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        'UPGRADE_WARNING: Die Eigenschaft DtpRapDat.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        ' Nur Berechnunmg machen, wenn ein Datum erfasst ist
        Dim strSQL As String
        ' Stays 0 when no report matches, because SUM then returns NULL.
        Dim dblTotal As Double = 0

        'UPGRADE_WARNING: Die Eigenschaft DtpRapDat.Value hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If Me.DtpRapDat.Value > gdtpLeer Then

            strSQL = "SELECT Sum(Anzahl)AS SumAnzahl from mrapporte,mLeistungen"
            strSQL &= " where MitarbeiterId = @MitarbeiterId "
            strSQL &= " and RapporteDatum = @RapporteDatum "

            ' Die gewünschte Fakturenart laden.
            If CStr(gFakturenArt) = "1" Then
                strSQL &= " and (FakturenArt = 0 or FakturenArt = 1)"
            Else
                strSQL &= " and FakturenArt = @FakturenArt "
            End If
            strSQL &= " and mrapporte.LeistungenId=mLeistungen.LeistungenId"
            ' Only hour-based service codes count towards the day total: 100000 to 399999 and
            ' 900000 to 999999.
            strSQL &= " and ((mLeistungen.LeistungenCode between 100000 and 399999) or (mLeistungen.LeistungenCode between 900000 and 999999))"

            Dim cnSIEMI As New SqlConnection
            Dim cmdSIEMI As New SqlCommand

            cnSIEMI.ConnectionString = myConnectionString
            cnSIEMI.Open()

            Try

                cmdSIEMI.Connection = cnSIEMI
                cmdSIEMI.CommandText = strSQL
                cmdSIEMI.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                cmdSIEMI.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = gFakturenArt
                ' The date is compared for exact equality, so a differing time part on either side
                ' prevents a match.
                cmdSIEMI.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = Me.DtpRapDat.Value
                Dim rdrSIEMI As SqlDataReader = cmdSIEMI.ExecuteReader()

                ' GetDouble needs the sum to come back as float.
                While (rdrSIEMI.Read())

                    'UPGRADE_WARNING: Daten von Objekt rdrSIEMI() in Double werden möglicherweise nicht zugewiesen. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DAACD0B5-2B67-4C15-AFB7-1909AF48383B"'
                    If Not rdrSIEMI.IsDBNull(0) Then dblTotal = rdrSIEMI.GetDouble(0)

                End While

                rdrSIEMI.Close()
            Catch errsql As SqlException
                MsgBox("Fehler bei der Berechnung des Tagestotales: " & errsql.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try


            cmdSIEMI.Dispose()
            cnSIEMI.Close()

            'UPGRADE_WARNING: Die Eigenschaft TxtSaldo.Text hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            Me.TxtSaldo.Text = FncSetFormatControl(CStr(dblTotal)) & " Std."
            Seite1Geaendert()

        End If

    End Sub

    ''' <summary>
    ''' Each display switch only flips its check mark. AnzeigeAnpassen then lays out the form from
    ''' the menu states, so it must run after the flip.
    ''' </summary>
    Private Sub MnuFWAusEin_Click(sender As Object, e As EventArgs) Handles MnuFWAusEin.Click
        ' Stundenerfassung Ein- oder Ausblenden
        ' Formular anpassen

        If MnuFWAusEin.Checked Then
            MnuFWAusEin.Checked = False
        Else
            MnuFWAusEin.Checked = True
        End If

        AnzeigeAnpassen()

    End Sub

    Private Sub MnuProInfoAusEin_Click(sender As Object, e As EventArgs) Handles MnuProInfoAusEin.Click

        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuProInfoAusEin.Checked Then
            MnuProInfoAusEin.Checked = False
        Else
            MnuProInfoAusEin.Checked = True
        End If

        AnzeigeAnpassen()

    End Sub

    Private Sub MnuZeitAusEin_Click(sender As Object, e As EventArgs) Handles MnuZeitAusEin.Click
        ' Stundenerfassung Ein- oder Ausblenden
        ' Formular anpassen

        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuZeitAusEin.Checked Then
            MnuZeitAusEin.Checked = False
        Else
            MnuZeitAusEin.Checked = True
        End If

        AnzeigeAnpassen()

    End Sub

    ''' <summary>
    ''' Codes below 400000 or from 900000 up are time-based. An empty code counts as 0 and so is
    ''' time-based too, while codes 400000 to 899999 leave the time fields alone.
    ''' </summary>
    Private Sub MnuZeitStdMin_Click(sender As Object, e As EventArgs) Handles MnuZeitStdMin.Click
        ' Zeiteingabe in Stunden und Minuten umwandeln oder umgekehrt

        Dim intLstgNr As Integer

        If Me.CmbLeistungsCode.Text.Trim.Length = 0 Then
            intLstgNr = 0
        Else
            intLstgNr = CInt(Strings.Left(CmbLeistungsCode.Text, 6))
        End If

        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuZeitStdMin.Checked = True Then
            MnuZeitStdMin.Checked = False
            ' Leaving hours/minutes mode clears both fields, and UneAnzahl is not changed here.
            If intLstgNr < 400000 Or intLstgNr >= 900000 Then
                'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
                Me.UneStunden.Text = "0"
                'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
                Me.UneMinuten.Text = "0"
            End If
        Else
            MnuZeitStdMin.Checked = True
            If intLstgNr < 400000 Or intLstgNr >= 900000 Then
                Dim dblZeit As Double
                'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
                dblZeit = CDbl(Me.UneAnzahl.Text.Trim)
                'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
                Me.UneStunden.Text = CStr(Math.Floor(dblZeit))
                'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
                Me.UneMinuten.Text = CStr(Math.Round((dblZeit - CInt(Me.UneStunden.Text)) * 60, 0))
            End If

        End If

        AnzeigeAnpassen()

    End Sub

    ''' <summary>
    ''' When checked, the field moves early in the tab order (index 2); when unchecked, it moves
    ''' behind the others (102). gTabProNr keeps the choice.
    ''' </summary>
    Private Sub MnuTabProNr_Click(sender As Object, e As EventArgs) Handles MnuTabProNr.Click
        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuTabProNr.Checked = True Then
            MnuTabProNr.Checked = False
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbProjekteNummer.TabIndex = 102
            gTabProNr = False
        Else
            MnuTabProNr.Checked = True
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbProjekteNummer.TabIndex = 2
            gTabProNr = True
        End If

    End Sub

    ''' <summary>
    ''' Each tab switch uses the same pattern with an offset of 100 (3/103, 4/104, 6/106), so moved
    ''' fields keep their order among themselves.
    ''' </summary>
    Private Sub MnuTabAnsNr_Click(sender As Object, e As EventArgs) Handles MnuTabAnsNr.Click
        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuTabAnsNr.Checked = True Then
            MnuTabAnsNr.Checked = False
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbAnsatzNr.TabIndex = 103
            gTabAnsNr = False
        Else
            MnuTabAnsNr.Checked = True
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbAnsatzNr.TabIndex = 3
            gTabAnsNr = True
        End If

    End Sub

    Private Sub MnuTabAnsBet_Click(sender As Object, e As EventArgs) Handles MnuTabAnsBet.Click
        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuTabAnsBet.Checked = True Then
            MnuTabAnsBet.Checked = False
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.UneAnsatzBetrag.TabIndex = 104
            gTabAnsBet = False
        Else
            MnuTabAnsBet.Checked = True
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.UneAnsatzBetrag.TabIndex = 4
            gTabAnsBet = True
        End If

    End Sub

    ''' <summary>
    ''' Index 6 puts the description after the amount (4) when both switches are on.
    ''' </summary>
    Private Sub MnuTabLstBez_Click(sender As Object, e As EventArgs) Handles MnuTabLstBez.Click
        'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
        If MnuTabLstBez.Checked = True Then
            MnuTabLstBez.Checked = False
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbLeistungsbezeichnung.TabIndex = 106
            gTabLstBez = False
        Else
            MnuTabLstBez.Checked = True
            'UPGRADE_WARNING: Das Standardattribut der Steuerelemente wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36E7-77DC-44A9-8625-5499CB186316"'
            Me.CmbLeistungsbezeichnung.TabIndex = 6
            gTabLstBez = True
        End If

    End Sub
End Class
