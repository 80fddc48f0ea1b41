' Runs the report when OK is clicked. It narrows the criteria to a comma-separated list of project
' IDs, then, for each project, queries rapport entries with FakturenArt '0' in the chosen date
' range and hands them to List & Label with a layout file chosen by the check boxes. The ID list
' GesamtStr can be replaced by up to three filters in turn: range and department, project groups,
' then address groups. Each replacement feeds the IN clauses that follow. Per project a detail
' pass, a proforma pass or both run in that order. One project goes to a viewer form, while
' several are exported as preview files that are merged and shown at the end.
Imports combit.Reporting
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports System.Data.OleDb
Imports branevo.SIEMI2023.Common
Imports System.IO


Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits Form

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim mydesign As Boolean = False
        ' Holding Ctrl while clicking switches to design mode. The List & Label designer then
        ' opens instead of printing, and the layout path is accepted even if its file does not
        ' exist yet.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", vbOKOnly + vbInformation, "Musterfirma")
            mydesign = True
        Else
            mydesign = False
        End If
        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim strSQLres As String
        Dim strSQLKrit As String
        Dim strSQLpro As String
        Dim strSQLpro1 As String
        Dim strSQLrap As String
        Dim strAuswahl As String
        Dim strEingabe As String
        strEingabe = ""
        Dim myAdapter As New SqlDataAdapter
        Dim myAdapter1 As New SqlDataAdapter
        Dim mydata As New DataSet
        Dim TmpDataSet As New DataSet
        Dim nLen1 As Short
        Dim nLen2 As Short
        Dim strExport As String
        Dim myConnection As New SqlConnection
        Dim I As Short
        Dim Szenario As Integer
        Dim ArrSzenario As Integer
        Dim AnrFibu As String
        Dim DecTotalAnzahl As Double = 0
        Dim DecTotalBetrag As Double = 0
        Dim Flag As Boolean = False
        Dim bolDaten As Boolean = False
        Dim ProjektId As Integer
        strAuswahl = ""
        ' This single connection serves every command below. It is closed before each early Exit
        ' Sub and once after the project loop.
        myConnection.ConnectionString = myConnectionString
        myConnection.Open() 'Connection öffnen

        'alle Projekte aus Kriterien auslesen
        Dim QueryStr, GesamtStr As String
        Dim myProCommand As New SqlCommand
        QueryStr = "SELECT ProjekteId FROM mProjekte "
        ' Project-number mode applies only when numbers are enabled globally, the from-label
        ' carries the third marker colour and both number boxes are filled; otherwise the project
        ' code range is used. The same four-part test is repeated further down and must stay
        ' identical, because it also decides which parameters are added and how IDs are turned
        ' into sort keys and back.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            QueryStr = QueryStr & " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
        Else
            QueryStr = QueryStr & " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
        End If
        Dim AbtID As Integer
        ' An optional department narrows the ID query. The name is resolved to its ID here and
        ' passed as @AbteilungId, and the choice is written to strAuswahl, which later becomes the
        ' report variable Kriterien.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            AbtID = AbteilungIdLesen(CmbAbteilung.Text)
            QueryStr = QueryStr & " AND AbteilungId = @AbteilungId "
            If strAuswahl.Length > 0 Then
                strAuswahl = ", Abteilung = " & CmbAbteilung.Text
            Else
                strAuswahl = "Auswahl: Abteilung = " & CmbAbteilung.Text
            End If
        End If

        Dim myProData As SqlDataReader
        With myProCommand
            Try
                .CommandText = QueryStr
                .Connection = myConnection
                .CommandType = CommandType.Text
                If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                    ' Parameter sizes follow the compared columns: 14 characters for project
                    ' numbers and 50 for project codes, each filled with the trimmed box text.
                    .Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                    .Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
                Else
                    .Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                    .Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
                End If
                If CmbAbteilung.Text.Trim.Length > 0 Then .Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = AbtID
                myProData = myProCommand.ExecuteReader
                GesamtStr = ""
                ' Each non-null ID is appended with a trailing comma. For example, IDs 12, 15 and
                ' 20 give "12,15,20,", and the last comma is cut below to leave "12,15,20" for the
                ' IN (...) clauses.
                While myProData.Read()
                    If Not myProData.IsDBNull(0) Then
                        GesamtStr = GesamtStr & myProData.GetInt32(0) & ","
                    End If
                End While
                If GesamtStr.Trim.Length > 0 Then
                    GesamtStr = Strings.Left(GesamtStr, GesamtStr.Length - 1)
                Else
                    ' No project matched. The reader and connection are closed here because Exit
                    ' Sub skips the close calls further down.
                    MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", vbOKOnly + vbCritical, "SIEMI Fehlermeldung!")
                    myProData.Close()
                    myConnection.Close()
                    Exit Sub
                End If
                .Dispose()
                myProData.Close()
            Catch myException As SqlException
                MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, vbOKOnly + vbCritical, "SIEMI Fehlermeldung!")
                myConnection.Close()
                Exit Sub
            End Try
        End With
        ' With project groups selected, the IDs found so far are read back with each project's
        ' group string into two parallel arrays. GruppenText receives them together with the
        ' selected groups from ProjektGruppenZuString, and its result becomes the new ID list.
        If LbProjektGruppen.Items.Count > 0 Then 'wenn Projektgruppen gewählt sind
            'ermittle alle Projekte, deren Gruppen der Auswahl entsprechen und die in der aufbereiteten Kriterienauswahl sind
            Dim myProjGruData As SqlDataReader
            QueryStr = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & GesamtStr & ")"
            With myProCommand
                .CommandText = QueryStr
                .Connection = myConnection
                .CommandType = CommandType.Text
                myProjGruData = myProCommand.ExecuteReader
                Dim ProjektIdArr() As Integer
                Dim ProjektGruppen() As String
                Dim ProjekteAnz As Integer = 0
                ' Both arrays start with one slot and grow by one after each row. After n rows
                ' they hold n+1 entries, the last one unset; the address arrays below use the same
                ' pattern.
                ReDim Preserve ProjektIdArr(0)
                ReDim Preserve ProjektGruppen(0)
                While myProjGruData.Read()
                    ProjektIdArr(ProjekteAnz) = CInt(myProjGruData.Item("ProjekteId"))
                    ' CStr throws on a NULL ProjekteGruppen, so every project reached here needs a
                    ' group string.
                    ProjektGruppen(ProjekteAnz) = CStr(myProjGruData.Item("ProjekteGruppen"))
                    ProjekteAnz = ProjekteAnz + 1
                    ReDim Preserve ProjektIdArr(ProjekteAnz)
                    ReDim Preserve ProjektGruppen(ProjekteAnz)
                End While
                .Dispose()
                myProjGruData.Close()
                Dim strProjekteGruppen As String = ProjektGruppenZuString()
                ' After the ReDim calls the arrays are never Nothing, so the outcome depends on
                ' strProjekteGruppen. When it is Nothing or empty (VB compares both equal),
                ' GesamtStr is cleared, the address step is skipped and the empty-list guard below
                ' ends the run.
                If Not ProjektIdArr Is Nothing And Not ProjektGruppen Is Nothing And strProjekteGruppen <> Nothing Then
                    GesamtStr = GruppenText(ProjektIdArr, ProjektGruppen, strProjekteGruppen, False)
                Else
                    GesamtStr = ""
                End If
            End With
        End If
        ' With address groups selected and IDs still left, the addresses of the listed projects
        ' are read with their group strings. GruppenText filters them against
        ' AdressGruppenZuString, and the projects are then queried again, keeping only those whose
        ' AdressenId is in the filtered address list.
        If GesamtStr.Trim.Length > 0 And LbAdressgruppen.Items.Count > 0 Then 'wenn Adressgruppen gewählt sind
            'ermittle alle Projekte, deren Adresse der Gruppenauswahl entspricht und im String GesamtStr vórkommmen
            Dim myAdrGruData As SqlDataReader
            QueryStr = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen,mProjekte where mAdressen.AdressenId = mProjekte.AdressenId and mProjekte.ProjekteId in ( " & GesamtStr & ")"
            With myProCommand
                .CommandText = QueryStr
                .Connection = myConnection
                .CommandType = CommandType.Text
                myAdrGruData = myProCommand.ExecuteReader
                Dim AdrId() As Integer
                Dim AdrGruppen() As String
                Dim AdresseAnz As Integer = 0
                ReDim Preserve AdrId(0)
                ReDim Preserve AdrGruppen(0)
                While myAdrGruData.Read()
                    AdrId(AdresseAnz) = myAdrGruData.GetInt32(0)
                    ' GetString fails on a NULL AdressenGruppen, so each address reached here
                    ' needs a group string.
                    AdrGruppen(AdresseAnz) = myAdrGruData.GetString(1)
                    AdresseAnz = AdresseAnz + 1
                    ReDim Preserve AdrId(AdresseAnz)
                    ReDim Preserve AdrGruppen(AdresseAnz)
                End While
                .Dispose()
                myAdrGruData.Close()
                Dim strPrintAdressGruppen As String = AdressGruppenZuString()
                Dim strAdressGru As String = ""
                If Not AdrId Is Nothing And Not AdrGruppen Is Nothing And strPrintAdressGruppen <> Nothing Then
                    strAdressGru = GruppenText(AdrId, AdrGruppen, strPrintAdressGruppen, False)
                End If
                ' An empty address result ends the run at once with the no-data message. Otherwise
                ' strProIdNeu replaces GesamtStr and holds only projects that pass both filters.
                If strAdressGru.Trim.Length > 0 Then
                    Dim strProIdNeu As String = ""
                    Dim myAdrProData As SqlDataReader
                    QueryStr = "Select distinct ProjekteId From mProjekte where ProjekteId in ( " & GesamtStr & ") and AdressenId in (" & strAdressGru & ")"
                    With myProCommand
                        .CommandText = QueryStr
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        myAdrProData = myProCommand.ExecuteReader
                        While myAdrProData.Read()
                            strProIdNeu = strProIdNeu & myAdrProData.GetInt32(0) & ","
                        End While
                        strProIdNeu = Strings.Left(strProIdNeu, strProIdNeu.Length - 1)
                        .Dispose()
                        myAdrProData.Close()
                    End With
                    GesamtStr = strProIdNeu
                Else
                    MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", vbOKOnly + vbCritical, "SIEMI Hinweis!")
                    myConnection.Close()
                    Exit Sub
                End If
            End With
        End If

        ' This guard covers every filtering path. An empty list left by the project-group step
        ' reaches here, since the earlier empty check only covered the range query.
        If GesamtStr.Trim = "" Or IsNothing(GesamtStr) Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", vbOKOnly + vbCritical, "SIEMI Hinweis!")
            myConnection.Close()
            Exit Sub
        End If
        ' Szenario and ArrSzenario are the first and last pass of the per-project loop. Detail
        ' runs pass 1 only, Proforma pass 2 only, and the combined option runs 1 then 2. With none
        ' of the three checked both stay 0, so a single pass 0 runs.
        Szenario = 0
        ArrSzenario = 0
        If RbDetail.Checked Then
            Szenario = 1
            ArrSzenario = 1
        End If
        If RbProforma.Checked Then
            Szenario = 2
            ArrSzenario = 2
        End If
        If RbDetPro.Checked Then
            Szenario = 1
            ArrSzenario = 2
        End If

        'Kriterienstring erstellen 
        strSQLKrit = " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
        'Erstelle ein Array aus der Projektenummern
        Dim arrStrPohs() As String = Split(GesamtStr, ",")
        ' ArrProNr holds one sort key per ID: the project number in number mode (ID to code to
        ' number), else the project code. Sorting these strings fixes the order in which projects
        ' are reported. It compares text, so a key "10" sorts before "9".
        Dim ArrProNr(arrStrPohs.Count - 1) As String
        Dim Proname As String
        'sortiere einzulesende Projektnummern falls Pronummer in der Auswertung erscheint
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            For intAnz = 0 To arrStrPohs.Count - 1
                Proname = ProjekteCodeLesenVonId(CInt(arrStrPohs(intAnz)))
                ArrProNr(intAnz) = ProjekteNummerLesen(Proname, 0)
            Next
        Else
            For intAnz = 0 To arrStrPohs.Count - 1
                ArrProNr(intAnz) = ProjekteCodeLesenVonId(CInt(arrStrPohs(intAnz)))
            Next intAnz
        End If
        Array.Sort(ArrProNr)
        'Create Instance of ListLabel and Bind Command to it 
        Dim ArrAuswertungen(0) As String
        Dim Zaehler As Integer = 0
        Dim ProformaAdresse As String = ""
        For intAnz = 0 To ArrProNr.Count - 1
            Cursor.Current = Cursors.AppStarting
            mydata.Clear()
            ' Each sorted key is mapped back to its project ID, through the code in number mode,
            ' mirroring how the keys were built above.
            If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                Proname = ProjekteCodeLesen(ArrProNr(intAnz))
                ProjektId = ProjekteIdLesen(Proname, False)
            Else
                ProjektId = ProjekteIdLesen(ArrProNr(intAnz), False)
            End If
            ' strSQLpro is the shared WHERE core for all queries of this project: entries with
            ' FakturenArt '0' and this project's ID, plus the optional star-marked and Jahr
            ' filters added below.
            strSQLpro = " mRapporte.FakturenArt='0' "
            strSQLpro = strSQLpro & " and mRapporte.ProjekteId = " & ProjektId
            'wenn Stern gewählt ist:
            If CbStern.Checked Then
                strSQLpro = strSQLpro & " and mRapporte.SternFak = 1 "
                ' The criteria text is extended only for the first project. strAuswahl lives
                ' across the whole loop and would otherwise repeat the same clause once per
                ' project.
                If intAnz = 0 Then
                    If strAuswahl.Length > 0 Then
                        strAuswahl = strAuswahl & ", nur markierte Daten"
                    Else
                        strAuswahl = "Auswahl: Nur markierte Daten"
                    End If
                End If
            End If

            'wenn Jahr/KST/Zusatz gewählt ist:
            If TxtRapZusatz.Text.Trim <> "" Then
                ' @Jahr is only a placeholder in the text. Each command that uses strSQLpro must
                ' add the parameter itself, as the totals and the main query do when TxtRapZusatz
                ' is filled.
                strSQLpro = strSQLpro & " and mRapporte.Jahr=@Jahr"
                If intAnz = 0 Then
                    If strAuswahl.Length > 0 Then
                        strAuswahl = strAuswahl & ", " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
                    Else
                        strAuswahl = strAuswahl & "Auswahl: " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
                    End If
                End If
            End If
            'erster Detailbericht
            Dim intReport As Short = 0
            strSQLpro1 = ""
            For I = CType(Szenario, Short) To CType(ArrSzenario, Short)
                intReport = intReport + 1
                DecTotalAnzahl = 0
                DecTotalBetrag = 0
                ' Proforma pass only: the totals shown by the layout come from five aggregate
                ' queries over the same WHERE core and date range, each limited to a
                ' LeistungenCode range.
                If GesamtStr <> "" And I = 2 Then
                    strSQLres = "Select sum(Anzahl) as TotAnzahl"
                    strSQLres = strSQLres & " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId "
                    strSQLres = strSQLres & " where " & strSQLpro
                    strSQLres = strSQLres & strSQLKrit
                    strSQLres = strSQLres & " and (mLeistungen.LeistungenCode < 400000 or  mLeistungen.LeistungenCode >= 900000) "
                    Dim myrescommand As New SqlCommand
                    Dim myresData As SqlDataReader
                    With myrescommand
                        .CommandText = strSQLres
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        ' @Jahr is added once to myrescommand. The same command object then runs
                        ' the next four queries with new text, and the parameter stays attached,
                        ' so those queries can use @Jahr without adding it again.
                        If TxtRapZusatz.Text.Trim <> "" Then .Parameters.AddWithValue("@Jahr", TxtRapZusatz.Text)
                        myresData = myrescommand.ExecuteReader()
                        While myresData.Read
                            If Not myresData.Item("TotAnzahl") Is DBNull.Value Then
                                ' TotalAnzahl sums Anzahl for codes below 400000 or from 900000
                                ' upward. SUM returns NULL when no row matches, which leaves the
                                ' total at 0.
                                DecTotalAnzahl = CType(myresData.Item("TotAnzahl"), Double)
                            End If
                        End While
                        myresData.Close()
                        'Ermitteln nach Betrag1 = ansatzbetrag (inkl. Faktor, nur wenn Leistung nur von Anzahl abhängt)
                        strSQLres = "Select sum(mRapporte.anzahl * mRapporte.AnsatzBetrag * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) as bet1"
                        strSQLres = strSQLres & " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                        strSQLres = strSQLres & " where " & strSQLpro
                        strSQLres = strSQLres & strSQLKrit
                        strSQLres = strSQLres & " and (mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode >= 900000) "
                        .CommandText = strSQLres
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        myresData = myrescommand.ExecuteReader()
                        While myresData.Read
                            If Not myresData.Item("bet1") Is DBNull.Value Then
                                DecTotalBetrag = CType(myresData.Item("bet1"), Double)
                            End If
                        End While
                        myresData.Close()
                        'Ermitteln nach Betrag2 (Ansatzbetrag nur bei Proforma und Faktor nur bei bedingter Proforma)
                        strSQLres = "Select sum(mRapporte.anzahl) as bet2"
                        strSQLres = strSQLres & " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                        strSQLres = strSQLres & " where " & strSQLpro
                        strSQLres = strSQLres & strSQLKrit
                        strSQLres = strSQLres & "  and (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500)"
                        .CommandText = strSQLres
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        myresData = myrescommand.ExecuteReader()
                        While myresData.Read
                            If Not myresData.Item("bet2") Is DBNull.Value Then
                                DecTotalBetrag = DecTotalBetrag - myresData.Item("bet2")
                            End If
                        End While
                        myresData.Close()

                        'Ermitteln nach Betrag3 (nur Faktor, nur regiebasierte Verrechnungen)
                        strSQLres = "Select sum(mRapporte.anzahl * mRapporte.LeistungenFaktor  * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) as bet3"
                        strSQLres = strSQLres & " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                        strSQLres = strSQLres & " where " & strSQLpro
                        strSQLres = strSQLres & strSQLKrit
                        strSQLres = strSQLres & " and (mLeistungen.LeistungenCode >= 400000 and  mLeistungen.LeistungenCode < 700000)"
                        .CommandText = strSQLres
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        myresData = myrescommand.ExecuteReader()
                        While myresData.Read
                            If Not myresData.Item("bet3") Is DBNull.Value Then
                                DecTotalBetrag = DecTotalBetrag + myresData.Item("bet3")
                            End If
                        End While
                        myresData.Close()

                        'Ermitteln nach Betrag4 (nur Anzahl, nur erfolgsbasierte Verrechnungen)
                        strSQLres = "Select sum(mRapporte.anzahl) as bet4"
                        strSQLres = strSQLres & " From mrapporte Inner Join mLeistungen On mrapporte.LeistungenId = mLeistungen.LeistungenId"
                        strSQLres = strSQLres & " where " & strSQLpro
                        strSQLres = strSQLres & strSQLKrit
                        strSQLres = strSQLres & " and (mLeistungen.LeistungenCode >= 700000 and  mLeistungen.LeistungenCode < 700200)"
                        .CommandText = strSQLres
                        .Connection = myConnection
                        .CommandType = CommandType.Text
                        myresData = myrescommand.ExecuteReader()
                        While myresData.Read
                            If Not myresData.Item("bet4") Is DBNull.Value Then
                                DecTotalBetrag = DecTotalBetrag + myresData.Item("bet4")
                            End If
                        End While
                        myresData.Close()

                        ' The proforma address is the formatted billing address of the project.
                        ' Its ID goes through CShort, so an address ID above 32767 raises an
                        ' overflow here.
                        ProformaAdresse = AdressenLesen(CShort(RechnungsAdressenIdProjektLesen(ProjektId)), False, False, False, False)
                    End With
                End If

                mydata.Clear()
                If I = 2 Then
                    ' Proforma query: one row per service code, grouped by code, with a category
                    ' Art and a Betrag computed per range. Art gives 1 below 400000, 2 for
                    ' 400000–599999, 3 for 600000–699999, 4 for 700000–700499, 5 for
                    ' 800000–899999, and 6 for everything else (700500–799999 and from 900000).
                    strSQL = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, "
                    strSQL = strSQL & "mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode < 400000  then 1 else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 400000 And mLeistungen.LeistungenCode < 600000 then 2 else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 600000 And mLeistungen.LeistungenCode < 700000 then 3 else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 700000 And mLeistungen.LeistungenCode < 700500  then 4 else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 800000 And mLeistungen.LeistungenCode < 900000 then 5 else 6 end end end end "
                    strSQL = strSQL & "end as Art,"
                    strSQL = strSQL & "Sum(mRapporte.Anzahl) as Anzahl, "
                    ' Betrag repeats the rules of the totals per code and also gives 800000–899999
                    ' a negative factor-weighted amount; codes 700500–799999 get 0. Each CASE
                    ' tests the grouped LeistungenCode, which is allowed because that column is in
                    ' the GROUP BY.
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode >= 900000   then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100 * mRapporte.AnsatzBetrag) else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 400000 And mLeistungen.LeistungenCode < 700000 then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100) else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 700000 And mLeistungen.LeistungenCode < 700200 then  Sum(mRapporte.Anzahl)  else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 700200 And mLeistungen.LeistungenCode < 700500  then Sum(mRapporte.Anzahl * (-1)) else "
                    strSQL = strSQL & "Case When mLeistungen.LeistungenCode >= 800000 And mLeistungen.LeistungenCode < 900000 then Sum(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100-mRapporte.Rabatt)/100 * (-1)) else 0 end end end end "
                    strSQL = strSQL & "end as Betrag "
                    ' These inner joins drop entries whose employee has no matching address row,
                    ' in this query as in the detail query.
                    strSQL = strSQL & "FROM (((mMitarbeiter INNER JOIN mRapporte ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
                    strSQL = strSQL & "INNER JOIN mProjekte ON mRapporte.ProjekteID = mProjekte.ProjekteId) "
                    strSQL = strSQL & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
                    strSQL = strSQL & "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "
                Else
                    ' Detail query: one row per rapport entry, with short column aliases read by
                    ' the detail layouts. The five subqueries add per-project invoice sums from
                    ' MRechnung by FakturenArt, repeated on every row of the project. FakturenArt
                    ' 3 is summed as absolute values, so payments and deductions appear positive
                    ' whatever their stored sign.
                    strSQL = "SELECT mRapporte.RapporteId AS NR, mRapporte.RapporteDatum AS RAPDAT, "
                    strSQL = strSQL & " mMitarbeiter.Kurzzeichen AS MITCODE, mRapporte.RapporteNummer AS RAPCODE, "
                    strSQL = strSQL & " mRapporte.AnsatzNummer AS ANSATZ_NR, mLeistungen.LeistungenCode AS LSTCODE, "
                    strSQL = strSQL & " mLeistungen.Bezeichnung AS LSTBEZ, mRapporte.Jahr AS RAPJAHR, mLeistungen.Einheit AS LSTEINH, "
                    strSQL = strSQL & " mRapporte.Anzahl AS LSTBETRAG, mRapporte.AnsatzBetrag AS ANSATZ_FR, mRapporte.LeistungenFaktor AS LSTFAK, "
                    strSQL = strSQL & " mRapporte.ProAnzahl, mRapporte.Rabatt, "
                    strSQL = strSQL & " mProjekte.ProjekteCode AS PROCODE, mProjekte.ProjekteNummer AS PRONUMMER, mRapporte.ProjekteId, "
                    strSQL = strSQL & " mRapporte.MitarbeiterId, mLeistungen.LeistungenId, mRapporte.Kommentar, "
                    strSQL = strSQL & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='1' or FakturenArt='2') and A.ProjekteId = mRapporte.ProjekteId) as TotalRechnung, "
                    strSQL = strSQL & " (Select sum(abs(FakturenBetrag)) from MRechnung A where (FakturenArt='3') and A.ProjekteId = mRapporte.ProjekteId) as TotalZahlungen_und_Abzuege, "
                    strSQL = strSQL & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='4') and A.ProjekteId = mRapporte.ProjekteId) as TotalMehrEinnahmen, "
                    strSQL = strSQL & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='5') and A.ProjekteId = mRapporte.ProjekteId) as TotalRueckzahlung, "
                    strSQL = strSQL & " (Select sum(FakturenBetrag) from MRechnung A where (FakturenArt='6') and A.ProjekteId = mRapporte.ProjekteId) as TotalGutschrift, "
                    strSQL = strSQL & " mAdressen.Name, mAdressen.Vorname, '0' as FAK_NR, mRapporte.Bemerkung "
                    strSQL = strSQL & " FROM (mProjekte INNER JOIN (mMitarbeiter INNER JOIN "
                    strSQL = strSQL & " (mLeistungen INNER JOIN mRapporte ON mLeistungen.LeistungenId = mRapporte.LeistungenId) "
                    strSQL = strSQL & " ON mMitarbeiter.MitarbeiterId = mRapporte.MitarbeiterId) "
                    strSQL = strSQL & " ON mProjekte.ProjekteId = mRapporte.ProjekteId) "
                    strSQL = strSQL & " INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

                    strSQLpro1 = " FROM (mProjekte INNER JOIN (mMitarbeiter INNER JOIN "
                    strSQLpro1 = strSQLpro1 & " (mLeistungen INNER JOIN mRapporte ON mLeistungen.LeistungenId = mRapporte.LeistungenId) "
                    strSQLpro1 = strSQLpro1 & " ON mMitarbeiter.MitarbeiterId = mRapporte.MitarbeiterId) "
                    strSQLpro1 = strSQLpro1 & " ON mProjekte.ProjekteId = mRapporte.ProjekteId) "
                    strSQLpro1 = strSQLpro1 & " INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "
                End If
                strSQL = strSQL & " where " & strSQLpro
                strSQL = strSQL & strSQLKrit

                strSQLpro1 = strSQLpro1 & " where " & strSQLpro
                strSQLpro1 = strSQLpro1 & strSQLKrit
                'Befehl "Select" für Adapter erstellen 
                If I <> 2 Then
                    ' Detail rows are ordered by project number or project code, then by date.
                    ' This test looks only at the label colour.
                    If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
                        strSQL = strSQL & " order by PRONUMMER, RapporteDatum "
                        strSQLpro1 = strSQLpro1 & " group by PRONUMMER, RapporteDatum, mMitarbeiter.Kurzzeichen "
                        strSQLpro1 = strSQLpro1 & " order by PRONUMMER, RapporteDatum, mMitarbeiter.Kurzzeichen "
                    Else
                        strSQL = strSQL & " order by PROCODE, RapporteDatum"
                        strSQLpro1 = strSQLpro1 & " group by PROCODE, RapporteDatum, mMitarbeiter.Kurzzeichen"
                        strSQLpro1 = strSQLpro1 & " order by PROCODE, RapporteDatum, mMitarbeiter.Kurzzeichen"
                    End If
                Else
                    ' Every non-aggregated column of the proforma SELECT, including the code used
                    ' in the CASE expressions, is listed here.
                    strSQL = strSQL & " Group by mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, "
                    strSQL = strSQL & " mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.ProjekteNummer "
                    strSQL = strSQL & " Order By mLeistungen.LeistungenCode"
                End If
                Dim myrapcommand As New SqlCommand
                Dim myOleData As SqlDataReader
                With myrapcommand
                    .CommandText = strSQL
                    .Connection = myConnection
                    .CommandType = CommandType.Text
                    ' This is a new command for each pass, so @Jahr is added again here whenever
                    ' TxtRapZusatz is filled.
                    If TxtRapZusatz.Text.Trim <> "" Then .Parameters.AddWithValue("@Jahr", TxtRapZusatz.Text)
                    Try
                        myAdapter.SelectCommand = myrapcommand
                        ' Fill writes into table Auswertung. Between fills mydata.Clear removes
                        ' the rows but keeps the table, and by default Fill adds any new columns.
                        ' In the combined mode the table therefore carries both the detail and the
                        ' proforma columns.
                        myAdapter.Fill(mydata, "Auswertung")
                    Catch SqlException As SqlException
                        MsgBox("Fehler beim Einlesen der Rapporte :" & SqlException.Message)
                        myConnection.Close()
                        Exit Sub
                    End Try
                    myAdapter.Dispose()
                    .Dispose()
                End With
                ' With no rows and a single project, the run ends with a message. With several
                ' projects, Exit For leaves only the pass loop: this project is skipped, including
                ' its proforma pass in the combined mode, and the next project follows.
                If mydata.Tables.Item(0).Rows.Count = 0 And arrStrPohs.Count = 1 Then
                    MsgBox("Keine Daten vorhanden!")
                    myConnection.Close()
                    Exit Sub
                ElseIf mydata.Tables.Item(0).Rows.Count = 0 And arrStrPohs.Count > 1 Then
                    Exit For
                End If
                ' bolDaten records that at least one pass returned rows; the message after the
                ' loop depends on it.
                bolDaten = True
                strProGru = ProjektGruppenAnzeige()
                strAdrGru = AdressGruppenAnzeige()
                ' The 23 name/value pairs become List & Label variables of type InfoText. Both
                ' arrays run from 0 to 22 and must stay the same length, because the loop below
                ' walks TextName's bounds and reads TextValue at the same index.
                Dim TextName(22) As String
                Dim TextValue(22) As String
                Dim Detail As Short = 0
                Dim mitWaehrung As Short
                Dim wtitemID As Short
                Dim wtitemP As Short
                Dim strExpTyp As String
                TextName(0) = "strZeile1"
                TextValue(0) = gFirmaName & strEingabe
                TextName(1) = "strZeile2"
                strExport = ""
                strExpTyp = ""
                mitWaehrung = 0
                ' Detail layouts are picked by three switches: currency (CbMitFr), grouping by
                ' employee or service (CbProMit/CbProLst) and landscape (CbDetailQuer). Landscape
                ' files exist only in the currency branch. For example, currency and grouping on
                ' with landscape off gives FakDet_mitWae_mitGruppe.lst.
                If I = 1 Then
                    TextValue(1) = "Fakturen - Detail offene Leistungen"
                    If CbMitFr.Checked Then
                        If CbProMit.Checked Or CbProLst.Checked Then
                            If CbDetailQuer.Checked Then
                                strExport = GetAuswertung("FakDet_mitWae_mitGruppeQ.lst", False)
                            Else
                                strExport = GetAuswertung("FakDet_mitWae_mitGruppe.lst", False)
                            End If
                        Else
                            If CbDetailQuer.Checked Then
                                strExport = GetAuswertung("FakDet_mitWaeQ.lst", False)
                            Else
                                strExport = GetAuswertung("FakDet_mitWae.lst", False)
                            End If
                        End If
                    Else
                        If CbProMit.Checked Or CbProLst.Checked Then
                            strExport = GetAuswertung("FakDet_ohneWae_mitGruppe.lst", False)
                        Else
                            strExpTyp = ""
                            strExport = GetAuswertung("FakDet_ohneWae.lst", False)
                        End If
                    End If
                    ' Gruppierung tells the layout how to group. "Mit" wins over "Lst" when both
                    ' boxes are checked, and an empty value means no grouping.
                    If CbProMit.Checked Then
                        strExpTyp = "Mit"
                    ElseIf CbProLst.Checked Then
                        strExpTyp = "Lst"
                    Else
                        strExpTyp = ""
                    End If
                    If CbMitOff.Checked Then
                        Detail = 1
                    End If
                    If CbID.Checked Then
                        wtitemID = 1
                    End If
                Else
                    strExport = GetAuswertung("FakDet_Proforma.lst", False)
                    TextValue(1) = "Fakturen - Proformafaktura"
                End If
                TextName(2) = "strZeile3"
                TextValue(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
                TextName(3) = "Gruppierung"
                TextValue(3) = strExpTyp
                TextName(4) = "mitOffenenRechnungen"
                TextValue(4) = CStr(Detail)
                TextName(5) = "Zusatz"
                ' Zusatz is the column caption: "KST", "Jahr", or the first five characters of
                ' gRapportZusatz padded with spaces, so "Los" becomes "Los  ".
                If gRapportZusatz = "Kostenstelle" Then
                    TextValue(5) = "KST"
                ElseIf gRapportZusatz = "Rapportjahr" Then
                    TextValue(5) = "Jahr"
                Else
                    TextValue(5) = Mid(gRapportZusatz & "     ", 1, 5)
                End If
                TextName(6) = "ZusatzEin"
                If gRapportJahr = 0 Then
                    TextValue(6) = "0"
                Else
                    TextValue(6) = "1"
                End If
                TextName(7) = "Kriterien"
                TextValue(7) = strAuswahl
                TextName(8) = "Waehrung"
                TextValue(8) = gLeitWaehrung
                TextName(9) = "RekapMit"
                If CbRekapMit.Checked Then
                    TextValue(9) = "1"
                Else
                    TextValue(9) = "0"
                End If
                TextName(10) = "RekapMitStd"
                If CbRekapMitStd.Checked Then
                    TextValue(10) = "1"
                Else
                    TextValue(10) = "0"
                End If
                TextName(11) = "mitID"
                TextValue(11) = CStr(wtitemID)
                TextName(12) = "ProformaAdresse"
                TextValue(12) = ProformaAdresse
                TextName(13) = "AdressGruppenText"
                TextValue(13) = strAdrGru
                TextName(14) = "ProjektGruppenText"
                TextValue(14) = strProGru
                TextName(15) = "TotalAnzahl"
                ' The totals go through ToString, so their decimal separator follows the current
                ' culture. In the detail pass both are "0".
                TextValue(15) = DecTotalAnzahl.ToString
                TextName(16) = "TotalBetrag"
                TextValue(16) = DecTotalBetrag.ToString
                TextName(17) = "Projekt"
                TextValue(17) = gProjektBezeichnungEZ
                TextName(18) = "ProjektNummer"
                TextValue(18) = gProjektBezeichnungEW & "-Nr."
                TextName(19) = "mitProjektNummer"
                TextValue(19) = CStr(gProjektNrAktiv)
                TextName(20) = "DetailzuFaktura"
                TextValue(20) = CStr(0)
                TextName(21) = "SortProjekte"
                ' SortProjekte tells the layout which key the rows are sorted by. This test leaves
                ' out the number-box check used when choosing the filter.
                If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
                    TextValue(21) = "ProjektNummer"
                Else
                    TextValue(21) = "Projekt"
                End If
                TextName(22) = "mitBemerkungIntern"
                If CbMitBemIntern.Checked Then
                    TextValue(22) = CStr(1)
                Else
                    TextValue(22) = CStr(0)
                End If

                ' The report runs only if the layout file exists, or in design mode, where a new
                ' layout may be created. Otherwise the pass produces nothing and no message is
                ' shown.
                If mydesign Or File.Exists(strExport) Then
                    Try
                        Dim I3 As Short
                        Dim Message As String
                        Dim myLL As New ListLabel
                        With myLL
                            .LicensingInfo = "LICENSING_INFO_PLACEHOLDER"
                            .Core.ParentHandle = NativeMethods.GetDesktopWindow()
                            .Core.LlSetPrinterDefaultsDir(GetUserDataPath() & "\Temp\")
                            .Core.LlSetOption(115, 0)
                            ' The binding uses the first table of mydata, which holds only the
                            ' rows of the current pass, as a list project.
                            .SetDataBinding(mydata, mydata.Tables.Item(0).TableName)
                            .AutoProjectType = LlProject.List
                            For I3 = LBound(TextName) To UBound(TextName)
                                .Variables.Add(TextName(I3), TextValue(I3), LlFieldType.InfoText)
                            Next I3

                            'Ziel des Designaufrufes ist die Vorgabe einer Layoutdatei.
                            Dim myproject As New Dom.ProjectList(myLL)
                            ' Before output the layout file is opened through the DOM. The first
                            ' region's device name is set to the configured printer in single
                            ' quotes and the file is saved, so the print or design run that
                            ' follows uses that printer.
                            If File.Exists(strExport) Then
                                'die aktuelle Projektdatei wird mit den aktuellen Designinformationen und der aktuellen Datenquelle geöffnet.
                                myproject.Open(strExport, Dom.LlDomFileMode.Open, Dom.LlDomAccessMode.ReadWrite, True)
                                'Eigenschaften des Druckers herstellen 
                                If myproject.Regions.Count > 0 Then
                                    myproject.Regions(0).Device.Name = "'" & gDruckerSIEMI & "'"
                                End If
                                'und nach dem Ändern wieder gespeichert.
                                myproject.Save()
                                myproject.Close()
                            End If
                            'Designer aufrufen wenn, wenn eine Layoutdatei gewählt wurde.... 
                            If mydesign Then
                                ' Design mode opens the designer with preview as the export
                                ' target. AutoFileAlsoNew lets it start from a layout file that
                                ' does not exist yet.
                                .ExportOptions.Add(LlExportOption.ExportTarget, "PRV")
                                .AutoProjectFile = strExport
                                .AutoFileAlsoNew = True
                                .AutoShowPrintOptions = False
                                .AutoShowSelectFile = False
                                .Design()
                            Else
                                If CbDirekt.Checked Then
                                    ' Direct printing sends each report to the printer without
                                    ' file or print dialogs and without incremental preview.
                                    .ExportOptions.Add(LlExportOption.ExportTarget, "PRN")
                                    .AutoProjectFile = strExport
                                    .AutoFileAlsoNew = False
                                    .AutoShowPrintOptions = False
                                    .AutoShowSelectFile = False
                                    .IncrementalPreview = False
                                    .Print()
                                Else
                                    ' A single project is handed to a viewer form together with
                                    ' its data and variables. When CmbExport has text the form is
                                    ' closed right after it is created instead of being shown.
                                    ' CbDirekt is always false in this branch, so only the export
                                    ' box decides.
                                    If arrStrPohs.Count = 1 Then
                                        gWindowsStateParent = CType(WindowState, Short)
                                        viewForm = New FrmViewControlLL(strExport, mydata, TextName, TextValue, mydesign, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
                                        If CbDirekt.Checked Or CmbExport.Text <> "" Then
                                            viewForm.Close()
                                        Else
                                            viewForm.Show()
                                            Try
                                                ' MdiFensterDarstellen receives the layout path. An
                                                ' AccessViolationException from it is shown as a
                                                ' message and the run goes on.
                                                GetMIDParent(Me.Parent).MdiFensterDarstellen(strExport)
                                            Catch myAccessViolationException As AccessViolationException
                                                Message = myAccessViolationException.Message
                                                MsgBox(Message, MsgBoxStyle.Information, "SIEMI")
                                            End Try
                                        End If
                                    Else
                                        Flag = True
                                        ' With several projects, each report is exported quietly
                                        ' as a preview file into the Temp folder. The name joins
                                        ' gKurzz, a time stamp, a random number and the layout
                                        ' name. For example, Rnd() = 0.42 gives Ceiling(4200) + 1
                                        ' = 4201, i.e. "_4201_"; the + binds before the &
                                        ' concatenation.
                                        Dim xExport As String = GetUserDataPath() & "Temp\"
                                        Dim strTemp As String = gKurzz & "_" & DatumZeitStamp(Now) & "_" & CInt(Math.Ceiling(Rnd() * 10000)) + 1 & "_" & Path.GetFileNameWithoutExtension(strExport) & ".LL"
                                        .ExportOptions.Add(LlExportOption.ExportFile, strTemp)
                                        .ExportOptions.Add(LlExportOption.ExportTarget, "PRV")
                                        .ExportOptions.Add(LlExportOption.ExportPath, xExport)
                                        .ExportOptions.Add(LlExportOption.ExportQuiet, "1")
                                        .AutoProjectFile = strExport
                                        .AutoFileAlsoNew = False
                                        .AutoShowPrintOptions = False
                                        .AutoShowSelectFile = False
                                        .Print()
                                        .Dispose()
                                        ' The first path uses the existing slot 0, and the array
                                        ' is enlarged only from the second file on, so its length
                                        ' always equals the number of files.
                                        If Zaehler > 0 Then
                                            ReDim Preserve ArrAuswertungen(Zaehler)
                                        End If
                                        ArrAuswertungen(Zaehler) = xExport & strTemp
                                        Zaehler += 1
                                    End If
                                End If
                            End If
                        End With
                        If Not myLL Is Nothing Then
                            myLL.Dispose()
                            myLL = Nothing
                        End If
                    Catch myException As ListLabelException
                        ' A List & Label error is shown and the loop goes on with the next pass or
                        ' project.
                        MsgBox("Fehler in Auswertung: " & myException.Message, vbInformation + vbOKOnly, "SIEMI")
                    End Try
                End If
            Next
        Next intAnz
        myConnection.Close()
        ' Several projects, none of them with rows: the message of the single project.
        If Not bolDaten Then MsgBox("Keine Daten vorhanden!")
        ' Merging runs only if at least one preview file was exported. Design mode and direct
        ' printing never set Flag.
        If Flag And Not CbDirekt.Checked And Not mydesign Then
            ' xFile has one slot more than there are files, and the last slot stays empty. Each
            ' later file is appended to xFile(0) and then disposed, so xFile(0) ends up holding
            ' all reports in sorted project order.
            Dim xFile(ArrAuswertungen.Count) As PreviewFile
            xFile(0) = New PreviewFile(ArrAuswertungen(0), False)
            Dim j As Int16
            For j = 1 To ArrAuswertungen.Count - 1
                xFile(j) = New PreviewFile(ArrAuswertungen(j), True)
                xFile(0).Append(xFile(j))
                xFile(j).Dispose()
            Next
            If CbDirekt.Checked Then
                xFile(0).Print()
            Else
                ' The merged file's name is read before the object is disposed and then passed to
                ' a second viewer form.
                Dim DelName As String = xFile(0).Filename
                xFile(0).Dispose()
                viewForm2 = New FrmViewControlLL2(DelName) With {.MdiParent = Me.MdiParent}
                viewForm2.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(DelName)
                Catch myAccessViolationException As System.NotImplementedException
                    Dim Message As String
                    Message = myAccessViolationException.Message
                    MsgBox(Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If
        End If
    End Sub

End Class
