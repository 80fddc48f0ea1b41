' Lays out the editing area of the report overview form and fills its project information labels
' from the database. AnzeigePosAnpassen splits the form height between the overview and edit
' panels, then stacks the optional input rows one below another according to menu checks and
' global switches, copying each menu check into a global flag. The rate handlers work out a rate
' amount from the chosen rate number, and switch the number to 9 when the user types an amount by
' hand. The read routines query mProjekte and mProjekteGruppen for the current firm gFirma and
' write text into LblProInfo and LblBemerkungen.
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc

Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each optional input row sits at CmbAnsatzNr.Top + intZeile * intAbstand, and intZeile only
    ''' grows for rows that are shown, so hidden rows close up. With gRapportJahr &gt; 0, foreign
    ''' currency and from/to time all on: Anzahl is on row 2, currency on row 3, time on row 4 and
    ''' Kommentar on row 5; with all of them off, Anzahl is on row 1 and Kommentar on row 2.
    ''' </summary>
    Public Sub AnzeigePosAnpassen()
        Dim intAbstand As Integer
        Dim intZeile As Integer
        ' The button row starts 5 pixels, scaled by gDPI_Faktor / 96, below the overview panel's
        ' bottom; e.g. Height 800 and gDPI_Faktor 96 give 350 + 5 = 355.
        Dim intTopButtons As Integer = CInt(Math.Round(Me.Height / 16 * 7) + Math.Round(5 / 96 * gDPI_Faktor))

        ' The overview panel takes 7/16 of the form height and the edit panel 8/16, starting at
        ' 8/16, which leaves a 1/16 strip between them for the buttons; Height 800 gives 350, a
        ' 400 panel at Top 400, and buttons at 355.
        PanelUebersicht.Height = CInt(Me.Height / 16 * 7)
        PanelBearbeiten.Height = CInt(Me.Height / 16 * 8)
        PanelBearbeiten.Top = CInt(Me.Height / 16 * 8)

        DataGridRapport.Top = CInt(BtnDelete.Top + BtnDelete.Height + Math.Round(10 / 96 * gDPI_Faktor))
        DataGridRapport.Left = LblKurzz.Location.X
        ' Precedence makes this TabPage1.Width minus LblKurzz.X * 2 * gDPI_Faktor / 96, so the
        ' grid keeps the label's offset as a margin on both sides at 96.
        DataGridRapport.Width = CInt(TabPage1.Width - LblKurzz.Location.X * 2 / 96 * gDPI_Faktor)
        DataGridRapport.Height = CInt(PanelUebersicht.Height - LblKurzz.Top - LblKurzz.Height - Math.Round(20 / 96 * gDPI_Faktor))

        'Buttons und Status-Anzeigen ausrichten
        Dim intDiffPanel As Integer = CInt((BtnNeuSave.Height - PanelTageszeiten.Height) / 2)
        ' Half the height difference centres the panel and labels vertically on the buttons; a
        ' 30-pixel button and a 16-pixel label give an offset of 7.
        Dim intDiffLabel As Integer = CInt((BtnNeuSave.Height - LblFakturiert.Height) / 2)
        BtnNeuSave.Top = intTopButtons
        BtnQuit.Top = intTopButtons
        BtnEinstellungen.Top = intTopButtons
        PanelTageszeiten.Top = intTopButtons + intDiffPanel
        LblFakturiert.Top = intTopButtons + intDiffLabel
        LblRapportArt.Top = intTopButtons + intDiffLabel
        LblVisum1abgegeben.Top = intTopButtons + intDiffLabel
        LblSpesenAbgerechnet.Top = intTopButtons + intDiffLabel

        ' Row pitch taken from the spacing of two fixed labels, used for every stacked row below.
        intAbstand = LblProjekt.Top - LblDatum.Top
        intZeile = 1

        ' The extra field takes its caption from gRapportZusatz and uses up one row ahead of
        ' Anzahl.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            TxtRapZusatz.Visible = True
            LblRapZusatz.Visible = True
            intZeile += 1
        Else
            TxtRapZusatz.Visible = False
            LblRapZusatz.Visible = False
        End If

        ' The per-quantity fields share the Anzahl row, so toggling them does not change intZeile.
        If gRapProAnzahl Then
            LblProAnz.Visible = True
            UneProAnzahl.Visible = True
            MnuProAnzahl.Visible = True
        Else
            LblProAnz.Visible = False
            UneProAnzahl.Visible = False
            MnuProAnzahl.Visible = False
        End If

        If gRapRabatt Then
            LblRabatt.Visible = True
            UneRabatt.Visible = True
            MnuRabatt.Visible = True
        Else
            LblRabatt.Visible = False
            UneRabatt.Visible = False
            MnuRabatt.Visible = False
        End If

        'Anzahl / Zeit
        UneAnzahl.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        CbAnzahlFesthalten.Top = UneAnzahl.Top
        LblAnzahl.Top = UneAnzahl.Top
        LblProAnz.Top = UneAnzahl.Top
        UneProAnzahl.Top = UneAnzahl.Top
        ' Unit, hours and minutes sit on the same row as the quantity; their visibility is set
        ' further down by MnuZeitStdMin.
        LblEinheit.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        UneStunden.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        UneMinuten.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        LblMin.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        LblStd.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        ' Moves past the Anzahl row, which is placed whether or not the optional fields around it
        ' are visible.
        intZeile += 1

        'Fremdwährung
        If MnuFWAusEin.Checked Then
            LblFW.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            UneAnzahlFW.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            CmbWaehrung.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            LblFW.Visible = True
            UneAnzahlFW.Visible = True
            CmbWaehrung.Visible = True
            ' The global flag is rewritten from the menu check on every call, as are gZeitAusEin,
            ' gTageszeitenEinAus, gZeitStdMin, gProInfoAusEin and gProVorschauAusEin below.
            gFWAusEin = True
            intZeile += 1
        Else
            LblFW.Visible = False
            UneAnzahlFW.Visible = False
            CmbWaehrung.Visible = False
            gFWAusEin = False
        End If

        'Zeit von / bis
        If MnuZeitAusEin.Checked Then
            LblZeit.Visible = True
            TxtZeitVon.Visible = True
            BtnVonZeit.Visible = True
            TxtZeitBis.Visible = True
            BtnBisZeit.Visible = True
            MnuZeitAusGrid.Visible = True
            MnuZeitEinGrid.Visible = True
            gZeitAusEin = True
            LblZeit.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            TxtZeitVon.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            ' The picker buttons are placed 3 pixels, unscaled, above their text boxes.
            BtnVonZeit.Top = CmbAnsatzNr.Top - 3 + intZeile * intAbstand
            TxtZeitBis.Top = CmbAnsatzNr.Top + intZeile * intAbstand
            BtnBisZeit.Top = CmbAnsatzNr.Top - 3 + intZeile * intAbstand
            intZeile += 1
        Else
            LblZeit.Visible = False
            TxtZeitVon.Visible = False
            BtnVonZeit.Visible = False
            TxtZeitBis.Visible = False
            BtnBisZeit.Visible = False
            MnuZeitAusGrid.Visible = False
            MnuZeitEinGrid.Visible = False
            gZeitAusEin = False
        End If

        ' The day-time panel sits on the button row, not on a stacked row, so intZeile stays
        ' unchanged.
        If MnuTageszeitEinAus.Checked Then
            gTageszeitenEinAus = True
            PanelTageszeiten.Visible = True
        Else
            gTageszeitenEinAus = False
            PanelTageszeiten.Visible = False
        End If

        If MnuZeitStdMin.Checked Then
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

        If MnuProInfoAusEin.Checked Then
            gProInfoAusEin = True
            PanelInfo.Visible = True
        Else
            gProInfoAusEin = False
            PanelInfo.Visible = False
        End If

        If MnuProVorschau.Checked Then
            gProVorschauAusEin = True
        Else
            gProVorschauAusEin = False
        End If

        ' PanelInfo gets 75% of the edit panel above gDPI_Faktor 100, otherwise 79%, minus a
        ' correction that shrinks as the form grows. With PanelBearbeiten 400, Height 800 and
        ' gDPI_Faktor 96: 316 - Round(10.05) = 306; with gDPI_Faktor 120: 300 - Round(12.56) =
        ' 287.
        If gDPI_Faktor > 100 Then
            PanelInfo.Height = CInt(Math.Round(PanelBearbeiten.Height / 100 * 75) - Math.Round(12 / Me.Height * 670 / 96 * gDPI_Faktor))
        Else
            PanelInfo.Height = CInt(Math.Round(PanelBearbeiten.Height / 100 * 79) - Math.Round(12 / Me.Height * 670 / 96 * gDPI_Faktor))
        End If

        'Kommentar / Bemerkung
        LblKommentar.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        TxtKommentar.Top = CmbAnsatzNr.Top + intZeile * intAbstand
        CbTextFest.Top = TxtKommentar.Top
        ' The helper buttons sit one button height below the top of the comment box, beside it.
        BtnTextKons.Top = TxtKommentar.Top + BtnTextKons.Size.Height
        BtnValidieren.Top = BtnTextKons.Top
        BtnKopieren1.Top = BtnTextKons.Top
        ' The comment box gets 1.35 times half the PanelInfo height remaining below its top
        ' offset; e.g. 306 and an offset of 150 give (156 / 2) * 1.35 = 105.3, so 105, and the
        ' remark box below then gets Round(52.5) = 52, since Math.Round rounds halves to even.
        TxtKommentar.Height = CInt((PanelInfo.Height - (TxtKommentar.Top - PanelInfo.Top)) / 2 * 1.35)
        LblProInfo.Height = CInt(PanelInfo.Height - Math.Round(12 / 96 * gDPI_Faktor))

        ' The remark block starts directly under the comment box, so it moves when the comment
        ' height changes.
        LblBemerkung.Top = TxtKommentar.Top + TxtKommentar.Height
        TxtBemerkung.Top = LblBemerkung.Top
        TxtBemerkung.Height = CInt(Math.Round(TxtKommentar.Height / 2, 0))
        CbTextFestBem.Top = TxtBemerkung.Top
        BtnTextKonsBem.Top = TxtBemerkung.Top + BtnTextKonsBem.Size.Height
        BtnValidierenBem.Top = BtnTextKonsBem.Top
        BtnKopieren2.Top = BtnTextKonsBem.Top

        ' PbBudget.Left is relative to PanelInfo, so adding PanelInfo.Left lines the status labels
        ' up with the budget bar in the coordinates of PanelInfo's container.
        LblRapportArt.Left = PanelInfo.Left + PbBudget.Left
        LblFakturiert.Left = PanelInfo.Left + PbBudget.Left
        LblSpesenAbgerechnet.Left = PanelInfo.Left + PbBudget.Left
        LblVisum1abgegeben.Left = PanelInfo.Left + PbBudget.Left

        ' With preview off, every MDI sibling named FrmRapporteUebersichtProjekt is closed; the
        ' form must be an MDI child, because ParentForm is used without a check for Nothing.
        If MnuProVorschau.Checked Then
            LetzteProjektLeistungenAnzeigen(0)
        Else
            'Projekt-Vorschau schliessen
            Dim frmKinder() As Form = Me.ParentForm.MdiChildren
            If frmKinder.Length > 0 Then
                For intI As Integer = 0 To frmKinder.Length - 1
                    If frmKinder(intI).Name = "FrmRapporteUebersichtProjekt" Then
                        frmKinder(intI).Close()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only while bolChange is set. Without gErweiterungAnsaetze, numbers outside 1 to 9
    ''' become 1; with it, any positive number stays, and 0 or below still becomes 1. Rate 9 takes
    ''' the project rate ("P"), numbers above 9 take the employee assignment ("M"), and 1 to 8 take
    ''' the list rate at index n - 1 if it is above 0 ("L"), otherwise the employee rate ("M"). E.g.
    ''' rate 3 with a list rate of 0 and an employee rate of 120 gives 120 and "M".
    ''' </summary>
    Private Sub CmbAnsatzNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAnsatzNr.SelectionChanged
        If bolChange Then
            Dim intAnsNr As Short

            intAnsNr = CShort(CInt(CmbAnsatzNr.Text))
            If gErweiterungAnsaetze And intAnsNr > 0 Then
            Else
                If intAnsNr < 1 Or intAnsNr > 9 Then intAnsNr = 1
            End If
            If intAnsNr = 9 Then
                UneAnsatzBetrag.Value = dblstdAnsPro
                LblAnsVon.Text = "P"
            ElseIf intAnsNr > 9 Then
                'Ansatz holen aus Mitarbeiter-Zuteilung
                UneAnsatzBetrag.Value = ModuleTools.AnsatzMitLesen(CmbKurzzeichen.Text.Trim, intAnsNr)
                LblAnsVon.Text = "M"
            Else
                If dblstdAnsLst(intAnsNr - 1) > 0 Then
                    UneAnsatzBetrag.Value = dblstdAnsLst(intAnsNr - 1)
                    LblAnsVon.Text = "L"
                Else
                    UneAnsatzBetrag.Value = dblstdAnsMit(intAnsNr - 1)
                    LblAnsVon.Text = "M"
                End If
            End If
            Call SeiteGeaendert()
            ' Unless gTabAnsNr is set, the combo gets the fixed tab index 108.
            If gTabAnsNr = False Then CmbAnsatzNr.TabIndex = 108
        End If
    End Sub

    ''' <summary>
    ''' Stores the amount on entry so that Leave can tell whether the user changed it.
    ''' </summary>
    Private Sub UneAnsatzBetrag_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnsatzBetrag.Enter
        dblStdAnsatzAlt = UneAnsatzBetrag.Value
    End Sub

    ''' <summary>
    ''' A hand-edited amount turns the rate into number 9. The typed value is saved first and
    ''' written back after the rate number is set, so it stays even if the rate-number handler has
    ''' put the project rate in its place.
    ''' </summary>
    Private Sub UneAnsatzBetrag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnsatzBetrag.Leave

        'Bei geändertem Ansatz-Betrag, Ansatz-Nr. wechseln
        If dblStdAnsatzAlt <> UneAnsatzBetrag.Value Then
            dblStdAnsatzAlt = UneAnsatzBetrag.Value
            CmbAnsatzNr.Text = "9"
            UneAnsatzBetrag.Value = dblStdAnsatzAlt
        End If

        ' Unless gTabAnsBet is set, the amount field gets the fixed tab index 109.
        If gTabAnsBet = False Then UneAnsatzBetrag.TabIndex = 109

        'TabIndex letzte Spalte merken
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Clears both labels, then reads Bemerkungen3 and Bemerkungen4 of the project into
    ''' LblBemerkungen joined by " / ". "x" and "y" give "x / y"; a null or blank Bemerkungen3 with
    ''' "y" gives " / y". A blank code runs no query. LblProInfo is left empty here.
    ''' </summary>
    Private Sub ProInfoKurzEinlesen(ByVal strProjekteCode As String)

        'Info zum Projekt Einlesen BemerkungsFelder
        Dim strSQL As String
        Dim SQLconn As New SqlConnection
        Dim SQLcmd As New SqlClient.SqlCommand
        Dim SQLreader As SqlClient.SqlDataReader

        LblProInfo.Text = ""
        LblBemerkungen.Text = ""

        SQLconn.ConnectionString = myConnectionString
        SQLconn.Open()

        Try
            If strProjekteCode.Trim.Length > 0 Then

                strSQL = "SELECT Bemerkungen3, Bemerkungen4"
                strSQL = strSQL & " from mProjekte where FirmaId = @FirmaId "
                strSQL = strSQL & " AND ProjekteCode = @ProjekteCode  "
                SQLcmd.Connection = SQLconn
                SQLcmd.CommandText = strSQL
                SQLcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SQLcmd.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode
                SQLreader = SQLcmd.ExecuteReader
                ' When Bemerkungen3 is non-blank it replaces the label text; when Bemerkungen4 is
                ' non-blank it is appended, row by row.
                While SQLreader.Read
                    If SQLreader.IsDBNull(0) = False Then
                        If SQLreader.GetString(0).Trim.Length > 0 Then LblBemerkungen.Text = SQLreader.GetString(0)
                    End If
                    If SQLreader.IsDBNull(1) = False Then
                        If SQLreader.GetString(1).Trim.Length > 0 Then LblBemerkungen.Text = LblBemerkungen.Text & " / " & SQLreader.GetString(1)
                    End If
                End While

                SQLreader.Close()
            End If
            SQLcmd.Dispose()

        Catch ex As SqlException
            ' On an SqlException the message is shown, and the connection is still closed below.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")

        End Try
        SQLconn.Close()
        SQLconn.Dispose()

        ' The remark label is shown only when it holds non-blank text.
        If LblBemerkungen.Text.Trim.Length > 0 Then
            LblBemerkungen.Visible = True
        Else
            LblBemerkungen.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Resets budget, hours budget and limit to 0, so a blank or unknown project leaves them at 0.
    ''' It then builds LblProInfo from the address, remarks 1 and 2, the person in charge, the
    ''' department, and budget and limit lines. Remarks 3 and 4 go to LblBemerkungen as in
    ''' ProInfoKurzEinlesen. Then come the currency and the VAT note.
    ''' </summary>
    Private Sub ProInfoEinlesen(ByVal strProjekteCode As String)
        'Info zum Projekt Einlesen (Budget/Limite/Währung) BemerkungsFelder
        Dim strSQL As String
        Dim SQLconn As New SqlConnection
        Dim SQLcmd As New SqlClient.SqlCommand
        Dim SQLreader As SqlClient.SqlDataReader
        Dim intAdressenId As Int32
        Dim intMitarbeiter As Int32
        Dim intAbteilung As Int32
        Dim intWaehrung As Int32
        Dim intProjektId As Int32

        dblLimiteInfo = 0
        dblBudgetInfo = 0
        dblBudgetStdInfo = 0

        LblProInfo.Text = ""
        LblBemerkungen.Text = ""

        SQLconn.ConnectionString = myConnectionString
        SQLconn.Open()

        Try
            If strProjekteCode.Trim.Length > 0 Then

                'In Tabelle Projekte checken, ob Projekt existiert

                strSQL = "SELECT AdressenId, PersonenKonto, FibuKonto, Bemerkungen1, Bemerkungen2, Bemerkungen3, Bemerkungen4,"
                ' Columns are read by position below, so this order fixes the indexes: 3 to 6
                ' Bemerkungen1 to 4, 7 ProjekteGruppen, 8 Zustaendig, 9 AbteilungId, 12 Budget, 13
                ' BudgetStd, 14 Limite, 15 LimiteStd, 16 WaehrungId, 17 MWSTBerechnen, 18
                ' ProjekteId.
                strSQL = strSQL & "ProjekteGruppen, Zustaendig, AbteilungId, AnsatzNummer, AnsatzBetrag, Budget, BudgetStd, Limite, LimiteStd, WaehrungId, MWSTBerechnen, ProjekteId"
                strSQL = strSQL & " from mProjekte where FirmaId = @FirmaId "
                strSQL = strSQL & " AND ProjekteCode = @ProjekteCode "
                SQLcmd.Connection = SQLconn
                SQLcmd.CommandText = strSQL
                SQLcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                SQLcmd.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProjekteCode

                SQLreader = SQLcmd.ExecuteReader

                While SQLreader.Read

                    'Adridaten
                    If SQLreader.IsDBNull(0) Then
                        intAdressenId = 0
                    Else
                        intAdressenId = SQLreader.GetInt32(0)
                    End If
                    ' A null address id is passed as 0.
                    LblProInfo.Text = ModuleTools.AdressenLesen(intAdressenId, True, False, False, False)
                    LblProInfo.Text &= ControlChars.NewLine

                    'Bemerkungen aufbauen
                    If SQLreader.IsDBNull(3) = False Or SQLreader.IsDBNull(4) = False Or _
                        SQLreader.IsDBNull(5) = False Or SQLreader.IsDBNull(6) = False Then
                        ' The header is added when any of remarks 1 to 4 is non-null, even if only
                        ' remarks 3 or 4, which go to LblBemerkungen, are present, or all are
                        ' blank.
                        LblProInfo.Text &= ControlChars.NewLine & "Bemerkungen: " & ControlChars.NewLine
                        If SQLreader.IsDBNull(3) = False Then
                            If SQLreader.GetString(3).Trim.Length > 0 Then LblProInfo.Text &= SQLreader.GetString(3) & ControlChars.NewLine
                        End If
                        If SQLreader.IsDBNull(4) = False Then
                            If SQLreader.GetString(4).Trim.Length > 0 Then LblProInfo.Text &= SQLreader.GetString(4) & ControlChars.NewLine
                        End If

                        If SQLreader.IsDBNull(5) = False Then
                            If SQLreader.GetString(5).Trim.Length > 0 Then LblBemerkungen.Text = SQLreader.GetString(5)
                        End If

                        If SQLreader.IsDBNull(6) = False Then
                            If SQLreader.GetString(6).Trim.Length > 0 Then LblBemerkungen.Text = LblBemerkungen.Text & " / " & SQLreader.GetString(6)
                        End If
                        LblProInfo.Text &= ControlChars.NewLine
                    End If

                    'Projektgruppen
                    If SQLreader.IsDBNull(7) = False Then
                        Dim strPGruppen As String = SQLreader.GetString(7)
                        ' A non-null group column adds only a blank line to the text.
                        LblProInfo.Text &= ControlChars.NewLine
                    End If

                    'Mitarbeiter
                    If SQLreader.IsDBNull(8) = False Then
                        intMitarbeiter = SQLreader.GetInt32(8)
                        If intMitarbeiter > 0 Then
                            LblProInfo.Text &= "Zuständig: " & vbTab & ModuleTools.MitarbeiterLesen(intMitarbeiter) & ControlChars.NewLine
                        End If
                    End If

                    'Abteilung
                    If SQLreader.IsDBNull(9) = False Then
                        intAbteilung = SQLreader.GetInt32(9)
                        If intAbteilung > 0 Then
                            LblProInfo.Text &= "Abteilung: " & vbTab & ModuleTools.AbteilungLesen(intAbteilung) & ControlChars.NewLine
                        End If
                    End If

                    LblProInfo.Text &= ControlChars.NewLine

                    'Budget
                    If SQLreader.IsDBNull(12) = False Then
                        If IsNumeric(SQLreader.GetDouble(12)) Then
                            dblBudgetInfo = SQLreader.GetDouble(12)
                        Else
                            dblBudgetInfo = 0
                        End If
                    Else
                        dblBudgetInfo = 0
                    End If
                    If SQLreader.IsDBNull(13) = False Then
                        If IsNumeric(SQLreader.GetDouble(13)) Then
                            dblBudgetStdInfo = SQLreader.GetDouble(13)
                        Else
                            dblBudgetStdInfo = 0
                        End If
                    Else
                        dblBudgetStdInfo = 0
                    End If
                    If SQLreader.IsDBNull(14) = False Then
                        If IsNumeric(SQLreader.GetDouble(14)) Then
                            dblLimiteInfo = SQLreader.GetDouble(14)
                        Else
                            dblLimiteInfo = 0
                        End If
                    Else
                        dblLimiteInfo = 0
                    End If

                    ' The budget and limit lines, and the call with the project id, are used only
                    ' when gStatus is below 6. The hours limit is shown but not stored.
                    If gStatus < 6 Then
                        If SQLreader.IsDBNull(12) = False Then LblProInfo.Text &= "Budget Betrag: " & vbTab & ModuleTools.FncSetFormatControl(dblBudgetInfo) & ControlChars.NewLine
                        If SQLreader.IsDBNull(13) = False Then LblProInfo.Text &= "Budget Std.: " & vbTab & ModuleTools.FncSetFormatControl(dblBudgetStdInfo) & ControlChars.NewLine
                        If SQLreader.IsDBNull(14) = False Then LblProInfo.Text &= "Limite Betrag: " & vbTab & ModuleTools.FncSetFormatControl(dblLimiteInfo) & ControlChars.NewLine
                        If SQLreader.IsDBNull(15) = False Then LblProInfo.Text &= "Limite Std.: " & vbTab & ModuleTools.FncSetFormatControl(SQLreader.GetDouble(15)) & ControlChars.NewLine

                        If SQLreader.IsDBNull(18) = False Then
                            intProjektId = SQLreader.GetInt32(18)
                            If intProjektId > 0 Then
                                OffeneLeistungenLesen(intProjektId)
                            End If
                        End If

                    End If

                    If SQLreader.IsDBNull(16) = False Then
                        intWaehrung = SQLreader.GetInt32(16)
                        If intWaehrung > 0 Then
                            ' No line break follows the currency, so the VAT note below continues
                            ' on the same line.
                            LblProInfo.Text &= "Währung: " & vbTab & ModuleTools.WaehrungLesen(intWaehrung)
                        End If
                    End If

                    If SQLreader.IsDBNull(17) = False Then
                        ' MWSTBerechnen is read as a string, and only "1" adds the note.
                        If SQLreader.GetString(17) = "1" Then
                            LblProInfo.Text &= " Projekt OHNE MWST!" & ControlChars.NewLine
                        End If

                    End If

                End While

                SQLreader.Close()
            End If
            SQLcmd.Dispose()

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")

        End Try
        SQLconn.Close()
        SQLconn.Dispose()


        If LblBemerkungen.Text.Trim.Length > 0 Then
            LblBemerkungen.Visible = True
        Else
            LblBemerkungen.Visible = False
        End If

    End Sub

    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        'Info zum Projekt Projekt Gruppen einlesen
        Dim SQLconn As New SqlConnection
        Dim SQLcmd As New SqlClient.SqlCommand
        Dim SQLreader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim strZeile As String

        'Valid Gruppen suchen
        Dim strGrCode As String = ""
        ' An empty group string is replaced by ModuleTools.LeereProjektgruppe before conversion;
        ' if the result is still empty, no query runs.
        If strProjektGruppen = "" Then strProjektGruppen = ModuleTools.LeereProjektgruppe

        If strProjektGruppen <> "" Then
            strGrCode = ModuleTools.ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        If strGrCode <> "" Then
            'Wenn Projekt-Gruppen eingetragen sind, Code und Beschreibung anzeigen
            strSQL = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            ' strGrCode is inserted verbatim between the parentheses, so ProjektGruppenReturn must
            ' return a valid SQL value list; only FirmaId is passed as a parameter.
            strSQL = strSQL & "FirmaID = @FirmaId and Code In (" & strGrCode & ") Order By Code"

            SQLconn.ConnectionString = myConnectionString
            SQLconn.Open()

            Try
                SQLcmd.Connection = SQLconn
                SQLcmd.CommandText = strSQL
                SQLcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                SQLreader = SQLcmd.ExecuteReader
                ' Each group adds "Code<Tab>Beschreibung" lines, ordered by code, to LblProInfo
                ' without clearing it first, so they follow whatever text is already there.
                While SQLreader.Read
                    strZeile = SQLreader.GetString(1)
                    strZeile &= vbTab
                    strZeile &= SQLreader.GetString(2)

                    LblProInfo.Text &= strZeile & ControlChars.NewLine
                End While

                SQLreader.Close()

            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            Finally
                ' The Finally block closes the connection whether the read succeeded or failed.
                SQLconn.Close()
                SQLconn.Dispose()
            End Try
        End If
    End Sub

End Class
