Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

#Region " Mitarbeiter, Anzeige "

    ''' <summary>
    ''' Fills both employee combos (entry and overview tab) with the firm's active employees. With
    ''' gEigeneDaten only the user's own abbreviation is listed.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        ' PopulateMitarbeiter: the abbreviations are read with their own connection, and each one
        ' goes into both combos in the same order, so the entry tab and the overview tab offer
        ' identical lists.
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand("SELECT Kurzzeichen FROM mMitarbeiter WHERE FirmaId = @FirmaId AND Status = '0' ORDER BY Kurzzeichen", myConnection)
        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        ' Both combos are cleared before the query runs, so after a SqlException they stay empty
        ' rather than keeping the previous firm's list.
        CmbKurzzeichen.Items.Clear()
        CmbKurzzeichen1.Items.Clear()
        Try
            myConnection.Open()
            Dim myReader As SqlDataReader = myCommand.ExecuteReader()
            While myReader.Read()
                ' Rows with a NULL abbreviation are skipped. Values are trimmed so that padded
                ' column values can match gKurzz.
                If Not myReader.IsDBNull(0) Then
                    Dim strKurzz As String = myReader.GetString(0).Trim
                    ' Comparison binds tighter than Not, and Not tighter than Or. So with
                    ' gEigeneDaten off every row is added, and with it on only the row equal to
                    ' gKurzz is added.
                    If Not gEigeneDaten Or strKurzz = gKurzz Then
                        CmbKurzzeichen.Items.Add(strKurzz)
                        CmbKurzzeichen1.Items.Add(strKurzz)
                    End If
                End If
            End While
            myReader.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        ' The command and connection are released after the Try, so a caught SqlException still
        ' releases them.
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the entry fields for a new report while bolChange is off. Date, project and the held
    ''' values stay for the next entry.
    ''' </summary>
    Private Sub DatenAnzeigeLoeschen()
        ' bolChange is saved and cleared so that handlers which test it, such as the grid and
        ' employee handlers, ignore the control changes below. It is restored at the end.
        Dim bolChangeLast As Boolean = bolChange
        bolChange = False
        ' Rate number "1" and amount 0 are the new-entry defaults. DatenLesen uses the same "1"
        ' when AnsatzNummer is NULL.
        CmbAnsatzNr.Text = "1"
        UneAnsatzBetrag.Value = 0
        ' The hold check boxes keep the service code and name, the quantity, the comment and the
        ' remark of the previous entry, for entering several similar lines in a row.
        If Not CbLstFesthalten.Checked Then
            CmbLeistungsCode.Text = ""
            CmbLeistungsbezeichnung.Text = ""
        End If
        If Not CbAnzahlFesthalten.Checked Then
            UneAnzahl.Value = 0
            ' ProAnzahl resets to 1, not 0, matching the default DatenLesen uses for a NULL value.
            UneProAnzahl.Value = 1
        End If
        UneStunden.Value = 0
        UneMinuten.Value = 0
        UneAnzahlFW.Value = 0
        UneRabatt.Value = 0
        CmbWaehrung.Text = ""
        TxtZeitVon.Text = ""
        TxtZeitBis.Text = ""
        If Not CbTextFest.Checked Then TxtKommentar.Text = ""
        If Not CbTextFestBem.Checked Then TxtBemerkung.Text = ""
        LblEinheit.Text = ""
        ' The status labels and flags are reset, so a new entry is never shown as invoiced, signed
        ' off or settled.
        LblFakturiert.Visible = False
        LblVisum1abgegeben.Visible = False
        LblSpesenAbgerechnet.Visible = False
        bolFakturiert = False
        bolVisum1abgegeben = False
        bolSpesenAbgerechnet = False
        ' intRapporteIdEdit = 0 marks that no stored report is loaded. DatenLesen sets it to the
        ' id it loads.
        intRapporteIdEdit = 0
        bolChange = bolChangeLast
    End Sub

    ''' <summary>
    ''' Loads the report gRapporteId into the entry fields.
    ''' </summary>
    Private Sub DatenLesen()
        ' An id of zero or below means a new entry. Nothing is loaded, and the fields, the flags
        ' and intRapporteIdEdit stay as they are.
        If gRapporteId <= 0 Then Exit Sub
        Dim bolChangeLast As Boolean = bolChange
        bolChange = False
        ' The reader below reads these columns by ordinal (0 = RapporteDatum … 19 = FixSpesen), so
        ' adding or reordering columns means changing those indices. Because of the INNER JOINs, a
        ' report without a matching project or service returns no row.
        Dim strSQL As String = "SELECT mRapporte.RapporteDatum, mRapporte.AnsatzNummer, mRapporte.Jahr, mRapporte.Anzahl, mRapporte.ZeitIn, mRapporte.ZeitOut, " _
                & "mRapporte.FakturenArt, mProjekte.ProjekteCode, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, " _
                & "mRapporte.Kommentar, mRapporte.AnsatzBetrag, mRapporte.WaehrungId, mRapporte.AnzahlFW, mRapporte.ProAnzahl, mRapporte.Rabatt, " _
                & "mRapporte.Bemerkung, mRapporte.Visum1, mRapporte.FixSpesen " _
                & "FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " _
                & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
                & "WHERE mRapporte.RapporteId = @RapporteId"
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand(strSQL, myConnection)
        myCommand.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = gRapporteId
        Try
            myConnection.Open()
            Dim rdr As SqlDataReader = myCommand.ExecuteReader()
            If rdr.Read() Then
                If Not rdr.IsDBNull(0) Then DtpRapDat.Value = rdr.GetDateTime(0)
                ' dtRapDatLast takes the picker value even when the stored date is NULL, in which
                ' case the picker keeps its previous date.
                dtRapDatLast = DtpRapDat.Value
                ' A NULL FakturenArt counts as "0". Only "1" and "2" set bolFakturiert.
                gFakturenArt = CChar(If(rdr.IsDBNull(6), "0", rdr.GetString(6)))
                bolFakturiert = (gFakturenArt = "1" Or gFakturenArt = "2")
                ' The project is set, then SetProjekteNummerItem and PopulateLeistungen run. Only
                ' after that is CmbLeistungsCode.Text assigned and its SelectedIndex read.
                CmbProjekteCode.Text = If(rdr.IsDBNull(7), "", rdr.GetString(7))
                SetProjekteNummerItem()
                PopulateLeistungen()
                If Not rdr.IsDBNull(8) Then
                    ' The code text is built as "code - name", e.g. 100100 and "Planung" give
                    ' "100100 - Planung". The name combo is moved to the same index only when that
                    ' index exists in both lists.
                    CmbLeistungsCode.Text = rdr.GetInt32(8) & " - " & If(rdr.IsDBNull(9), "", rdr.GetString(9))
                    If CmbLeistungsCode.SelectedIndex >= 0 And CmbLeistungsbezeichnung.Items.Count > CmbLeistungsCode.SelectedIndex Then
                        CmbLeistungsbezeichnung.SelectedIndex = CmbLeistungsCode.SelectedIndex
                    End If
                End If
                LblEinheit.Text = If(rdr.IsDBNull(10), "", rdr.GetString(10))
                ' A NULL rate number shows as "1".
                CmbAnsatzNr.Text = If(rdr.IsDBNull(1), "1", CStr(rdr.GetInt32(1)))
                ' The Jahr column goes into TxtRapZusatz.
                TxtRapZusatz.Text = If(rdr.IsDBNull(2), "", rdr.GetString(2))
                Dim dblAnzahl As Double = If(rdr.IsDBNull(3), 0, rdr.GetDouble(3))
                UneAnzahl.Value = dblAnzahl
                ' Hours and minutes are shown for time codes, e.g. 7.75 gives 7 h 45 min.
                UneStunden.Value = Math.Floor(dblAnzahl)
                ' The fraction of an hour becomes rounded minutes, e.g. 1.3 gives 1 h and 0.3 × 60
                ' = 18 min, and 0.333 gives 0 h and 19.98 rounded to 20 min.
                UneMinuten.Value = Math.Round((dblAnzahl - Math.Floor(dblAnzahl)) * 60, 0)
                TxtZeitVon.Text = If(rdr.IsDBNull(4), "", rdr.GetString(4))
                TxtZeitBis.Text = If(rdr.IsDBNull(5), "", rdr.GetString(5))
                TxtKommentar.Text = If(rdr.IsDBNull(11), "", rdr.GetString(11).Trim)
                UneAnsatzBetrag.Value = If(rdr.IsDBNull(12), 0, rdr.GetDouble(12))
                Dim intFWId As Integer = If(rdr.IsDBNull(13), 0, rdr.GetInt32(13))
                UneAnzahlFW.Value = If(rdr.IsDBNull(14), 0, rdr.GetDouble(14))
                UneProAnzahl.Value = If(rdr.IsDBNull(15), 1, rdr.GetDouble(15))
                UneRabatt.Value = If(rdr.IsDBNull(16), 0, rdr.GetDouble(16))
                TxtBemerkung.Text = If(rdr.IsDBNull(17), "", rdr.GetString(17).Trim)
                ' Any non-NULL Visum1 value is converted with CBool. The expenses flag is set only
                ' when FixSpesen, trimmed, equals "1".
                bolVisum1abgegeben = Not rdr.IsDBNull(18) AndAlso CBool(rdr.GetValue(18))
                bolSpesenAbgerechnet = Not rdr.IsDBNull(19) AndAlso CStr(rdr.GetValue(19)).Trim = "1"
                ' The reader is closed here, before WaehrungLesen and the radio buttons are
                ' handled. After this point only the currency id read into intFWId is needed.
                rdr.Close()
                ' Ids 0 (NULL) and 1 show no currency.
                CmbWaehrung.Text = If(intFWId > 1, WaehrungLesen(intFWId), "")
                ' FakturenArt "8" selects tasks and "9" selects budget, and every other value
                ' selects report. Setting Checked raises CheckedChanged, not the Click event
                ' RbRapport_Click handles, so strRapportArt1 and strRapportArt2 and the grid are
                ' not changed here.
                If gFakturenArt = "8" Then
                    RbAufgaben.Checked = True
                ElseIf gFakturenArt = "9" Then
                    RbBudget.Checked = True
                Else
                    RbRapport.Checked = True
                End If
            Else
                rdr.Close()
            End If
        Catch ex As SqlException
            MsgBox("Daten Lesen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        ' These steps run whether or not a row was found or read. intRapporteIdEdit takes
        ' gRapporteId, and the labels show the current flag values.
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
        intRapporteIdEdit = gRapporteId
        LblFakturiert.Visible = bolFakturiert
        LblVisum1abgegeben.Visible = bolVisum1abgegeben
        LblSpesenAbgerechnet.Visible = bolSpesenAbgerechnet
        ' The attachments are shown for the same id, after the reader and connection are released.
        AnzeigeAnhang(gRapporteId)
        bolChange = bolChangeLast
    End Sub

    ''' <summary>
    ''' Shows the report of the active grid row, or gRapporteId when no row is active.
    ''' </summary>
    Private Sub DatenAnzeigen()
        ' Cell 0 of a grid row holds the RapporteId. Without an active row, the current
        ' gRapporteId is read again.
        If DataGridRapport.ActiveRow IsNot Nothing Then
            gRapporteId = DataGridRapport.ActiveRow.Cells(0).Value
        End If
        DatenLesen()
        ' AnzeigeBearbeitenAnpassen runs after the fields are filled.
        AnzeigeBearbeitenAnpassen()
    End Sub

    ''' <summary>
    ''' Activates and selects the grid row of the report intRapporteId.
    ''' </summary>
    Private Sub ZeileMarkieren(ByVal intRapporteId As Integer)
        ' strAktion = "keine" makes DataGridRapport_AfterSelectChange skip reading while the row
        ' is marked from code. It is reset to "" afterwards.
        strAktion = "keine"
        For Each row As UltraGridRow In DataGridRapport.Rows
            If CInt(row.Cells(0).Value) = intRapporteId Then
                ' The old selection is cleared first, so only this row stays selected, and
                ' GewaehlteRapporteIds then returns just its id. If no row matches, the selection
                ' is left unchanged.
                DataGridRapport.Selected.Rows.Clear()
                DataGridRapport.ActiveRow = row
                row.Selected = True
                Exit For
            End If
        Next
        strAktion = ""
    End Sub

    ''' <summary>
    ''' ZeileDeMarkieren clears the selection and the active row under the same "keine" guard, so
    ''' afterwards GewaehlteRapporteIds returns "".
    ''' </summary>
    Private Sub ZeileDeMarkieren()
        strAktion = "keine"
        DataGridRapport.Selected.Rows.Clear()
        DataGridRapport.ActiveRow = Nothing
        strAktion = ""
    End Sub

    ''' <summary>
    ''' Shows the hours of the report number on the overview tab ("Arbeitszeit R-Nr").
    ''' </summary>
    Private Sub SaldoRapNr()
        LblText0.Text = "Arbeitszeit R-Nr " & CStr(UneRapNr.Value)
        ' The number is copied to the overview tab's UneRapNr1, so that tab works with the same
        ' report number. The employee comes from the entry tab's CmbKurzzeichen.
        UneRapNr1.Value = UneRapNr.Value
        ' With a report number given, the two Date.MinValue arguments are not used by
        ' StundenSumme.
        LblText01.Text = FncSetFormatControl(StundenSumme(MitarbeiterIdLesen(CmbKurzzeichen.Text.Trim), CStr(UneRapNr.Value), Date.MinValue, Date.MinValue))
    End Sub

    ''' <summary>
    ''' The hours (service codes 100000–399999 and 900000–999999) of an employee, either of one
    ''' report number or, with strRapNr empty, between two dates.
    ''' </summary>
    Private Function StundenSumme(ByVal intMitId As Integer, ByVal strRapNr As String, ByVal datVon As Date, ByVal datBis As Date, Optional ByVal intCodeVon As Integer = 100000, Optional ByVal intCodeBis As Integer = 399999) As Double
        Dim dblSumme As Double = 0
        ' Only FakturenArt "0", "1" and "2" are summed, so task ("8") and budget ("9") entries
        ' never count as hours.
        Dim strSQL As String = "SELECT Sum(mRapporte.Anzahl) FROM mRapporte INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
            & "WHERE mRapporte.MitarbeiterId = @MitarbeiterId AND (mRapporte.FakturenArt = '0' OR mRapporte.FakturenArt = '1' OR mRapporte.FakturenArt = '2') " _
            & "AND ((mLeistungen.LeistungenCode BETWEEN @CodeVon AND @CodeBis)" _
            & If(intCodeVon = 100000, " OR (mLeistungen.LeistungenCode BETWEEN 900000 AND 999999)) ", ") ")
        ' A non-empty strRapNr filters by report number and ignores the dates. An empty one uses
        ' the date range with both bounds inclusive.
        If strRapNr.Length > 0 Then
            strSQL &= "AND mRapporte.RapporteNummer = @RapporteNummer"
        Else
            strSQL &= "AND mRapporte.RapporteDatum >= @VonDat AND mRapporte.RapporteDatum <= @BisDat"
        End If
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand(strSQL, myConnection)
        myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
        myCommand.Parameters.Add("@CodeVon", SqlDbType.Int, 4, "LeistungenCode").Value = intCodeVon
        myCommand.Parameters.Add("@CodeBis", SqlDbType.Int, 4, "LeistungenCode").Value = intCodeBis
        If strRapNr.Length > 0 Then
            myCommand.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 20, "RapporteNummer").Value = strRapNr
        Else
            myCommand.Parameters.Add("@VonDat", SqlDbType.DateTime, 8, "RapporteDatum").Value = datVon
            myCommand.Parameters.Add("@BisDat", SqlDbType.DateTime, 8, "RapporteDatum").Value = datBis
        End If
        Try
            myConnection.Open()
            Dim objSumme As Object = myCommand.ExecuteScalar()
            ' SUM over no rows returns NULL, and that gives 0. The sum is rounded to 2 decimals,
            ' e.g. 7.756 becomes 7.76. After a SqlException, 0 is returned as well.
            If objSumme IsNot Nothing AndAlso Not IsDBNull(objSumme) Then dblSumme = Math.Round(CDbl(objSumme), 2)
        Catch ex As SqlException
            MsgBox("Fehler bei der Berechnung der Stunden: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
        Return dblSumme
    End Function

    ''' <summary>
    ''' Overview tab: the hours of the report number or of the date range of CmbKurzzeichen1, the
    ''' target time of the business year CmbGJahr up to the end of the month of the to-date, the
    ''' overtime, and the holidays (entitlement, taken on code 900000, left).
    ''' </summary>
    Private Sub BerechneSaldoFerien()
        ' MitarbeiterIdLesen maps the overview tab's abbreviation to an id. A result of 0 stops
        ' the method after the first part.
        Dim intMitId As Integer = MitarbeiterIdLesen(CmbKurzzeichen1.Text.Trim)
        Dim strGJahr As String = CmbGJahr.Text.Trim
        ' When a picker has no date, IsDate is false, and the to-date falls back to today and the
        ' from-date to gBeginnGeschaeftsJahr.
        Dim datBis As Date = If(IsDate(DtpBisDat.Value), CDate(DtpBisDat.Value), Date.Today)
        Dim datVon As Date = If(IsDate(DtpVonDat.Value), CDate(DtpVonDat.Value), gBeginnGeschaeftsJahr)
        Dim dblIst As Double
        ' This first part, the hours of the report number or of the date range, is updated even
        ' without an employee or business year.
        If RBRapportNr.Checked Then
            LblText0.Text = "Arbeitszeit R-Nr " & CStr(UneRapNr1.Value)
            LblText01.Text = FncSetFormatControl(StundenSumme(intMitId, CStr(UneRapNr1.Value), Date.MinValue, Date.MinValue))
        Else
            LblText0.Text = "Arbeitszeit " & datVon.ToString("dd.MM.yyyy") & " - " & datBis.ToString("dd.MM.yyyy")
            LblText01.Text = FncSetFormatControl(StundenSumme(intMitId, "", datVon, datBis))
        End If
        ' Without an employee or business year, the target, overtime and holiday labels keep their
        ' previous values.
        If intMitId = 0 Or strGJahr.Length = 0 Then Exit Sub

        ' Target time: the months of mSollZeit up to the month of the to-date, times Anstellung %.
        Dim dblSoll As Double = 0
        Dim dblFerien As Double = 0
        Dim bolSoll As Boolean = False
        ' The period runs from 1 January of the to-date's year to the end of its month, e.g.
        ' to-date 14.05.2024 gives 01.05.2024 + 1 month − 1 day = 31.05.2024, so 01.01.2024 –
        ' 31.05.2024. CmbGJahr only chooses the mMitarbeiterSollIst row.
        Dim datGJVon As Date = New Date(datBis.Year, 1, 1)
        Dim datMonatsEnde As Date = New Date(datBis.Year, datBis.Month, 1).AddMonths(1).AddDays(-1)
        Dim strSQL As String = "SELECT mMitarbeiterSollIst.Anstellung, mMitarbeiterSollIst.Ferien, mMitarbeiterSollIst.FerienVJ, " _
            & "mSollZeit.Month1, mSollZeit.Month2, mSollZeit.Month3, mSollZeit.Month4, mSollZeit.Month5, mSollZeit.Month6, " _
            & "mSollZeit.Month7, mSollZeit.Month8, mSollZeit.Month9, mSollZeit.Month10, mSollZeit.Month11, mSollZeit.Month12 " _
            & "FROM mMitarbeiterSollIst INNER JOIN mSollZeit ON mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId " _
            & "WHERE mMitarbeiterSollIst.MitarbeiterId = @MitarbeiterId AND mMitarbeiterSollIst.GJahr = @GJahr"
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand(strSQL, myConnection)
        myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
        myCommand.Parameters.Add("@GJahr", SqlDbType.VarChar, 10, "GJahr").Value = strGJahr
        Try
            myConnection.Open()
            Dim rdr As SqlDataReader = myCommand.ExecuteReader()
            ' Only the first matching row is used. bolSoll records that one exists.
            If rdr.Read() Then
                bolSoll = True
                ' Ordinal 0 is Anstellung, where NULL means 100 %. Ordinals 1 and 2 are summed
                ' into the holiday entitlement. Ordinals 3–14 are Month1–Month12, so month m is at
                ' ordinal 2 + m.
                Dim dblAnstellung As Double = If(rdr.IsDBNull(0), 100, CDbl(rdr.GetValue(0)))
                If Not rdr.IsDBNull(1) Then dblFerien = CDbl(rdr.GetValue(1))
                If Not rdr.IsDBNull(2) Then dblFerien += CDbl(rdr.GetValue(2))
                ' Months 1 up to the to-date's month are summed and scaled by Anstellung, e.g. to
                ' May with 170 h per month is 5 × 170 = 850, and at 80 % that is 680.
                For intMonat As Integer = 1 To datBis.Month
                    If Not rdr.IsDBNull(2 + intMonat) Then dblSoll += CDbl(rdr.GetValue(2 + intMonat))
                Next
                dblSoll = Math.Round(dblSoll * dblAnstellung / 100, 2)
            End If
            rdr.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Soll-Zeit: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()

        ' The period label is shown even when no target row exists.
        LblText1.Text = "Zeitbereich " & datGJVon.ToString("dd.MM.yyyy") & " - " & datMonatsEnde.ToString("dd.MM.yyyy")
        If bolSoll Then
            ' The actual hours use the default code ranges over the same period. The sign chooses
            ' the label, e.g. 700 − 680 = 20 gives Überstunden, while 650 − 680 = −30 gives
            ' Minusstunden.
            Dim dblIstJahr As Double = StundenSumme(intMitId, "", datGJVon, datMonatsEnde)
            LblText2.Text = "Soll-Zeit"
            LblText11.Text = FncSetFormatControl(dblSoll)
            LblText3.Text = If(dblIstJahr >= dblSoll, "Überstunden", "Minusstunden")
            LblText21.Text = FncSetFormatControl(dblIstJahr)
            LblText31.Text = FncSetFormatControl(dblIstJahr - dblSoll)
        Else
            LblText2.Text = "keine Soll-Zeit für " & strGJahr
            LblText11.Text = ""
            LblText3.Text = ""
            LblText21.Text = ""
            LblText31.Text = ""
        End If
        ' Holidays taken count only code 900000, via the non-default range. Without a target row
        ' the entitlement is 0, so the remainder shows minus the days taken.
        Dim dblBezogen As Double = StundenSumme(intMitId, "", datGJVon, datMonatsEnde, 900000, 900000)
        LblText41.Text = FncSetFormatControl(dblFerien)
        LblText51.Text = FncSetFormatControl(dblBezogen)
        LblText61.Text = FncSetFormatControl(dblFerien - dblBezogen)
    End Sub

    ''' <summary>
    ''' Fills the business years of the overview tab from the firm's target times; the current
    ''' year when there is none.
    ''' </summary>
    Private Sub PopulateGJahr()
        Dim myConnection As New SqlConnection(myConnectionString)
        ' The years are distinct and sorted descending as strings, so index 0 is the highest year.
        ' CmbGJahr_ValueChanged only recalculates when the combo has focus, so selecting index 0
        ' here does not run BerechneSaldoFerien through it.
        Dim myCommand As New SqlCommand("SELECT DISTINCT GJahr FROM mMitarbeiterSollIst WHERE FirmaId = @FirmaId ORDER BY GJahr DESC", myConnection)
        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        CmbGJahr.Items.Clear()
        Try
            myConnection.Open()
            Dim rdr As SqlDataReader = myCommand.ExecuteReader()
            While rdr.Read()
                If Not rdr.IsDBNull(0) Then CmbGJahr.Items.Add(rdr.GetString(0).Trim)
            End While
            rdr.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()
        ' The fallback year keeps SelectedIndex = 0 valid when the firm has no target times.
        If CmbGJahr.Items.Count = 0 Then CmbGJahr.Items.Add(CStr(Date.Today.Year))
        CmbGJahr.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Asks whether unsaved input is to be saved. True keeps the form as it is (cancel, or the
    ''' save failed); after a save or No the form leaves entry mode, so a later close asks no more.
    ''' </summary>
    Private Function FunkStop() As Boolean
        ' The question is asked only in entry mode: the save button enabled, captioned
        ' "&Speichern", and strMode not empty. Otherwise False is returned at once and the caller
        ' goes on.
        If BtnNeuSave.Enabled AndAlso BtnNeuSave.Text = "&Speichern" AndAlso strMode <> "" Then
            Select Case MsgBox("Wollen Sie die Änderung(en) speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                Case MsgBoxResult.Yes
                    ' If the save fails, True is returned, so the caller stops and the input stays
                    ' in the form. "No" skips saving and, like a successful save, reaches
                    ' SeiteFrei.
                    If Not DatenSpeichern() Then Return True
                Case MsgBoxResult.Cancel
                    Return True
            End Select
            SeiteFrei()
        End If
        Return False
    End Function

#End Region

#Region " Grid "

    Private Sub DataGridRapport_AfterSelectChange(ByVal sender As Object, ByVal e As System.EventArgs)
        ' intLastField, which UneRapNr_Leave sets to a TabIndex, is reset on every selection
        ' change.
        intLastField = -1
        ' Rows marked from code ("keine") and changes while a report is edited read nothing.
        If strAktion <> "keine" AndAlso bolChange AndAlso strMode = "" AndAlso DataGridRapport.ActiveRow IsNot Nothing Then
            gRapporteId = DataGridRapport.ActiveRow.Cells(0).Value
            ' A selection made by the user loads that report, and SeiteFrei then adjusts the page.
            DatenLesen()
            SeiteFrei()
        End If
    End Sub

    Private Sub DataGridRapport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A double click puts the report of the row into the entry fields for changing.
        If DataGridRapport.ActiveRow IsNot Nothing AndAlso FunkStop() = False Then
            ' FunkStop runs first, so unsaved input can be saved or the double click cancelled. A
            ' True result leaves the current entry as it is.
            gRapporteId = DataGridRapport.ActiveRow.Cells(0).Value
            ' strMode is cleared before loading, so the loaded report is shown outside the
            ' new-entry mode.
            strMode = ""
            DatenLesen()
            SeiteFrei()
            DtpRapDat.Focus()
        End If
    End Sub

    Private Sub DataGridRapport_AfterSortChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If DataGridRapport.DisplayLayout.Bands(0).HasSortedColumns Then
            Dim cols As SortedColumnsCollection = DataGridRapport.DisplayLayout.Bands(0).SortedColumns
            If cols.Count > 0 Then
                ' Only the first sorted column is kept: its index, and "1" for ascending or "2"
                ' otherwise.
                intSortExpression = cols(0).Index
                strSortDirection = If(DataGridRapport.DisplayLayout.Bands(0).Columns(intSortExpression).SortIndicator = SortIndicator.Ascending, "1", "2")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ids of the selected rows as a comma list, or the active row's id; "" for none.
    ''' </summary>
    Private Function GewaehlteRapporteIds() As String
        Dim strIds As String = ""
        For Each row As UltraGridRow In DataGridRapport.Selected.Rows
            ' The ids are joined with commas, e.g. selected rows 12, 15 and 20 give "12,15,20".
            strIds &= IIf(strIds = "", "", ",") & CInt(row.Cells(0).Value)
        Next
        ' When no row is selected, the active row alone is used, so a single click is enough for
        ' copy and delete.
        If strIds = "" AndAlso DataGridRapport.ActiveRow IsNot Nothing Then
            strIds = CStr(CInt(DataGridRapport.ActiveRow.Cells(0).Value))
        End If
        Return strIds
    End Function

#End Region

#Region " Buttons "

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.Click, BtnClose1.Click
        ' Closing asks for unsaved input (FormClosing, FunkStop).
        Close()
    End Sub

    Private Sub BtnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        Dim strIds As String = GewaehlteRapporteIds()
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' The source report number and employee are passed in globals. After OK they are read back
        ' as the target of the copy.
        gRapporteNrF = CStr(UneRapNr.Value)
        gRapporteKurzzF = CmbKurzzeichen.Text.Trim
        gFakturenArt = strRapportArt1
        Dim frmKopieren As New FrmRapporteAuswahlKopieren
        frmKopieren.strRapporteIds = strIds
        ' intArt is 1 for report, 2 for tasks and 3 for budget, following the radio buttons.
        frmKopieren.intArt = If(RbAufgaben.Checked, 2, If(RbBudget.Checked, 3, 1))
        frmKopieren.PopulateDaten()
        If frmKopieren.ShowDialog(Me) = DialogResult.OK Then
            ' The overview follows the target report number and employee of the copy.
            bolChange = False
            CmbKurzzeichen.Text = gRapporteKurzzF
            UneRapNr.Value = CInt(gRapporteNrF)
            PopulateDataGrid()
            DatenAnzeigeLoeschen()
            gRapporteId = 0
            bolChange = True
            SeiteFrei()
        End If
        ' The dialog is disposed whether or not it returned OK.
        frmKopieren.Dispose()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim strIds As String = GewaehlteRapporteIds()
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' Only open entries (FakturenArt 0, 8 or 9) that may be changed are deleted.
        For Each strId As String In strIds.Split(","c)
            ' Every id is checked before anything is deleted. The first closed entry, or one
            ' DatenMutierenOK refuses, ends the method with nothing deleted.
            Dim strArt As String = RapportFakturenArt(CInt(strId))
            If Not (strArt = "0" Or strArt = "8" Or strArt = "9") Then
                MsgBox("Nur offene Leistungen können gelöscht werden! (ID " & strId & ")", MsgBoxStyle.Information, "SIEMI")
                Exit Sub
            End If
            If Not DatenMutierenOK(CInt(strId)) Then Exit Sub
        Next
        ' The confirmation lists exactly the ids that RapporteLoeschen receives.
        If MsgBox("Wollen Sie die Leistung(en) mit der ID ' " & strIds & " ' löschen?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub
        RapporteLoeschen(strIds)
        ' The refresh follows the same pattern as after a copy: bolChange off, the grid reloaded,
        ' the fields cleared, and then SeiteFrei.
        bolChange = False
        gRapporteId = 0
        PopulateDataGrid()
        DatenAnzeigeLoeschen()
        bolChange = True
        SeiteFrei()
    End Sub

    Private Sub BtnDrucken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDrucken.Click
        ' The report of the employee is preset with this form's employee and report number.
        Cursor.Current = Cursors.AppStarting
        ' gWoher passes this form's name, and the two globals pass the employee and report number,
        ' before FrmAusRapMit1 is created.
        gWoher = Name
        gUeKurzz = CmbKurzzeichen.Text
        gUeRapNr = CStr(UneRapNr.Value)
        Dim frmAusdruck As New FrmAusRapMit1()
        frmAusdruck.MdiParent = Me.MdiParent()
        frmAusdruck.Show()
        Try
            ' Only a NotImplementedException from arranging the MDI windows is caught, and it is
            ' shown as information.
            GetMIDParent(Parent).MdiFensterDarstellen("")
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

#End Region

#Region " Auswahl "

    Private Sub CmbKurzzeichen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbKurzzeichen.SelectionChanged
        ' Another employee shows their next report number and their entries.
        If bolFertig AndAlso bolChange AndAlso CmbKurzzeichen.Focused Then
            bolChange = False
            gRapporteKurzz = CmbKurzzeichen.Text.Trim
            ' The id and rates are read before RapportNummerSetzen and PopulateDataGrid, which run
            ' with the new employee in gRapporteKurzz.
            intMitarbeiterId = MitarbeiterIdLesen(gRapporteKurzz)
            StdAnsMitLesen(gRapporteKurzz)
            gRapporteId = 0
            UneRapNr.Value = RapportNummerSetzen(gRapporteKurzz)
            PopulateDataGrid()
            DatenAnzeigeLoeschen()
            bolChange = True
            SeiteFrei()
        End If
    End Sub

    Private Sub UneRapNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr.Leave
        ' Leaving the field stores the number in gRapporteNr and records the field's TabIndex as
        ' the last field.
        gRapporteNr = CStr(UneRapNr.Value)
        intLastField = UneRapNr.TabIndex
    End Sub

    Private Sub RbRapport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbRapport.Click, RbAufgaben.Click, RbBudget.Click
        ' Each kind of entry lists its own FakturenArt: report 0 and 1, tasks 8, budget 9.
        If RbAufgaben.Checked Then
            strRapportArt1 = "8"c
            strRapportArt2 = "8"c
            ToolStripStatusLabel1.Text = "Aufgaben"
        ElseIf RbBudget.Checked Then
            strRapportArt1 = "9"c
            strRapportArt2 = "9"c
            ToolStripStatusLabel1.Text = "Budget"
        Else
            strRapportArt1 = "0"c
            strRapportArt2 = "1"c
            ToolStripStatusLabel1.Text = "Rapport"
        End If
        ' gFakturenArt takes the first kind, "0" for report.
        gFakturenArt = strRapportArt1
        ' Before the form is fully loaded (bolFertig off), only the kind is set and the grid is
        ' not reloaded.
        If bolFertig Then
            bolChange = False
            gRapporteId = 0
            PopulateDataGrid()
            DatenAnzeigeLoeschen()
            bolChange = True
            SeiteFrei()
        End If
    End Sub

    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        If TabControl1.SelectedIndex = 1 Then
            ' The overview tab starts with the employee of the entry tab.
            If CmbGJahr.Items.Count = 0 Then PopulateGJahr()
            If CmbKurzzeichen1.Text.Trim.Length = 0 Then CmbKurzzeichen1.Text = CmbKurzzeichen.Text
            ' CancelButton follows the visible tab, so Esc triggers that tab's close button.
            CancelButton = BtnClose1
            BerechneSaldoFerien()
        Else
            CancelButton = BtnClose
        End If
    End Sub

    Private Sub CmbGJahr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbGJahr.ValueChanged
        ' Only a change made by the user on the overview tab recalculates. Changes from code, such
        ' as PopulateGJahr, do not.
        If TabControl1.SelectedIndex = 1 AndAlso CmbGJahr.Focused Then BerechneSaldoFerien()
    End Sub

#End Region

End Class
