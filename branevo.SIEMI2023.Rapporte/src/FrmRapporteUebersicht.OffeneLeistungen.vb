' Computes and shows, for one project, how many hours and how much money are still open on its
' report lines, and turns these into an amount-budget bar, an hour-budget bar and a credit-limit
' bar on the form. OffeneLeistungenLesen runs two aggregate queries one after the other over a
' single connection. The first covers lines with FakturenArt 0 or 1, either over the whole project
' span or over the current fiscal year, and yields the amount compared with the budget. The second
' covers only FakturenArt 0 lines up to today and yields the open hours and the open amount, with
' quantity factor and discount applied. Each bar is hidden when its reference value is not
' positive. Two small click handlers stamp the current time into the from and until time boxes.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Does nothing when the id is 0 or less. Each query returns at most one row, grouped by
    ''' project code, number and id. If a project has no matching lines, the reader yields no rows
    ''' and every accumulator keeps zero. Double locals start at 0 even where no initializer is
    ''' written. The connection opened for the first query stays open and is reused by the second.
    ''' </summary>
    Private Sub OffeneLeistungenLesen(ByVal intProjekteId As Integer)

        Dim dblStundenoffen As Double
        Dim dblStdFranken As Double = 0
        Dim dblAbzuegeFranken As Double = 0
        Dim dblZuschlaegeFranken As Double = 0
        Dim dblPauschFranken As Double = 0
        Dim dblSpesen As Double
        Dim dblSpesenpauschale As Double
        Dim dblOffeneNStunden As Double
        Dim dblAkontoFakturen As Double
        ' dblOffene keeps the first query's result and is not reset between the queries. The
        ' amount-budget bar therefore reflects the FakturenArt 0/1 total, not the open amount from
        ' the second query.
        Dim dblOffene As Double = 0
        Dim dblBudgetLeistungProzent As Double
        If intProjekteId > 0 Then
            Dim dblBudgetOffeneProzent As Double
            Dim sqlConnection1 As New SqlClient.SqlConnection()
            Dim sqlCommand1 As New SqlClient.SqlCommand
            Dim myReader As SqlClient.SqlDataReader = Nothing
            Dim stringTimeRange As String
            Dim datToday As Date

            ' gBudgetProjektdauer chooses the window. True counts every line dated up to today.
            ' False counts only the fiscal year that starts at gBeginnGeschaeftsJahr.
            If gBudgetProjektdauer Then
                datToday = Date.Today
                stringTimeRange = " AND  (mRapporte.FakturenArt= 0 or  mRapporte.FakturenArt= 1) AND mRapporte.RapporteDatum <= @DatumBis"


            Else
                ' The fiscal-year end is one year after the start minus one day, so the window
                ' spans twelve months inclusive. In this case @DatumBis is that last day, which
                ' may lie after today.
                datToday = gBeginnGeschaeftsJahr.AddYears(1)
                datToday = datToday.AddDays(-1)
                stringTimeRange = " AND  (mRapporte.FakturenArt= 0 or  mRapporte.FakturenArt= 1) AND (mRapporte.RapporteDatum>= @DatumVon AND mRapporte.RapporteDatum <= @DatumBis)"
            End If

            Dim strSelectCommand As String

            ' Each amount column is its own scalar subquery over mRapporte, filtered by project, a
            ' LeistungenCode range and stringTimeRange. The outer FROM/WHERE only decides whether
            ' a result row exists at all. The readers fetch by ordinal, so the column order
            ' matters: 3 Stunden, 4 StdFranken, 5 AbzuegeFranken, 6 ZuschlaegeFranken, 7
            ' SpesenpauschaleFranken, 8 SpesenFranken, 9 PauschFranken, 10 AkontoFakturen, 11
            ' NStunden.
            strSelectCommand = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId,"
            'Stunden
            strSelectCommand += "( Select sum(mRapporte.Anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode between 100000 and 399999) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as Stunden, "


            ' StdFranken takes every code below 400000, which covers the 100000–399999 hour codes
            ' and any lower codes. Each line is valued as quantity times rate times factor.
            strSelectCommand += "( Select sum(mRapporte.Anzahl * mRapporte.AnsatzBetrag * mRapporte.LeistungenFaktor)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode < 400000) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as StdFranken, "

            'mehrStunden
            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            ' The Abzuege, Zuschlaege and Spesenpauschale columns sum Anzahl alone, with no rate
            ' or factor. Their value is therefore whatever Anzahl holds for those code ranges.
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as AbzuegeFranken, "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700100 and mLeistungen.LeistungenCode < 700200) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as ZuschlaegeFranken, "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700000 and mLeistungen.LeistungenCode < 700100) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as SpesenpauschaleFranken, "

            'Spesen
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 400000 and mLeistungen.LeistungenCode < 600000)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as SpesenFranken,  "

            'Pauschinstallation (600000-699999) 
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 600000 and  mLeistungen.LeistungenCode < 700000) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as PauschFranken,  "


            'Akonto Fakturen
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 800000 and mLeistungen.LeistungenCode < 900000)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as AkontoFakturen,  "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode between 900000 and 999999)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as NStunden "

            ' The outer query aliases mRapporte as A. The subqueries' unqualified mRapporte
            ' therefore means their own table instance and is not correlated with the outer row.
            ' Grouping collapses the join to one row per project.
            strSelectCommand += " FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) "
            strSelectCommand += " INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) "
            strSelectCommand += " WHERE A.ProjekteId = @ProjekteId"
            If gBudgetProjektdauer Then
                strSelectCommand += " AND  (A.FakturenArt= 0 or A.FakturenArt= 1) AND A.RapporteDatum <= @DatumBis"

            Else
                strSelectCommand += " AND  (A.FakturenArt= 0 or A.FakturenArt= 1) AND (A.RapporteDatum>= @DatumVon AND A.RapporteDatum <= @DatumBis)"

            End If
            strSelectCommand += " group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.projekteId"
            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strSelectCommand
                sqlCommand1.Parameters.AddWithValue("@ProjekteId", intProjekteId)
                ' @DatumVon is added even when the project-span window does not use it. SqlCommand
                ' accepts a parameter that the text never references.
                sqlCommand1.Parameters.AddWithValue("@DatumVon", gBeginnGeschaeftsJahr)
                sqlCommand1.Parameters.AddWithValue("@DatumBis", datToday)
                myReader = sqlCommand1.ExecuteReader
                Do While myReader.Read
                    ' Only columns 4 to 10 are read here, because dblOffene needs amounts only.
                    ' Hours (3) and NStunden (11) are ignored in this pass. Each value is rounded
                    ' to two decimals as it is read.
                    If Not myReader.IsDBNull(4) Then
                        dblStdFranken = Round(myReader.GetDouble(4), 2)
                    End If
                    If Not myReader.IsDBNull(5) Then
                        dblAbzuegeFranken = Round(myReader.GetDouble(5), 2)
                    End If
                    If Not myReader.IsDBNull(6) Then
                        dblZuschlaegeFranken = Round(myReader.GetDouble(6), 2)
                    End If
                    If Not myReader.IsDBNull(7) Then
                        dblSpesenpauschale = Round(myReader.GetDouble(7), 2)
                    End If
                    If Not myReader.IsDBNull(8) Then
                        dblSpesen = Round(myReader.GetDouble(8), 2)
                    End If
                    If Not myReader.IsDBNull(9) Then
                        dblPauschFranken = Round(myReader.GetDouble(9), 2)
                    End If
                    If Not myReader.IsDBNull(10) Then
                        dblAkontoFakturen = Round(myReader.GetDouble(10), 2)
                    End If
                Loop
                myReader.Close()

                ' Spesen, Spesenpauschale and AkontoFakturen are read but left out of this sum.
                ' Example: StdFranken 8000, PauschFranken 1500, Zuschlaege 200 and Abzuege 300
                ' give 8000 + 1500 + 200 − 300 = 9400.
                dblOffene = dblStdFranken + dblPauschFranken + dblZuschlaegeFranken - dblAbzuegeFranken
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            Catch
                If myReader IsNot Nothing Then myReader.Close()
                sqlConnection1.Dispose()
                Throw
            Finally
                If myReader IsNot Nothing Then myReader.Close()
            End Try

            ' These resets stop first-query values from surviving into the second result when that
            ' query returns no row or a NULL column. dblOffene is deliberately not among them.
            dblStundenoffen = 0
            dblStdFranken = 0
            dblAbzuegeFranken = 0
            dblZuschlaegeFranken = 0
            dblPauschFranken = 0
            dblSpesen = 0
            dblSpesenpauschale = 0
            dblOffeneNStunden = 0
            dblAkontoFakturen = 0


            datToday = Date.Today

            ' The second window ignores gBudgetProjektdauer. It always takes only FakturenArt 0
            ' lines dated up to today.
            stringTimeRange = " AND mRapporte.FakturenArt = 0  AND mRapporte.RapporteDatum <= @DatumBis"

            'Offene Leistungen lesen, die fertig abgeschlossen sind und fakturiert werden

            strSelectCommand = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId,"
            'Stunden
            strSelectCommand += "( Select sum(mRapporte.Anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode between 100000 and 399999) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as Stunden, "


            ' This valuation adds ProAnzahl and a percentage discount. Example: Anzahl 2,
            ' AnsatzBetrag 100, factor 1, ProAnzahl 1 and Rabatt 10 give 2·100·1·1·90/100 = 180.
            strSelectCommand += "( Select sum(mRapporte.Anzahl * mRapporte.AnsatzBetrag * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode < 400000) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as StdFranken, "

            'mehrStunden
            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as AbzuegeFranken, "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700100 and mLeistungen.LeistungenCode < 700200) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as ZuschlaegeFranken, "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mRapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 700000 and mLeistungen.LeistungenCode < 700100) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as SpesenpauschaleFranken, "

            'Spesen
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 400000 and mLeistungen.LeistungenCode < 600000)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as SpesenFranken,  "

            'Pauschinstallation (600000-699999) 
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 600000 and  mLeistungen.LeistungenCode < 700000) And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as PauschFranken,  "


            'Akonto Fakturen
            strSelectCommand += "( Select sum(mRapporte.anzahl  * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode >= 800000 and mLeistungen.LeistungenCode < 900000)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ")  as AkontoFakturen,  "

            strSelectCommand += "( Select sum(mRapporte.anzahl)  "
            strSelectCommand += "From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId  "
            strSelectCommand += "Where (mLeistungen.LeistungenCode between 900000 and 999999)  And mRapporte.ProjekteId = @ProjekteId" & stringTimeRange & ") as NStunden "

            strSelectCommand += " FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) "
            strSelectCommand += " INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) "
            strSelectCommand += " WHERE A.ProjekteId = @ProjekteId"


            strSelectCommand += " AND A.FakturenArt = 0 AND A.RapporteDatum <= @DatumBis"
            strSelectCommand += " group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            Try
                sqlCommand1.Connection = sqlConnection1
                sqlCommand1.CommandText = strSelectCommand
                ' The command still carries the first query's three parameters. Without Clear,
                ' adding @ProjekteId and @DatumBis again would duplicate parameter names.
                ' @DatumVon is not re-added because this text does not use it.
                sqlCommand1.Parameters.Clear()
                sqlCommand1.Parameters.AddWithValue("@ProjekteId", intProjekteId)
                sqlCommand1.Parameters.AddWithValue("@DatumBis", datToday)
                myReader = sqlCommand1.ExecuteReader
                Do While myReader.Read
                    ' This pass also reads hours (3) and NStunden (11), which feed the info text
                    ' and the hour-budget bar.
                    If Not myReader.IsDBNull(3) Then
                        dblStundenoffen = Round(myReader.GetDouble(3), 2)
                    End If
                    If Not myReader.IsDBNull(4) Then
                        dblStdFranken = Round(myReader.GetDouble(4), 2)
                    End If
                    If Not myReader.IsDBNull(5) Then
                        dblAbzuegeFranken = Round(myReader.GetDouble(5), 2)
                    End If
                    If Not myReader.IsDBNull(6) Then
                        dblZuschlaegeFranken = Round(myReader.GetDouble(6), 2)
                    End If
                    If Not myReader.IsDBNull(7) Then
                        dblSpesenpauschale = Round(myReader.GetDouble(7), 2)
                    End If
                    If Not myReader.IsDBNull(8) Then
                        dblSpesen = Round(myReader.GetDouble(8), 2)
                    End If
                    If Not myReader.IsDBNull(9) Then
                        dblPauschFranken = Round(myReader.GetDouble(9), 2)
                    End If
                    If Not myReader.IsDBNull(10) Then
                        dblAkontoFakturen = Round(myReader.GetDouble(10), 2)
                    End If
                    If Not myReader.IsDBNull(11) Then
                        dblOffeneNStunden = Round(myReader.GetDouble(11), 2)
                    End If
                Loop
                myReader.Close()
                ' AkontoFakturen is subtracted from StdFranken. It therefore lowers the open
                ' amount shown and the limit bar, but not the open hours. Example: 9000 − 1000 =
                ' 8000.
                dblStdFranken = dblStdFranken - dblAkontoFakturen
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            Finally
                If myReader IsNot Nothing Then myReader.Close()
                ' This Finally ends the connection's lifetime on every path through the second
                ' query, including a non-SQL exception, which propagates after cleanup.
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try

            ' These lines append to LblProInfo rather than replace it. Text already in the label
            ' is kept, and calling the method twice repeats the three lines.
            LblProInfo.Text &= vbNewLine
            LblProInfo.Text &= "offene Std.: " & vbTab & FncSetFormatControl(dblStundenoffen) & vbNewLine
            LblProInfo.Text &= "offene n. Std.: " & vbTab & FncSetFormatControl(dblOffeneNStunden) & vbNewLine

            ' Unlike dblOffene, the open amount includes Spesen and Spesenpauschale, and
            ' StdFranken here already has AkontoFakturen deducted. Example: 8000 + 500 + 300 + 100
            ' + 200 − 300 = 8800.
            LblProInfo.Text &= "offener Betrag: " & vbTab & FncSetFormatControl(dblStdFranken + dblPauschFranken + dblSpesen + dblSpesenpauschale + dblZuschlaegeFranken - dblAbzuegeFranken) & vbNewLine


            If dblBudgetInfo > 0 Then
                ' The percentage is dblOffene relative to dblBudgetInfo. Example: budget 20000 and
                ' dblOffene 9400 give 47. Math.Round rounds halves to even, so 12.5 becomes 12.
                dblBudgetOffeneProzent = System.Math.Round((100 / dblBudgetInfo) * dblOffene)
                LbBudgetProzent.Text = FncSetFormatControl(dblBudgetOffeneProzent) & "%"
                PbBudget.Visible = True
                LblBudget.Visible = True
                LbBudgetProzent.Visible = True

                ' These branches keep the bar value between 0 and 100. Above 100 the bar is pinned
                ' full, turned red and a beep sounds. Zero or negative shows an empty bar, and the
                ' label still prints the real percentage.
                If dblBudgetOffeneProzent > 100 Then
                    PbBudget.Value = 100
                    PbBudget.ForeColor = Color.Red
                    Beep()
                ElseIf dblBudgetOffeneProzent > 0 Then
                    PbBudget.Value = System.Math.Round(dblBudgetOffeneProzent)
                    PbBudget.ForeColor = Color.Green
                Else
                    PbBudget.Value = 0

                End If
            Else
                PbBudget.Value = 0
                PbBudget.Visible = False
                LblBudget.Visible = False
                LbBudgetProzent.Visible = False
            End If

            If dblBudgetStdInfo > 0 Then
                ' The hour bar compares budgeted hours with the second query's open hours, so only
                ' FakturenArt 0 lines up to today count. Example: budget 200 and 150 open hours
                ' give 75.
                dblBudgetLeistungProzent = System.Math.Round((100 / dblBudgetStdInfo) * dblStundenoffen)
                LbBudgetStdProzent.Text = FncSetFormatControl(dblBudgetLeistungProzent) & "%"
                PbBudgetStd.Visible = True
                LblBudgetStd.Visible = True
                LbBudgetStdProzent.Visible = True

                If dblBudgetLeistungProzent > 100 Then
                    PbBudgetStd.Value = 100
                    PbBudgetStd.ForeColor = Color.Red
                    Beep()
                ElseIf dblBudgetLeistungProzent > 0 Then
                    PbBudgetStd.Value = System.Math.Round(dblBudgetLeistungProzent)
                    PbBudgetStd.ForeColor = Color.Green
                Else
                    PbBudgetStd.Value = 0

                End If
            Else
                PbBudgetStd.Value = 0
                PbBudgetStd.Visible = False
                LblBudgetStd.Visible = False
                LbBudgetStdProzent.Visible = False
            End If


            ' The limit bar follows the same clamping as the budget bars. A limit of 0 or less
            ' hides the bar and both of its labels.
            If dblLimiteInfo > 0 Then

                ' The credit-limit bar uses the same sum as the open amount, in which
                ' AkontoFakturen are already deducted.
                dblBudgetOffeneProzent = System.Math.Round((100 / dblLimiteInfo) * (dblStdFranken + dblPauschFranken + dblSpesen + dblSpesenpauschale + dblZuschlaegeFranken - dblAbzuegeFranken))
                LbLimProzent.Text = FncSetFormatControl(dblBudgetOffeneProzent) & "%"
                PbLimite.Visible = True
                LblLim.Visible = True
                LbLimProzent.Visible = True

                If dblBudgetOffeneProzent > 100 Then
                    PbLimite.Value = 100
                    PbLimite.ForeColor = Color.Red
                    Beep()
                ElseIf dblBudgetOffeneProzent > 0 Then
                    PbLimite.Value = System.Math.Round(dblBudgetOffeneProzent)
                    PbLimite.ForeColor = Color.Green
                Else
                    PbLimite.Value = 0

                End If
            Else
                PbLimite.Value = 0
                PbLimite.Visible = False
                LblLim.Visible = False
                LbLimProzent.Visible = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Stamps the current time of day into the start box as text. It then recalculates the duration
    ''' and marks the page as changed.
    ''' </summary>
    Private Sub BtnVonZeit_Click(sender As Object, e As EventArgs) Handles BtnVonZeit.Click

        TxtZeitVon.Text = TimeOfDay
        ZeitBerechnen()
        SeiteGeaendert()
    End Sub

    ''' <summary>
    ''' Stamps the current time into the end box. It marks the page as changed first and then
    ''' recalculates the duration.
    ''' </summary>
    Private Sub BtnBisZeit_Click(sender As Object, e As EventArgs) Handles BtnBisZeit.Click


        TxtZeitBis.Text = TimeOfDay
        SeiteGeaendert()
        ZeitBerechnen()

    End Sub


End Class
