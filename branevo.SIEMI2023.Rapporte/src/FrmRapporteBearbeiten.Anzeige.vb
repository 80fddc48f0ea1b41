Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinGrid
Imports DocumentFormat.OpenXml.Spreadsheet
Imports branevo.SIEMI2023.Stammdaten

Partial Public Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form

#Region "Anzeige anpassen"

    ''' <summary>
    ''' Lays out the edit form from the system parameters and the display menu toggles. Rows are
    ''' stacked below CmbAnsatzNr in steps of intSchrittweite, and intAbschnitt counts how many
    ''' steps down the next row goes. The menu states are also copied into gFWAusEin, gZeitAusEin,
    ''' gZeitStdMin and gProInfoAusEin. Example with a report year, currency and time all shown: the
    ''' Anzahl row sits at step 2, the currency row at step 3, the time row at step 4 and the
    ''' comment at step 5.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        '
        ' System- und Benutzerparamenter berücksichtige
        '
        Dim intSchrittweite As Integer = LblProjekt.Top - LblDatum.Top
        ' Row counter below CmbAnsatzNr; each optional row that is shown raises it by one and
        ' moves every later row down by one step.
        Dim intAbschnitt As Integer = 1

        ' A report year adds its own row. The label text comes from gRapportZusatz, and the extra
        ' step pushes the Anzahl row and everything below it down.
        If gRapportJahr > 0 Then
            LblRapJahr.Text = gRapportZusatz
            TxtRapJahr.Visible = True
            LblRapJahr.Visible = True
            intAbschnitt += 1
        Else
            TxtRapJahr.Visible = False
            LblRapJahr.Visible = False
        End If


        ' Only visibility is set here. A row for these controls is reserved further down, and only
        ' when the currency row is hidden.
        If gRapProAnzahl Then
            LblProAnz.Visible = True
            UneProAnzahl.Visible = True
        Else
            LblProAnz.Visible = False
            UneProAnzahl.Visible = False
        End If

        ' The discount controls only change visibility and never consume a row, so they do not
        ' shift the layout.
        If gRapRabatt Then
            LblRabatt.Visible = True
            UneRabatt.Visible = True
        Else
            LblRabatt.Visible = False
            UneRabatt.Visible = False
        End If


        ' Anzahl and its unit share one row, which is the current row after the optional year row.
        UneAnzahl.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        LblAnzahl.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        LblEinheit.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite


        ' Hours and minutes use the same row as Anzahl; whether they are visible is decided
        ' further down by MnuZeitStdMin.
        UneStunden.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        UneMinuten.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        LblMin.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        LblStd.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite

        ' Moves past the Anzahl row so the next optional row lands below it.
        intAbschnitt += 1

        'wenn Fremdwährung angezeigt werden soll
        If MnuFWAusEin.Checked Then
            ' The currency row takes the current step and then advances the counter. gFWAusEin
            ' mirrors the menu state for code outside this method.
            LblFW.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            UneAnzahlFW.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            CmbWaehrung.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            LblFW.Visible = True
            UneAnzahlFW.Visible = True
            CmbWaehrung.Visible = True
            gFWAusEin = True
            intAbschnitt += 1
        Else
            ' When the currency row is hidden, a step is still consumed if gRapProAnzahl is set.
            ' That keeps the space below Anzahl free for the project count controls.
            LblFW.Visible = False
            UneAnzahlFW.Visible = False
            CmbWaehrung.Visible = False
            gFWAusEin = False
            'hier bei keiner FW Ausgabe muss ein Dorschritt sein
            If gRapProAnzahl Then intAbschnitt += 1
        End If

        'wenn Zeit angezeigt werden soll
        If MnuZeitAusEin.Checked Then
            ' The from/to time row is shown and placed on the current step, and the counter then
            ' advances. gZeitAusEin mirrors the menu state.
            LblZeit.Visible = True
            TxtZeitVon.Visible = True
            BtnVonZeit.Visible = True
            TxtZeitBis.Visible = True
            BtnBisZeit.Visible = True
            gZeitAusEin = True
            ' All five time controls get the same Top so they line up on one row.
            LblZeit.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            TxtZeitVon.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            BtnVonZeit.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            TxtZeitBis.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            BtnBisZeit.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
            intAbschnitt += 1
        Else
            ' A hidden time row consumes no step, so the comment block moves up by one row.
            LblZeit.Visible = False
            TxtZeitVon.Visible = False
            BtnVonZeit.Visible = False
            TxtZeitBis.Visible = False
            BtnBisZeit.Visible = False
            gZeitAusEin = False
        End If


        'wenn Zeit-Stunden/Minuten angezeigt werden soll
        If MnuZeitStdMin.Checked Then
            ' Only visibility changes here, because these controls already sit on the Anzahl row.
            ' ZeitBerechnen reads gZeitStdMin to decide whether to split a computed Anzahl into
            ' hours and minutes.
            LblStd.Visible = True
            LblMin.Visible = True
            UneStunden.Visible = True
            UneMinuten.Visible = True
            gZeitStdMin = True
        Else
            LblStd.Visible = False
            LblMin.Visible = False
            UneStunden.Visible = False
            UneMinuten.Visible = False
            gZeitStdMin = False
        End If

        'wenn die Infos zu der Pro im Formular angezeigt werden sollen
        If MnuProInfoAusEin.Checked Then
            ' The wider form makes room for LblProInfo, which ProInfoEinlesen fills with the
            ' project details. The narrower width is used when that label is hidden.
            gProInfoAusEin = True
            LblProInfo.Visible = True
            Me.Width = 1000
        Else
            gProInfoAusEin = False
            LblProInfo.Visible = False
            Me.Width = 700
        End If

        'jetzt die fixen Felder unten platzieren
        LblKommentar.Top = CmbAnsatzNr.Top + intAbschnitt * intSchrittweite
        ' The comment box and its text button align with the comment label on the first row after
        ' all optional rows.
        TxtKommentar.Top = LblKommentar.Top
        BtnTextKons.Top = TxtKommentar.Top

        ' The validate button follows the text button, so both move together with the comment row.
        BtnValidieren.Top = BtnTextKons.Top

        'und die Grösse verändern:
        TxtKommentar.Height = CInt(((Me.Height - 
                                TxtKommentar.Top - 
                                ToolStripStatusLabel2.Height - 
                                Int(1.8 * intSchrittweite)) / 2) * 1.3)

        'jetzt die Bemerkungszeilen
        LblBemerkung.Top = TxtKommentar.Top + TxtKommentar.Height
        ' The comment height is half of the space left below the comment box, times 1.3. Example:
        ' form height 700, comment top 300, status label 22 and step 30 give Int(54) = 54, then
        ' (700-300-22-54)/2*1.3 = 210.6, so CInt gives 211.
        TxtBemerkung.Top = LblBemerkung.Top
        ' The remark box is half as tall as the comment box. With 211 this gives 105.5, which CInt
        ' rounds to even, giving 106.
        TxtBemerkung.Height = CInt(TxtKommentar.Height / 2)
        BtnTextKonsB.Top = TxtBemerkung.Top

        ' Both remark buttons sit on the top edge of the remark box.
        BtnValidierenB.Top = BtnTextKonsB.Top
    End Sub

#End Region

#Region "CmbAnsatzNr"

    ''' <summary>
    ''' Proposes a rate amount for the selected rate number and marks its source in LblAnsVon. P
    ''' means the own amount dblstdAnsPro for number 9, L means the list value dblstdAnsLst when it
    ''' is above zero, and M means the client value dblstdAnsMit otherwise. After that,
    ''' Seite1Geaendert is called.
    ''' </summary>
    Private Sub CmbAnsatzNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAnsatzNr.SelectionChanged
        '
        ' wird auf 1 gesetzt wenn die Benützer alle Ansätze löschen und ohne
        ' neue Werte zu speichern selber einen Ansatz eintragen möchten.
        '
        Dim intAnsNrV As Short = CInt(CmbAnsatzNr.Text)

        'wenn über die Pfeile eine andere Nummer gewählt wird dann Min.- Max.- Grenzen beachten!!
        If intAnsNrV < 1 Or intAnsNrV > 9 Then
            ' Numbers outside 1 to 9, for example reached through the arrows, fall back to rate 1.
            intAnsNrV = 1
        End If

        ' Number 9 always takes the separately kept own amount and never uses the arrays.
        If intAnsNrV = 9 Then
            'den Eigenen Betrag check
            UneAnsatzBetrag.Value = dblstdAnsPro
            LblAnsVon.Text = "P"
        Else
            ' The arrays are zero-based, so rate n reads index n-1. Example: rate 3 with
            ' dblstdAnsLst(2) = 0 falls through to dblstdAnsMit(2) and shows M.
            If dblstdAnsLst(intAnsNrV - 1) > 0 Then
                'wenn in der Liste ein Wert steht dann den vorschlagen
                UneAnsatzBetrag.Value = dblstdAnsLst(intAnsNrV - 1)
                LblAnsVon.Text = "L"
            Else
                'ansonsten wieder den aus dem Mandanten lesen
                UneAnsatzBetrag.Value = dblstdAnsMit(intAnsNrV - 1)
                LblAnsVon.Text = "M"
            End If
        End If

        'beim ersten aufrufbedarf kann noch nicht geändert werden
        Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Remembers the amount on entering the field, so leaving it can tell whether the user typed a
    ''' new value.
    ''' </summary>
    Private Sub TxtAnsatzBetrag_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnsatzBetrag.Enter
        dblStdAnsatzAlt = UneAnsatzBetrag.Value
    End Sub

    ''' <summary>
    ''' A changed amount switches the rate number to 9, the own amount. The typed value is then
    ''' written back, so it stays in the field even if the number change reloads a stored amount.
    ''' </summary>
    Private Sub TxtAnsatzBetrag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnsatzBetrag.Leave
        If dblStdAnsatzAlt <> UneAnsatzBetrag.Value Then
            dblStdAnsatzAlt = UneAnsatzBetrag.Value
            CmbAnsatzNr.Text = "9"
            UneAnsatzBetrag.Value = dblStdAnsatzAlt
        End If
    End Sub

#End Region

#Region "ProInformationen anzeigen"
    ''' <summary>
    ''' Shows only the project remarks Bemerkungen3 and Bemerkungen4 in LblBemerkungen, joined by "
    ''' / ". Both labels are cleared first, so a blank code or no matching project leaves them
    ''' empty. The connection is opened before the Try, and SQL errors inside it are shown in a
    ''' message box.
    ''' </summary>
    Private Sub ProInfoKurzEinlesen(ByVal strProjekteCode As String)

        Dim strSQL As String

        LblProInfo.Text = ""
        LblBemerkungen.Text = ""

        Dim mySqlVerbindungC As New SqlConnection
        Dim mySqlcmdC As New SqlCommand

        mySqlVerbindungC.ConnectionString = myConnectionString
        mySqlVerbindungC.Open()

        Try
            ' A blank or whitespace-only code skips the query, and the labels stay cleared.
            If strProjekteCode.Trim.Length > 0 Then

                strSQL = "SELECT Bemerkungen3, Bemerkungen4"
                strSQL += " from mProjekte where FirmaId = @FirmaId "
                strSQL += " AND ProjekteCode = @ProjekteCode "

                mySqlcmdC.Connection = mySqlVerbindungC
                mySqlcmdC.CommandText = strSQL

                ' The project is looked up by firm and code, so the same code in another firm is
                ' not found.
                mySqlcmdC.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                mySqlcmdC.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode

                Dim mySqlReaderC As SqlDataReader
                mySqlReaderC = mySqlcmdC.ExecuteReader()

                ' Each row rebuilds the text only when Bemerkungen3 is not empty, and Bemerkungen4
                ' is always appended. With several matching rows, the later rows build on what the
                ' earlier rows left.
                While mySqlReaderC.Read()
                    If Not mySqlReaderC.IsDBNull(0) Then
                        If mySqlReaderC.GetString(0).Trim.Length > 0 Then
                            LblBemerkungen.Text = mySqlReaderC.GetString(0)
                        End If
                    End If
                    If Not mySqlReaderC.IsDBNull(1) Then
                        If mySqlReaderC.GetString(1).Trim.Length > 0 Then
                            ' Example: "A" and "B" give "A / B". A null or blank first column with
                            ' "B" gives " / B".
                            LblBemerkungen.Text = LblBemerkungen.Text & " / " & mySqlReaderC.GetString(1)
                        End If
                    End If

                End While

                mySqlReaderC.Close()
            End If
        Catch mySqlExceptionC As SqlException
            MsgBox(mySqlExceptionC.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        mySqlcmdC.Dispose()
        mySqlVerbindungC.Close()

    End Sub

    ''' <summary>
    ''' Builds the multi-line project information text in LblProInfo in a fixed order: client
    ''' address, remarks, responsible person, department, budget and limits, open services,
    ''' currency, a no-VAT note and finally the project groups. It also fills LblBemerkungen the
    ''' same way ProInfoKurzEinlesen does. Column indexes refer to the positions in the SELECT list.
    ''' </summary>
    Private Sub ProInfoEinlesen(ByVal strProjekteCode As String)

        Dim strSQL As String
        Dim strProjektGruppen As String = ""
        Dim intAbteilung As Integer
        Dim intVerantw As Integer
        Dim intAuftraggeber As Integer
        Dim intWaehrungId As Integer
        Dim intOffeneLeistungen As Integer
        Dim dblLimiteBetrag As Double = 0

        LblProInfo.Text = ""
        LblBemerkungen.Text = ""

        Dim mySqlVerbindungC As New SqlConnection
        Dim mySqlcmdC As New SqlCommand

        mySqlVerbindungC.ConnectionString = myConnectionString
        mySqlVerbindungC.Open()

        Try
            If strProjekteCode.Trim.Length > 0 Then

                strSQL = "SELECT AdressenId, PersonenKonto, FibuKonto, Bemerkungen1, Bemerkungen2, Bemerkungen3, Bemerkungen4,"
                strSQL += "ProjekteGruppen, Zustaendig, AbteilungId, AnsatzNummer, AnsatzBetrag, Budget, BudgetStd, Limite, LimiteStd, WaehrungId, MWSTBerechnen, ProjekteId"
                strSQL += " from mProjekte where FirmaId = @FirmaId "
                strSQL += " AND ProjekteCode = @ProjekteCode "

                mySqlcmdC.Connection = mySqlVerbindungC
                mySqlcmdC.CommandText = strSQL

                mySqlcmdC.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                mySqlcmdC.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode

                Dim mySqlReaderC As SqlDataReader
                mySqlReaderC = mySqlcmdC.ExecuteReader()

                While mySqlReaderC.Read()
                    ' A null client id is passed on as 0 to AdressenLesen.
                    If mySqlReaderC.IsDBNull(0) Then
                        intAuftraggeber = 0
                    Else
                        intAuftraggeber = mySqlReaderC.GetInt32(0)
                    End If
                    LblProInfo.Text = AdressenLesen(intAuftraggeber, True, False, False, False)

                    LblProInfo.Text += vbNewLine

                    ' The remarks heading appears as soon as any of the four remark columns is
                    ' non-null, even when every one of them is blank.
                    If Not mySqlReaderC.IsDBNull(3) Or
                            Not mySqlReaderC.IsDBNull(4) Or
                            Not mySqlReaderC.IsDBNull(5) Or
                            Not mySqlReaderC.IsDBNull(6) Then

                        LblProInfo.Text += vbNewLine & "Bemerkungen: " & vbNewLine

                        If Not mySqlReaderC.IsDBNull(3) Then
                            If mySqlReaderC.GetString(3).Trim.Length > 0 Then
                                LblProInfo.Text += mySqlReaderC.GetString(3) & vbNewLine
                            End If
                        End If
                        If Not mySqlReaderC.IsDBNull(4) Then
                            If mySqlReaderC.GetString(4).Trim.Length > 0 Then
                                LblProInfo.Text += mySqlReaderC.GetString(4) & vbNewLine
                            End If
                        End If
                        If Not mySqlReaderC.IsDBNull(5) Then
                            If mySqlReaderC.GetString(5).Trim.Length > 0 Then
                                LblProInfo.Text += mySqlReaderC.GetString(5) & vbNewLine
                                ' Bemerkungen3 and Bemerkungen4 also feed LblBemerkungen with the
                                ' same " / " joining as the short version.
                                LblBemerkungen.Text = mySqlReaderC.GetString(5)
                            End If
                        End If
                        If Not mySqlReaderC.IsDBNull(6) Then
                            If mySqlReaderC.GetString(6).Trim.Length > 0 Then
                                LblProInfo.Text += mySqlReaderC.GetString(6) & vbNewLine
                                LblBemerkungen.Text = LblBemerkungen.Text & " / " & mySqlReaderC.GetString(6)
                            End If
                        End If
                        LblProInfo.Text += vbNewLine
                    End If

                    ' The group codes are only kept here. They are resolved after the reader is
                    ' closed, by ProjektGruppenLesen on its own connection.
                    If Not mySqlReaderC.IsDBNull(7) Then
                        strProjektGruppen = mySqlReaderC.GetString(7)
                        LblProInfo.Text += vbNewLine
                    End If

                    ' A responsible person id of zero or less adds no line.
                    If Not mySqlReaderC.IsDBNull(8) Then
                        intVerantw = mySqlReaderC.GetInt32(8)
                        If intVerantw > 0 Then
                            LblProInfo.Text += "Zuständig: " & vbTab & MitarbeiterLesen(intVerantw) & vbNewLine
                        End If
                    End If

                    If Not mySqlReaderC.IsDBNull(9) Then
                        intAbteilung = mySqlReaderC.GetInt32(9)
                        If intAbteilung > 0 Then
                            LblProInfo.Text += "Abteilung: " & vbTab &
                                        AbteilungLesen(intAbteilung) & vbNewLine
                        End If
                    End If

                    '
                    ' auf die nächste Seite
                    '
                    LblProInfo.Text += vbNewLine

                    ' Budget, limit and hour values each go through FncSetFormatControl and are
                    ' only printed when the column is non-null.
                    If Not mySqlReaderC.IsDBNull(12) Then
                        LblProInfo.Text += "Budget Betrag: " & vbTab &
                                    FncSetFormatControl(mySqlReaderC.GetDouble(12)) & vbNewLine
                    End If

                    If Not mySqlReaderC.IsDBNull(13) Then
                        LblProInfo.Text += "Budget Std.: " & vbTab &
                                    FncSetFormatControl(mySqlReaderC.GetDouble(13)) & vbNewLine
                    End If

                    ' The limit amount is kept in dblLimiteBetrag as well as printed.
                    If Not mySqlReaderC.IsDBNull(14) Then
                        If IsNumeric(mySqlReaderC.GetDouble(14)) Then
                            dblLimiteBetrag = mySqlReaderC.GetDouble(14)
                        Else
                            dblLimiteBetrag = 0
                        End If
                        LblProInfo.Text += "Limite Betrag: " & vbTab &
                                    FncSetFormatControl(mySqlReaderC.GetDouble(14)) & vbNewLine
                    End If

                    If Not mySqlReaderC.IsDBNull(15) Then
                        LblProInfo.Text += "Limite Std.: " & vbTab &
                                    FncSetFormatControl(mySqlReaderC.GetDouble(15)) & vbNewLine
                    End If

                    ' hier noch die offenen Leistungen lesen:
                    If Not mySqlReaderC.IsDBNull(18) Then
                        ' Column 18 is ProjekteId. It is passed to OffeneLeistungenLesen, whose
                        ' lines are appended here, between the limits and the currency.
                        intOffeneLeistungen = mySqlReaderC.GetInt32(18)

                        If intOffeneLeistungen > 0 Then
                            'da wir anhand der ProjekteId die Summe der offenen Leistungen lesen möchten muss ein Parameter der
                            'ProjekteId an die unten aufgerufene SUB übergeben werden
                            OffeneLeistungenLesen(intOffeneLeistungen)
                        End If

                    End If

                    ' A currency id of zero or less prints no currency line.
                    If Not mySqlReaderC.IsDBNull(16) Then
                        intWaehrungId = mySqlReaderC.GetInt32(16)

                        If intWaehrungId > 0 Then
                            'auf die nächste Seite
                            LblProInfo.Text += vbNewLine
                            LblProInfo.Text += "Währung: " & vbTab &
                                    WaehrungLesen(intWaehrungId) & vbNewLine
                        End If
                    End If

                    ' MWSTBerechnen is compared as the string "1" to print the no-VAT note.
                    If Not mySqlReaderC.IsDBNull(17) Then
                        If mySqlReaderC.GetString(17) = "1" Then
                            LblProInfo.Text += vbNewLine
                            LblProInfo.Text += "Projekt OHNE MWST!" & vbNewLine
                        End If
                    End If

                End While

                '
                ' cin Reader schliessen
                '
                mySqlReaderC.Close()

                '
                ' wenn es Gruppenzuordnungen gibt
                '
                If strProjektGruppen.Trim.Length > 0 Then
                    ' The group heading uses gProjektBezeichnungEZ as its prefix.
                    ' ProjektGruppenLesen then appends one line per group below it.
                    LblProInfo.Text += vbNewLine
                    LblProInfo.Text += vbNewLine & gProjektBezeichnungEZ & "gruppen: " & vbNewLine
                    ProjektGruppenLesen(strProjektGruppen)
                End If

            End If
        Catch mySqlExceptionC As SqlException
            MsgBox(mySqlExceptionC.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        mySqlcmdC.Dispose()
        mySqlVerbindungC.Close()
    End Sub

    ''' <summary>
    ''' Appends one line per project group, as Code, a tab and the description, ordered by code and
    ''' limited to the current firm. An empty group string is first replaced by
    ''' LeereProjektgruppe(). ProjektGruppenReturn turns the string into the code list used by the
    ''' query.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)

        Dim mySqlVerbindung As New SqlConnection
        Dim mySqlcmd As New SqlCommand
        Dim strSQL As String
        Dim strCodeGruppe As String = ""
        Dim strZeile As String

        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If

        If strProjektGruppen IsNot "" Then
            strCodeGruppe = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        If strCodeGruppe IsNot "" Then
            ' The code list from ProjektGruppenReturn is placed verbatim inside IN (...), so it
            ' must already be in SQL list syntax. Only FirmaId is passed as a parameter.
            strSQL = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            strSQL += "FirmaID = @FirmaId and Code In (" & strCodeGruppe & ") Order By Code"

            mySqlVerbindung.ConnectionString = myConnectionString
            mySqlVerbindung.Open()

            Try

                mySqlcmd.Connection = mySqlVerbindung
                mySqlcmd.CommandText = strSQL

                mySqlcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                Dim mySqlReader As SqlDataReader
                mySqlReader = mySqlcmd.ExecuteReader()

                ' Code and Beschreibung are read with GetString, so both columns are expected to
                ' be non-null.
                While mySqlReader.Read()

                    strZeile = mySqlReader.GetString(1)
                    strZeile += Chr(9)
                    strZeile += mySqlReader.GetString(2)
                    LblProInfo.Text += strZeile & vbNewLine

                End While

                mySqlReader.Close()
            Catch mySqlException As SqlException
                MsgBox(mySqlException.Message, MsgBoxStyle.Critical, "SIEMI")
            Finally
                mySqlcmd.Dispose()
                mySqlVerbindung.Close()
            End Try
        End If

        mySqlcmd.Dispose()
        mySqlVerbindung.Close()
    End Sub

    ''' <summary>
    ''' Sums the project's not yet billed report lines (FakturenArt = 0) by ranges of LeistungenCode
    ''' and appends open hours, open N-hours and the open amount to LblProInfo. An id of zero or
    ''' less appends nothing. With no open lines, no rows come back and the three lines still print
    ''' zeros.
    ''' </summary>
    Private Sub OffeneLeistungenLesen(ByVal intProjekteId As Integer)

        Dim strSQL As String
        Dim dblOffeneStunden As Double
        Dim dblOffenerBetragLeistungen As Double
        Dim dblOffenerSpesen As Double
        Dim dblOffenerAbzug As Double
        Dim dblOffeneSpesenPausch As Double
        Dim dblOffeneNStunden As Double

        dblOffeneStunden = 0
        dblOffenerBetragLeistungen = 0
        dblOffenerSpesen = 0
        dblOffenerAbzug = 0
        dblOffeneSpesenPausch = 0
        dblOffeneNStunden = 0

        If intProjekteId > 0 Then

            Dim mySqlVerbindung As New SqlConnection
            Dim mySqlcmd As New SqlCommand

            strSQL = "SELECT mLeistungen.LeistungenCode, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, A.MitarbeiterId, A.AnsatzBetrag, "
            strSQL += "A.Anzahl, A.LeistungenFaktor, A.ProjekteId,"
            ' Each scalar subquery totals one code range over all open lines of the project. Hours
            ' use 100000–399999, the service amount uses codes below 400000 (quantity × rate ×
            ' factor), deductions use 700200–700499, expenses use 400000–699999 (quantity ×
            ' factor), flat expenses use 700000–700299, and N-hours use 900000–999999.
            strSQL += "( Select sum(mRapporte.Anzahl)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode between 100000 and 399999) And mRapporte.ProjekteId = @ProjekteId AND mRapporte.FakturenArt = 0) as Stunden, "
            strSQL += "( Select sum(mRapporte.Anzahl * mRapporte.AnsatzBetrag * mRapporte.LeistungenFaktor)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode < 400000) And mRapporte.ProjekteId = @ProjekteId AND mRapporte.FakturenArt = 0 ) as StdFranken, "
            strSQL += "( Select sum(mRapporte.anzahl)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode >= 700200 and  mLeistungen.LeistungenCode < 700500) And mRapporte.ProjekteId = @ProjekteId AND mRapporte.FakturenArt = 0 )  as AbzuegeFranken, "
            strSQL += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode >= 400000 and mLeistungen.LeistungenCode < 700000)  And mRapporte.ProjekteId = @ProjekteId  AND mRapporte.FakturenArt = 0)  as SpesenFranken,  "
            strSQL += "( Select sum(mRapporte.anzahl)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode >= 700000 and  mLeistungen.LeistungenCode < 700300) And mRapporte.ProjekteId = @ProjekteId AND mRapporte.FakturenArt = 0 )  as SpesenPauschFranken,  "
            strSQL += "( Select sum(mRapporte.anzahl)  "
            strSQL += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSQL += "Where (mLeistungen.LeistungenCode between 900000 and 999999)  And mRapporte.ProjekteId = @ProjekteId AND mRapporte.FakturenArt = 0) as NStunden "

            ' The outer FROM returns one row per open report line of the project. Every row
            ' carries the same subquery totals, so the values depend only on whether any row
            ' exists.
            strSQL += " FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) "
            strSQL += " INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) "
            strSQL += " WHERE A.ProjekteId = @ProjekteId "
            strSQL += " AND A.FakturenArt= 0 "

            mySqlVerbindung.ConnectionString = myConnectionString
            mySqlVerbindung.Open()

            Try

                mySqlcmd.Connection = mySqlVerbindung
                mySqlcmd.CommandText = strSQL

                mySqlcmd.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                Dim mySqlReader As SqlDataReader
                mySqlReader = mySqlcmd.ExecuteReader()

                ' Each row overwrites the totals with identical values rounded to two decimals. A
                ' null total, when a range has no lines, leaves its variable at 0.
                While mySqlReader.Read()
                    'die beiden Negativen Werte abziehen rechnen!!
                    If Not mySqlReader.IsDBNull(8) Then
                        dblOffeneStunden = Round(mySqlReader.GetDouble(8), 2)
                    End If
                    If Not mySqlReader.IsDBNull(9) Then
                        dblOffenerBetragLeistungen = Round(mySqlReader.GetDouble(9), 2)
                    End If
                    If Not mySqlReader.IsDBNull(10) Then ' minus!!
                        dblOffenerAbzug = Round(mySqlReader.GetDouble(10), 2)
                    End If
                    If Not mySqlReader.IsDBNull(11) Then 'plus!!
                        dblOffenerSpesen = Round(mySqlReader.GetDouble(11), 2)
                    End If
                    If Not mySqlReader.IsDBNull(12) Then
                        dblOffeneSpesenPausch = Round(mySqlReader.GetDouble(12), 2)
                    End If
                    If Not mySqlReader.IsDBNull(13) Then
                        dblOffeneNStunden = Round(mySqlReader.GetDouble(13), 2)
                    End If
                End While

                '
                ' En Reader schliessen
                '
                mySqlReader.Close()
            Catch mySqlException As SqlException
                MsgBox(mySqlException.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            '
            ' die Verbindung wieder schliessen
            '
            mySqlcmd.Dispose()
            mySqlVerbindung.Close()

            ' The lines are appended after the connection is closed, so only the totals gathered
            ' before any SQL error are shown.
            LblProInfo.Text += vbNewLine

            LblProInfo.Text += "offene Std.: " & vbTab &
                                    FncSetFormatControl(dblOffeneStunden) & vbNewLine

            LblProInfo.Text += "offene n. Std.: " & vbTab &
                                    FncSetFormatControl(dblOffeneNStunden) & vbNewLine


            ' Open amount = services − deductions + expenses + flat expenses. Example: 1200 − 50 +
            ' 80 + 30 = 1260.
            LblProInfo.Text += "offener Betrag: " & vbTab &
                                            FncSetFormatControl(dblOffenerBetragLeistungen - dblOffenerAbzug + dblOffenerSpesen + dblOffeneSpesenPausch) & vbNewLine

        End If

    End Sub

#End Region

#Region "ZeitBerechnen"

    ''' <summary>
    ''' Stamps the current time of day as the start time and recomputes the quantity.
    ''' </summary>
    Private Sub BtnVonZeit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnVonZeit.Click
        TxtZeitVon.Text = CStr(TimeOfDay)
        ZeitBerechnen()
    End Sub

    ''' <summary>
    ''' Stamps the current time of day as the end time and recomputes the quantity.
    ''' </summary>
    Private Sub BtnBisZeit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBisZeit.Click
        TxtZeitBis.Text = CStr(TimeOfDay)
        ZeitBerechnen()
    End Sub

    ''' <summary>
    ''' Turns the from/to times into the quantity in hours, rounded up to the next full 3-minute
    ''' step. Example: 08:00 to 08:10 is 600 seconds; steps of 3, 6 and 9 minutes give 180, 360 and
    ''' 540 seconds, so the loop stops at 12 minutes and sets 12/60 = 0.2 hours. A zero or negative
    ''' span stops at the first step and gives 0.05.
    ''' </summary>
    Private Sub ZeitBerechnen()

        ' Nothing is computed until both time fields contain text.
        If Not TxtZeitVon.Text Is "" And Not TxtZeitBis.Text Is "" Then

            Try
                ' CDate parses the text in the current culture. Unparsable text raises a
                ' FormatException or InvalidCastException, which the filtered Catch turns into a
                ' message.
                Dim intSekunden As Long = DateDiff(DateInterval.Second, CDate(TxtZeitVon.Text), CDate(TxtZeitBis.Text))
                Dim dblStunden As Double

                ' intZeitStufe counts minutes in steps of 3, while intZeitMinuten holds that step
                ' converted to seconds for comparison with intSekunden.
                Dim intZeitStufe As Integer = 3
                Dim intZeitMinuten As Integer
                Dim boolSchleife As Boolean = True

                While (boolSchleife = True)
                    intZeitMinuten = intZeitStufe * 60

                    If intSekunden <= intZeitMinuten Then
                        UneAnzahl.Text = intZeitStufe / 60
                        boolSchleife = False
                    Else
                        intZeitStufe = intZeitStufe + 3
                    End If
                End While

                If gZeitStdMin Then
                    dblStunden = UneAnzahl.Value
                    ' Splits the decimal hours when hours/minutes display is on. Example: 1.75
                    ' becomes 1 hour and Round(0.75 × 60) = 45 minutes.
                    UneStunden.Value = Math.Floor(dblStunden)
                    UneMinuten.Value = Math.Round(((dblStunden - UneStunden.Value) * 60), 0)
                End If

            Catch mySendException As Exception When TypeOf mySendException Is FormatException OrElse TypeOf mySendException Is InvalidCastException
                MsgBox("Bitte gültige Zeit erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                Exit Sub
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the quantity from the hour and minute fields when the hour field is left. Minutes
    ''' are rounded to twentieths of an hour, which is 3-minute steps.
    ''' </summary>
    Private Sub UneStd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneStunden.Leave
        Dim dblAnzahl As Double

        Try
            ' Example: 2 hours 10 minutes gives 10/60 × 20 = 3.33, which rounds to 3, and 3/20 =
            ' 0.15, so the quantity is 2.15.
            dblAnzahl = CInt(UneStunden.Value) + Round((CInt(UneMinuten.Value) / 60) * 20) / 20
            UneAnzahl.Value = dblAnzahl
        Catch mySendException As FormatException
            ' On a format error the hour field is selected and refocused so the user can correct
            ' it directly.
            MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            UneStunden.SelectAll()
            UneStunden.Focus()
        End Try
    End Sub

#End Region

End Class
