' Builds the data for the open-services report and either opens the List & Label designer or shows
' or outputs the finished report. The click handler narrows the projects in stages. First it
' selects project ids by code or number range, company, department and responsible person. It then
' filters them by project groups and address groups and turns the surviving ids into a comma list
' that is pasted into one large aggregate query over mRapporte. Each resulting row gets dates and
' running totals, the table is re-sorted, and it goes to the report together with eleven
' name/value variables. One connection serves every query and is closed on every early exit.
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleKonstanten
Imports branevo.SIEMI2023.Common.FrmViewControlLL

Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holding Ctrl while clicking opens the report designer instead of the viewer; designMode is
    ''' passed unchanged to both report paths at the end.
    ''' </summary>
    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        Dim designMode As Boolean
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            designMode = True
        Else
            designMode = False
        End If
        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' selectCMD first holds the project pre-selection and is later reused for the main
        ' aggregate query; kriterien collects a readable description of the active filters for the
        ' report header.
        Dim selectCMD, selectCMD1 As String
        Dim MitarbeiterId As Short
        Dim kriterien As String
        Dim firmaname1 As String = ""
        Dim myDataAdapter As New SqlClient.SqlDataAdapter
        Dim myDataSet As New DataSet
        Dim myDataTableTemp As New DataTable
        Dim myDataView As New DataView
        Dim myConnection8 As New SqlClient.SqlConnection
        Dim i As Integer
        myConnection8.ConnectionString = myConnectionString
        myConnection8.Open()
        '***********************************************************
        '*   Selektieren der Projektgruppen
        '*
        Dim myReader As SqlClient.SqlDataReader
        Dim projektGruppenText, projektListe, pListe As String
        Dim myArrayListPGIds(), AbteilungId As Integer
        Dim myArrayListPGrp() As String
        Dim myCommand9 As New SqlClient.SqlCommand


        ' kriterien grows as a comma-separated list whose first entry carries the prefix "Auswahl:
        ' ", e.g. "Auswahl: Abteilung = X, Zuständig = Y".
        kriterien = ""
        projektListe = ""
        pListe = ""
        AbteilungId = 0
        '********Zuständige 
        If CmbZust.Text.Trim <> "" Then
            ' A blank responsible-person box leaves MitarbeiterId at 0, and 0 means no Zustaendig
            ' filter is added further down.
            MitarbeiterId = MitarbeiterIdLesen(CmbZust.Text.Trim)
        Else
            MitarbeiterId = 0
        End If
        selectCMD = "SELECT ProjekteId FROM mProjekte "
        ' Range by project number only when numbering is active, the label shows the marker colour
        ' and both number boxes are filled; otherwise the code range applies. The same four-part
        ' test recurs for the parameters, the ORDER BY and the sort label, so the placeholders and
        ' their parameters always match.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            selectCMD += " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
        Else
            selectCMD += " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
        End If
        ' The FirmaId condition is appended after either WHERE, so every pre-selection is limited
        ' to the current company in gFirma.
        selectCMD += " AND FirmaId = @FirmaId "
        ' The project range counts as restricted when the lower box is not on its first entry or
        ' the upper box is not on its last entry.
        If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
            If kriterien.Length > 0 Then
                kriterien = kriterien + ", Projektauswahl eingeschränkt"
            Else
                kriterien = kriterien + "Auswahl: Projektauswahl eingeschränkt"
            End If
        End If
        ' The department filter needs both the SQL condition here and the @AbteilungId parameter
        ' added under the same test below.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            AbteilungId = AbteilungIdLesen(CmbAbteilung.Text)
            selectCMD += " AND AbteilungId = @AbteilungId "
            If kriterien.Length > 0 Then
                kriterien = kriterien + ", Abteilung = " + CmbAbteilung.Text
            Else
                kriterien = kriterien + "Auswahl: Abteilung = " + CmbAbteilung.Text
            End If
        End If
        If MitarbeiterId > 0 Then
            selectCMD += " AND Zustaendig = @Zustaendig "
            If kriterien.Length > 0 Then
                kriterien = kriterien + ", Zuständig = " + CmbZust.Text
            Else
                kriterien = kriterien + "Auswahl: Zuständig = " + CmbZust.Text
            End If
        End If

        Try

            myCommand9.CommandText = selectCMD
            myCommand9.Connection = myConnection8
            myCommand9.CommandType = CommandType.Text
            ' CommandTimeout is in seconds, so each query may run up to 3000 s before it fails.
            myCommand9.CommandTimeout = 3000
            If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                ' Parameters are created under the same condition as the WHERE text above, so only
                ' the placeholders actually present in selectCMD get values.
                myCommand9.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                myCommand9.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
            Else
                myCommand9.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                myCommand9.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
            End If
            myCommand9.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If CmbAbteilung.Text.Trim.Length > 0 Then
                myCommand9.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = AbteilungId
            End If
            If MitarbeiterId > 0 Then
                myCommand9.Parameters.Add("@Zustaendig", SqlDbType.Int, 4, "Zustaendig").Value = MitarbeiterId
            End If
            myReader = myCommand9.ExecuteReader()
            projektListe = ""
            ' Ids are concatenated as "12,15,20," and NULL ids are skipped; the trailing comma is
            ' cut off after the loop.
            Do While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    projektListe += myReader.GetInt32(0) & ","
                End If
            Loop

            myCommand9.Dispose()
            myReader.Close()
            ' An empty list means no project passed the first filters, so the handler reports it,
            ' closes the connection and stops before any group or report query runs.
            If projektListe.Length > 0 Then
                projektListe = Strings.Left(projektListe, projektListe.Length - 1)
            Else
                MsgBox("Keine offenen Leistungen zu den gewählten Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI")
                myConnection8.Close()
                Exit Sub
            End If
        Catch ex As Exception When TypeOf ex Is Data.DataException OrElse TypeOf ex Is SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
            myConnection8.Close()
            Exit Sub
        End Try

        ' Project-group filtering runs only when the group list box has entries; otherwise every
        ' pre-selected id passes unchanged into pListe.
        If LbProjektGruppen.Items.Count > 0 Then
            ' The id list is inserted as literal text because it holds only integers read from the
            ' previous query.
            selectCMD1 = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & projektListe & ")"
            myCommand9.CommandText = selectCMD1
            myCommand9.Connection = myConnection8
            myCommand9.CommandTimeout = 3000
            myCommand9.CommandType = CommandType.Text
            myReader = myCommand9.ExecuteReader()

            ' ReDim Preserve on a fresh array creates one slot; each row fills slot i and then
            ' grows the array. After n rows the arrays therefore hold n+1 elements, the last one
            ' left at its default value.
            ReDim Preserve myArrayListPGIds(0)
            ReDim Preserve myArrayListPGrp(0)
            i = 0

            Do While myReader.Read()
                myArrayListPGIds(i) = myReader("ProjekteId")
                myArrayListPGrp(i) = myReader("ProjekteGruppen")

                i = i + 1
                ReDim Preserve myArrayListPGIds(i)
                ReDim Preserve myArrayListPGrp(i)
            Loop
            myCommand9.Dispose()
            myReader.Close()

            ' pListe is set only when a group text exists; otherwise it stays empty and the empty
            ' check below ends the run.
            projektGruppenText = ProjektGruppenZuString()
            If Not myArrayListPGIds Is Nothing And Not myArrayListPGrp Is Nothing And projektGruppenText <> vbNullString Then
                pListe = GruppenText(myArrayListPGIds, myArrayListPGrp, projektGruppenText, False)
            End If
        Else
            pListe = projektListe
        End If

        '*********************************************************
        '*   Selektieren der Adressgruppen
        '*
        Dim AdressGruppenText As String
        Dim myArrayListAd() As Integer
        Dim myArrayListAdrGrp() As String
        ' Address-group filtering applies only when projects remain and address groups are listed.
        ' Addresses are reached through mProjekte.AdressenId of the remaining projects.
        If pListe.Trim.Length > 0 And LbAdressgruppen.Items.Count > 0 Then
            selectCMD1 = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen,mProjekte where" & _
                            " mAdressen.AdressenId = mProjekte.AdressenId and mProjekte.ProjekteId in ( " & pListe & ")"

            myCommand9.CommandText = selectCMD1
            myCommand9.Connection = myConnection8
            myCommand9.CommandType = CommandType.Text
            myCommand9.CommandTimeout = 3000
            myReader = myCommand9.ExecuteReader()

            ' Same grow-by-one pattern as for the project groups: parallel arrays of address id
            ' and group text, each with one trailing default element.
            ReDim Preserve myArrayListAd(0)
            ReDim Preserve myArrayListAdrGrp(0)
            i = 0
            Do While myReader.Read()
                myArrayListAd(i) = myReader.GetInt32(0)
                myArrayListAdrGrp(i) = myReader.GetString(1)
                i = i + 1
                ReDim Preserve myArrayListAd(i)
                ReDim Preserve myArrayListAdrGrp(i)
            Loop
            myCommand9.Dispose()
            myReader.Close()

            Dim adressGruppeListe As String
            AdressGruppenText = AdressGruppenZuString()
            adressGruppeListe = ""
            If Not myArrayListAd Is Nothing And Not myArrayListAdrGrp Is Nothing And AdressGruppenText <> vbNullString Then
                adressGruppeListe = GruppenText(myArrayListAd, myArrayListAdrGrp, AdressGruppenText, False)
            End If

            ' The address ids matching the chosen groups narrow pListe down to the projects whose
            ' address is among them; if none match, the run ends with a message.
            If adressGruppeListe.Trim.Length > 0 Then
                Dim temp As String = ""

                selectCMD1 = "Select distinct ProjekteId From mProjekte where ProjekteId in ( " & pListe & ") and AdressenId in (" & adressGruppeListe & ")"

                myCommand9.CommandText = selectCMD1
                myCommand9.Connection = myConnection8
                myCommand9.CommandType = CommandType.Text
                myReader = myCommand9.ExecuteReader()

                Do While myReader.Read()
                    temp = temp & myReader.GetInt32(0) & ","
                Loop
                temp = Strings.Left(temp, temp.Length - 1)
                myCommand9.Dispose()
                myReader.Close()

                pListe = temp
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
                myConnection8.Close()
                Exit Sub
            End If
        End If
        '***************************************************************
        If pListe.Trim = "" Or IsNothing(pListe) Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
            myConnection8.Close()
            Exit Sub
        End If

        Dim RapAdr As String
        '******************************************************************************************
        '*
        '*                          Wo-Klausel für das Rap-Stammdaten-File
        '*   
        '******************************************************************************************


        If CbInklSp.Checked Then
            RapAdr = " and (B.FakturenArt='0' or B.FakturenArt='1') "
            RapAdr = RapAdr & "  and (B.FakturenDatum > @bisDat"
            RapAdr = RapAdr & " Or B.FakturenDatum is NULL)  and  (B.RapporteDatum >= @vonDat"
            RapAdr = RapAdr & " and B.RapporteDatum <= @bisDat)"
        Else
            RapAdr = " and B.FakturenArt='0' and  B.RapporteDatum >= @vonDat"
            RapAdr = RapAdr & " and B.RapporteDatum <= @bisDat"
        End If

        ' When the additional field is filled, the Jahr condition is added to both the subqueries
        ' and the outer query, and @Jahr is bound once on myCommand2.
        If TxtRapZusatz.Text.Trim <> "" Then
            RapAdr = RapAdr & " and B.Jahr=@Jahr "
        End If


        ' Each correlated subquery sums one LeistungenCode range for the project. Stunden and
        ' Honorar cover 100000–399999 and 900000–999999, Pauschalen 600000–699999, Spesen
        ' 400000–599999, Spesenpauschalen 700000–700099, Zuzuege 700100–700199, Abzuege
        ' 700200–700499 and Akonto 800000–899999.
        selectCMD = "Select  A.ProjekteId As ProjekteId,"
        selectCMD = selectCMD & " D.ProjekteCode As ProjekteCode,"
        selectCMD = selectCMD & "D.ProjekteNummer As ProjekteNummer,"

        selectCMD = selectCMD & " (    select sum(anzahl) "
        selectCMD = selectCMD & "from mRapporte B Inner join mLeistungen C "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId "
        selectCMD = selectCMD & " where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and ( (C.LeistungenCode >= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999)) ) as Stunden, "

        selectCMD = selectCMD & "D.LimiteStd As LimiteStd,"

        ' The amount is anzahl × AnsatzBetrag × leistungenfaktor × ProAnzahl, reduced by the
        ' percentage Rabatt. For example 2 × 150 × 1 × 1 × (100−10)/100 = 270.
        selectCMD = selectCMD & "(     select sum(B.anzahl*B.AnsatzBetrag*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100) "
        selectCMD = selectCMD & "from mRapporte B Inner join mLeistungen C  "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId  "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and ( (C.LeistungenCode >= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))) as Honorar, "

        selectCMD = selectCMD & "(     select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)"
        selectCMD = selectCMD & "from mRapporte B Inner join mLeistungen C  "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId  "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and ((C.LeistungenCode >= 600000 and C.LeistungenCode < 700000) ))  as Pauschalen, "

        selectCMD = selectCMD & "(     select sum(B.anzahl)"
        selectCMD = selectCMD & "from mRapporte B Inner join mLeistungen C  "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId  "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500)) as Abzuege, "

        selectCMD = selectCMD & "(     select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)  "
        selectCMD = selectCMD & " from mRapporte B Inner join mLeistungen C "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999)) as Spesen, "

        selectCMD = selectCMD & "(     select sum(B.anzahl)  "
        selectCMD = selectCMD & " from mRapporte B Inner join mLeistungen C "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700100)) as Spesenpauschalen, "

        selectCMD = selectCMD & "(     select sum(B.anzahl)  "
        selectCMD = selectCMD & " from mRapporte B Inner join mLeistungen C "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId)"
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and (C.LeistungenCode >= 700100 and C.LeistungenCode < 700200)) as Zuzuege, "

        ' Akonto is multiplied by −1 in SQL, so adding it later in the loop lowers the saldo.
        selectCMD = selectCMD & "(      select sum(B.anzahl*B.leistungenfaktor*B.ProAnzahl*(100-B.Rabatt)/100)*(-1) "
        selectCMD = selectCMD & " from  mRapporte B Inner join mLeistungen C "
        selectCMD = selectCMD & "On B.LeistungenId = C.LeistungenId "
        selectCMD = selectCMD & "where(B.projekteId = A.ProjekteId) "
        selectCMD = selectCMD & RapAdr
        selectCMD = selectCMD & " and (C.LeistungenCode >= 800000 and C.LeistungenCode < 900000)) as Akonto, "

        ' The literal columns are placeholders filled per row in the loop. Column order matters
        ' because the loop addresses columns by index: 5 Honorar, 6 Pauschalen, 7 Abzuege, 8
        ' Spesen, 9 Spesenpauschalen, 10 Zuzuege, 11 Akonto, 13 RapDatum, 14 FakDatum.
        selectCMD = selectCMD & "D.Limite  As Limite, '' as RapDatum, '' as FakDatum, "
        selectCMD = selectCMD & "  0.00 as TotalHonorar, 0.00 as TotalmitSpesen, 0.00 as Saldo, '' as SortAeLst "
        selectCMD = selectCMD & " From mRapporte  A Inner Join mProjekte D "
        selectCMD = selectCMD & "On A.projekteId = D.ProjekteId "
        ' The outer query returns one row per project through the GROUP BY, and only for projects
        ' that have at least one report line matching the date and invoice filter.
        selectCMD = selectCMD & "Where A.ProjekteId  in ( " & pListe & ")  "

        If CbInklSp.Checked Then
            selectCMD = selectCMD & " and (A.FakturenArt='0' or A.FakturenArt='1')"
            selectCMD = selectCMD & "  and (A.FakturenDatum > @bisDat"
            selectCMD = selectCMD & " OR A.FakturenDatum is NULL) and  (A.RapporteDatum >= @vonDat"
            selectCMD = selectCMD & " and A.RapporteDatum <= @bisDat) "
            If kriterien.Length > 0 Then
                kriterien += ", inkl. später fakturierte Leistungen"
            Else
                kriterien += "Auswahl: Inkl. später fakturierte Leistungen"
            End If
        Else
            selectCMD = selectCMD & " and A.FakturenArt='0' and  A.RapporteDatum >= @vonDat"
            selectCMD = selectCMD & " and A.RapporteDatum <= @bisDat "
        End If
        If TxtRapZusatz.Text.Trim <> "" Then
            selectCMD = selectCMD & " and A.Jahr=@Jahr"
            If kriterien.Length > 0 Then
                kriterien = kriterien + ", " + LblRapZusatz.Text + " = " + TxtRapZusatz.Text
            Else
                kriterien = kriterien + "Auswahl: " + LblRapZusatz.Text + " = " + TxtRapZusatz.Text
            End If
        End If
        selectCMD = selectCMD & " group by  a.ProjekteId, "
        selectCMD = selectCMD & "D.ProjekteCode,"
        selectCMD = selectCMD & "D.ProjekteNummer, "
        selectCMD = selectCMD & "D.LimiteStd, "
        selectCMD = selectCMD & "D.Limite"
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            selectCMD = selectCMD & " Order by ProjekteNummer asc"
        Else
            selectCMD = selectCMD & " Order by ProjekteCode asc"
        End If

        Dim myCommand2 As New SqlClient.SqlCommand
        myCommand2.CommandText = selectCMD
        myCommand2.Connection = myConnection8
        myCommand2.CommandType = CommandType.Text
        myCommand2.CommandTimeout = 3000
        ' @vonDat and @bisDat are used both in the outer WHERE and inside every RapAdr subquery,
        ' so one value each covers all occurrences.
        myCommand2.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = DtpVonDat.Value
        myCommand2.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = DtpBisDat.Value
        If TxtRapZusatz.Text.Trim <> "" Then
            myCommand2.Parameters.Add("@Jahr", SqlDbType.VarChar).Value = TxtRapZusatz.Text
        End If

        Try
            myDataAdapter.SelectCommand = myCommand2
            myDataAdapter.Fill(myDataSet, "Auswertung")
        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
            myConnection8.Close()
            Exit Sub
        End Try

        myDataAdapter.Dispose()
        myCommand2.Dispose()
        ' The connection is closed before the per-row loop; the rows are computed in memory from
        ' here on.
        myConnection8.Close()


        Dim rCount As Integer = myDataSet.Tables(0).Rows.Count


        If rCount = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        Dim projektId As Integer
        Dim dat, letzteFakDat As Date
        Dim totalHonorar As Double

        ' For each project the loop fills the date columns and builds three cumulative totals.
        ' TotalHonorar = Honorar + Pauschalen − Abzuege + Zuzuege, TotalmitSpesen adds Spesen and
        ' Spesenpauschalen, and Saldo also adds the negative Akonto. Example: 1000 + 200 − 50 + 30
        ' = 1180, then +100 +20 = 1300, then −500 = 800.
        For i = 0 To rCount - 1
            projektId = myDataSet.Tables(0).Rows(i)(0)
            ' CbMitDatumVerr only switches the second argument passed to
            ' ErsteLeistungProjektLesen; the date range is always passed.
            If CbMitDatumVerr.Checked Then
                dat = ErsteLeistungProjektLesen(projektId, True, DtpVonDat.Value, DtpBisDat.Value)
            Else
                dat = ErsteLeistungProjektLesen(projektId, False, DtpVonDat.Value, DtpBisDat.Value)
            End If

            ' RapDatum gets the culture-dependent CStr text for display, while SortAeLst gets the
            ' DatumInJJJJ_MM_TT text that the date sort option uses.
            myDataSet.Tables(0).Rows(i)(13) = CStr(dat)
            myDataSet.Tables(0).Rows(i)("SortAeLst") = DatumInJJJJ_MM_TT(dat)
            letzteFakDat = LetzteRechnungProjektLesen(projektId)
            myDataSet.Tables(0).Rows(i)(14) = CStr(letzteFakDat)
            totalHonorar = 0
            ' IsNumeric skips the DBNull values that SUM returns when a project has no lines in a
            ' range, so missing categories simply add nothing.
            If IsNumeric(myDataSet.Tables(0).Rows(i)(5)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(5)
            End If
            If IsNumeric(myDataSet.Tables(0).Rows(i)(6)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(6)
            End If
            If IsNumeric(myDataSet.Tables(0).Rows(i)(7)) Then
                totalHonorar -= myDataSet.Tables(0).Rows(i)(7)
            End If
            If IsNumeric(myDataSet.Tables(0).Rows(i)(10)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(10)
            End If
            myDataSet.Tables(0).Rows(i)("TotalHonorar") = totalHonorar

            If IsNumeric(myDataSet.Tables(0).Rows(i)(8)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(8)
            End If

            If IsNumeric(myDataSet.Tables(0).Rows(i)(9)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(9)
            End If
            myDataSet.Tables(0).Rows(i)("TotalmitSpesen") = totalHonorar

            If IsNumeric(myDataSet.Tables(0).Rows(i)(11)) Then
                totalHonorar += myDataSet.Tables(0).Rows(i)(11)
            End If
            myDataSet.Tables(0).Rows(i)("Saldo") = totalHonorar

        Next
        ' ToTable yields a new table in view order; clearing the original and merging the copy
        ' back reorders the rows inside the same DataSet table that goes to the report. Without a
        ' chosen sort option, the SQL order by code or number stays.
        If RbSortTotal.Checked Then
            myDataTableTemp = myDataSet.Tables(0)
            myDataView = myDataTableTemp.DefaultView
            myDataView.Sort = "TotalHonorar DESC, Stunden DESC"
            myDataTableTemp = myDataView.ToTable()

            myDataSet.Tables(0).Clear()
            myDataSet.Tables(0).Merge(myDataTableTemp)

        ElseIf RbSortSaldo.Checked Then
            myDataTableTemp = myDataSet.Tables(0)
            myDataView = myDataTableTemp.DefaultView
            myDataView.Sort = "Saldo DESC, Stunden DESC"
            myDataTableTemp = myDataView.ToTable()

            myDataSet.Tables(0).Clear()
            myDataSet.Tables(0).Merge(myDataTableTemp)
        ElseIf RbSortDatAeLst.Checked Then
            myDataTableTemp = myDataSet.Tables(0)
            myDataView = myDataTableTemp.DefaultView
            myDataView.Sort = "SortAeLst ASC, Stunden DESC"
            myDataTableTemp = myDataView.ToTable()

            myDataSet.Tables(0).Clear()
            myDataSet.Tables(0).Merge(myDataTableTemp)
        End If

        Dim strAuswahl As String = ""
        Dim strAuswahl1 As String = ""
        ' CbMitLimiten takes precedence over the date options. Otherwise either date option
        ' selects the Q template, and CbMitDatum's caption wins for the subtitle if both are
        ' checked.
        If CbMitLimiten.Checked = False Then
            If CbMitDatum.Checked Or CbMitDatumVerr.Checked Then
                strAuswahl = GetAuswertung("FakUe_offeneLeistungenQ.lst", False)
                If CbMitDatum.Checked Then
                    strAuswahl1 = "(" + CbMitDatum.Text + ")"
                Else
                    strAuswahl1 = "(" + CbMitDatumVerr.Text + ")"
                End If
            Else
                strAuswahl = GetAuswertung("FakUe_offeneLeistungen.lst", False)
            End If
        ElseIf CbMitLimiten.Checked = True Then
            strAuswahl = GetAuswertung("FakUe_offeneLeistungen_mitLimiten.lst", False)

        End If

        ' Variablen and VariablenWerte are parallel arrays of eleven entries (0–10); entry k of
        ' one names the report variable whose value is entry k of the other.
        Dim Variablen(10) As String
        Dim VariablenWerte(10) As String
        Variablen(0) = "strZeile1"
        VariablenWerte(0) = gFirmaName + firmaname1
        Variablen(1) = "strZeile2"
        VariablenWerte(1) = "Fakturen - Übersicht offene Leistungen " + strAuswahl1
        Variablen(2) = "strZeile3"
        VariablenWerte(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
        Variablen(3) = "Sortierung"
        ' The sort label follows the same precedence as the sort code above, then falls back to
        ' number or code using the same range test as the query.
        If RbSortTotal.Checked Then
            VariablenWerte(3) = "Honorar"
        ElseIf RbSortSaldo.Checked Then
            VariablenWerte(3) = "Total"
        ElseIf gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            VariablenWerte(3) = "ProNr"
        Else
            VariablenWerte(3) = "Pro"
        End If
        Variablen(4) = "AdressGruppen"
        VariablenWerte(4) = AdressGruppenAnzeige()
        Variablen(5) = "ProjektGruppen"
        VariablenWerte(5) = ProjektGruppenAnzeige()
        Variablen(6) = "Kriterien"
        VariablenWerte(6) = kriterien
        Variablen(7) = "Projekt"
        VariablenWerte(7) = gProjektBezeichnungEZ
        Variablen(8) = "ProjektNummer"
        VariablenWerte(8) = gProjektBezeichnungEW & "-Nr."
        Variablen(9) = "mitProjektNummer"
        VariablenWerte(9) = gProjektNrAktiv
        Variablen(10) = "NotNullSaldo"
        ' NotNullSaldo is passed as the text "1" or "0" rather than a Boolean.
        If CbNotNull.Checked Then
            VariablenWerte(10) = "1"
        Else
            VariablenWerte(10) = "0"
        End If

        ' In design mode the report definition is opened directly with the data and variables; the
        ' viewer form is not created.
        If designMode Then

            AuswertungLLGo(strAuswahl, myDataSet, Variablen, VariablenWerte, designMode, CbDirekt.Checked, "List", Nothing, "", "")

        Else
            gWindowsStateParent = Me.WindowState
            ' The window state is stored in gWindowsStateParent before the viewer form is created
            ' with the template, data, variables and export choice.
            viewForm = New FrmViewControlLL(strAuswahl, myDataSet, Variablen, VariablenWerte, designMode, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")

            viewForm.MdiParent = Me.MdiParent
            ' For direct output or an export target the viewer is closed right after construction
            ' instead of being shown.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()
                Try
                    ' After showing the viewer, the MDI parent arranges its windows for this
                    ' template; an AccessViolationException there is only reported and does not
                    ' end the handler.
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strAuswahl)
                Catch exAcc As AccessViolationException
                    MsgBox(exAcc.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If

        End If
    End Sub
End Class
