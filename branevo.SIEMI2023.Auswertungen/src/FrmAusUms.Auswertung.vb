' Builds a tabular report of per-project, per-employee or per-address totals from report rows,
' then hands the data to a report viewer or designer. The click handler first turns the form's
' filters into comma-separated ID lists of employees and projects. It can then narrow the project
' list by billing status, date window and project or address groups. Those lists are spliced into
' one large query whose columns are correlated subqueries summed over service-code bands. The
' filled table gets its total columns computed in code, is re-sorted, and is passed on with
' sixteen header name/value pairs; one connection opened at the start serves every query.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole evaluation synchronously on the click: ID lists, main query, row totals,
    ''' sorting, header values, then display. Each step that finds no projects or rows, or hits a
    ''' SqlException, shows a message box, closes the connection and returns, so later steps can
    ''' rely on a non-empty project list.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Dim DESIGNMODUS As Boolean
        ' Holding Ctrl while clicking sets DESIGNMODUS; at the end this flag sends the data to
        ' AuswertungLLGo for editing the layout instead of opening FrmViewControlLL.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Beispielfirma")
            DESIGNMODUS = True
        Else
            DESIGNMODUS = False
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        Dim strsql As String
        Dim Selektion As String
        Dim SelektionZusatz As String
        Dim strVonDatum As String
        Dim strBisDatum As String
        Dim tblMIdArray As String
        Dim tblProIdArray As String
        Dim FakFilter As String
        Dim ProWhere As String
        Dim Ansatz As String
        Dim ReihungNr As Short
        Dim sort As String

        Dim strGruppen As String
        Dim strKriterien As String
        Dim BoolOhneFilter As Boolean
        Dim strProjGruppen As String
        Dim strAdrGruppen As String
        Dim strAuswertung As String

        ' The adapter and data set receive the result of the main query. The connection is shared
        ' by every command below, so it is opened once here and closed either when the work is
        ' done or just before an early Exit Sub.
        Dim datAdap As SqlDataAdapter = New SqlDataAdapter
        Dim dtsData As DataSet = New DataSet
        Dim SQLConnection1 As SqlClient.SqlConnection = New SqlClient.SqlConnection

        Selektion = ""
        SelektionZusatz = ""

        SQLConnection1.ConnectionString = ModuleVariablen.myConnectionString
        SQLConnection1.Open()

        'Prüfen ob zu selektierendes Zuständige eingegeben wurde
        Dim lMitarbeiterId As Short
        Dim lzustaendig As String

        lzustaendig = ""
        strBisDatum = ""
        strVonDatum = ""


        ' lzustaendig collects the readable summary of active filters that is passed to the report
        ' as Kriterien. Every block that adds to it follows one rule: the first entry gets the
        ' prefix 'Auswahl: ' and later ones are joined with ', '. For example, a responsible
        ' person and then a department give 'Auswahl: Zuständig ' plus the name, followed by ',
        ' Abteilung ' plus the department.
        If CmbZust.Text.Trim <> "" Then
            ' MitarbeiterIdLesen maps the chosen name to an id. The value 0, set when the box is
            ' empty, means no responsibility filter; only an id above 0 adds the Zustaendig
            ' condition and its parameter to the project query.
            lMitarbeiterId = MitarbeiterIdLesen(CmbZust.Text.Trim)
            If lzustaendig.Length > 0 Then
                lzustaendig = ", Zuständig " & CmbZust.Text
            Else
                lzustaendig = "Auswahl: Zuständig " & CmbZust.Text
            End If
        Else
            lMitarbeiterId = 0
        End If

        ' A range counts as restricted when the from-box is not on its first item or the to-box is
        ' not on its last one. With 10 employees, indexes 0 and 9 leave the summary untouched,
        ' while 0 and 8 add 'Mitarbeiterauswahl eingeschränkt'. The same test is used for services
        ' and projects below.
        If CmbVonMit.SelectedIndex <> 0 Or CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1 Then
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", Mitarbeiterauswahl eingeschränkt"
            Else
                lzustaendig = lzustaendig & "Auswahl: Mitarbeiterauswahl eingeschränkt"
            End If
        End If

        Dim frmVPV As FrmViewControlLL
        Dim strHLine1 As String
        Dim strHLine2 As String
        Dim strHLine3 As String
        Dim iIndex As Integer


        ' The part before " - " of each service entry is taken as the numeric service code.
        ' The text must start with digits, because the implicit conversion to Integer throws
        ' otherwise. Both values are later written into the SQL as plain numbers.
        Dim lgLst As Integer
        Dim lbLst As Integer

        'Leistungen Abrechnungscodes (von bis) lesen und Startwert ermitteln
        lgLst = Split(CmbVonLst.Text, " - ")(0)
        lbLst = Split(CmbBisLst.Text, " - ")(0)

        ' Only the summary text is affected here; the actual service filter is the numeric range
        ' lgLst..lbLst that is added to SelektionZusatz further down.
        If CmbVonLst.SelectedIndex <> 0 Or CmbBisLst.SelectedIndex <> CmbBisLst.Items.Count - 1 Then
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", Leistungenauswahl eingeschränkt"
            Else
                lzustaendig = lzustaendig & "Auswahl: Leistungenauswahl eingeschränkt"
            End If
        End If

        ' Text only; the project range itself is applied in the project query through
        ' @vonPro/@bisPro or the project-number parameters.
        If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", " & gProjektBezeichnungEW & "auswahl eingeschränkt"
            Else
                lzustaendig = lzustaendig & "Auswahl: " & gProjektBezeichnungEW & "auswahl eingeschränkt"
            End If
        End If

        ' Each ID lookup uses a command and reader on the shared connection, and the reader is
        ' closed before the next ExecuteReader runs. SqlClient needs this unless the connection
        ' allows several open readers.
        Dim sqlCommand1 As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim sqlDataReader1 As SqlClient.SqlDataReader


        'Where Mitarbeiterauswahl Tabelle mMitarbeiter
        strsql = "SELECT MitarbeiterId FROM mMitarbeiter "

        ' The two short codes are ordered with a string comparison, so a reversed choice still
        ' forms a valid range. With von 'XY' and bis 'AB', 'XY' < 'AB' is false and the WHERE
        ' becomes Kurzzeichen >= 'AB' AND <= 'XY'. Equal codes also take the second branch and
        ' select just that one employee.
        If CmbVonMit.Text.Trim < CmbBisMit.Text.Trim Then
            strsql = strsql & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            strsql = strsql & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "
        End If
        ' Restricts to the current company gFirma; the same @FirmaId condition is repeated in the
        ' project query.
        strsql = strsql & " AND FirmaId = @FirmaId "

        Try
            With sqlCommand1
                .CommandText = strsql
                .Connection = SQLConnection1
                .CommandType = CommandType.Text

                .Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
                .Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                .CommandTimeout = 300
                sqlDataReader1 = .ExecuteReader()

                'Datensätze auslesen
                tblMIdArray = ""
                ' Builds tblMIdArray as a comma list of ids: rows 3, 7 and 12 give '3,7,12,', and
                ' the trailing comma is cut below to '3,7,12'. With no matching employee the list
                ' stays empty. It is later pasted as literal text into 'MitarbeiterId in (...)',
                ' not passed as a parameter.
                Do While sqlDataReader1.Read()
                    If Not sqlDataReader1.IsDBNull(0) Then
                        tblMIdArray = tblMIdArray & sqlDataReader1.GetInt32(0) & ","
                    End If
                Loop

                If tblMIdArray.Length > 0 Then
                    tblMIdArray = Strings.Left(tblMIdArray, tblMIdArray.Length - 1)
                End If

                .Dispose()

                sqlDataReader1.Close()
            End With

        Catch SqlFehler As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & SqlFehler.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SQLConnection1.Close()
            Exit Sub
        End Try

        ' Einlesen Projekte (abhängig von Zuständigkeit) - nur die verdächtigen herausfiltern (Alle, Zuständige)
        Dim sqlCommand2 As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim sqlDataReader2 As SqlClient.SqlDataReader

        'Where Projekteauswahl Tabelle mProjekte
        strsql = "SELECT ProjekteId FROM mProjekte "

        ' Projects are selected by ProjekteNummer only when gProjektNrAktiv is set, the from-label
        ' carries the highlight colour built from myArrColorMarkierung3, and both number boxes are
        ' filled; otherwise they are selected by ProjekteCode. The identical test in the parameter
        ' block must stay in step with this one, because the SQL text names exactly the parameters
        ' added there.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            strsql = strsql & " WHERE ProjekteNummer >= @vonProNr AND "
            strsql = strsql & " ProjekteNummer <= @bisProNr"
        Else
            strsql = strsql & " WHERE ProjekteCode >= @vonPro AND "
            strsql = strsql & " ProjekteCode <= @bisPro"
        End If
        strsql = strsql & " AND FirmaId = @FirmaId "

        'bei Bedarf Abteilung mitnehmen
        Dim lAbteilungId As Integer
        ' The department is resolved to an id here but bound as @AbteilungId only in the parameter
        ' block, under the same non-empty test. Both places must agree, or the query refers to a
        ' variable that was never declared.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            lAbteilungId = AbteilungIdLesen(CmbAbteilung.Text)
            strsql = strsql & " AND AbteilungId = @AbteilungId "
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", Abteilung " & CmbAbteilung.Text
            Else
                lzustaendig = "Auswahl: Abteilung " & CmbAbteilung.Text
            End If
        End If

        If lMitarbeiterId > 0 Then
            strsql = strsql & " AND Zustaendig = @Zustaendig "
        End If

        Try
            With sqlCommand2
                .CommandText = strsql
                .Connection = SQLConnection1
                .CommandType = CommandType.Text

                If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                    .Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                    .Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
                Else
                    .Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                    .Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
                End If
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma


                If CmbAbteilung.Text.Trim.Length > 0 Then
                    .Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = lAbteilungId
                End If

                If lMitarbeiterId > 0 Then
                    .Parameters.Add("@Zustaendig", SqlDbType.Int, 4, "Zustaendig").Value = lMitarbeiterId
                End If

                .CommandTimeout = 300
                sqlDataReader2 = .ExecuteReader()

                'Datensätze auslesen
                tblProIdArray = ""
                ' Same comma-list building as for the employees. tblProIdArray is the project list
                ' that every later step narrows or inserts into IN clauses.
                Do While sqlDataReader2.Read()
                    If Not sqlDataReader2.IsDBNull(0) Then
                        tblProIdArray = tblProIdArray & sqlDataReader2.GetInt32(0) & ","
                    End If
                Loop

                If tblProIdArray.Trim.Length > 0 Then
                    tblProIdArray = Strings.Left(tblProIdArray, tblProIdArray.Length - 1)
                End If

                .Dispose()
                sqlDataReader2.Close()

            End With

        Catch SqlFehler As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & SqlFehler.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SQLConnection1.Close()
            Exit Sub
        End Try

        'Einlesen Mandantensortimente mit Fakturadatum - nur die verdächtigen herausfiltern, wenn ein Bereich eingegeben wurde 
        If (LbProjektGruppen.Items.Count > 0 Or LbAdressgruppen.Items.Count > 0) And tblProIdArray.Trim.Length > 0 Then

            ' The extra narrowing runs only when at least one project or address group is listed
            ' and the first project query found something. Without groups the else branch keeps
            ' tblProIdArray as read. At this point, therefore, projects without any report in the
            ' window stay in the list.
            strsql = ""

            ' With CbAllePro the list is only re-read from mProjekte, so every listed project is
            ' kept. Otherwise it is replaced by the distinct projects that have report rows with
            ' the chosen FakturenArt inside the date window. For example, RbOffene keeps only
            ' projects that have rows with FakturenArt '0'.
            If CbAllePro.Checked = True Then

                strsql = "Select ProjekteId from mProjekte where ProjekteId in (" & tblProIdArray & ")"

            Else
                If RbAlle.Checked Then
                    strsql = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '0' or FakturenArt = '1')"
                ElseIf RbOffene.Checked Then
                    strsql = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '0')"
                ElseIf RbFakturierte.Checked Then
                    strsql = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '1' or FakturenArt = '2')"
                ElseIf RbAufgaben.Checked Then
                    strsql = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '8')"
                ElseIf RbBudget.Checked Then
                    strsql = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '9')"
                End If

                ' The window is inclusive on both ends and uses FakturenDatum when CbFakDat is
                ' ticked, otherwise RapporteDatum. The same choice is made again for the
                ' subqueries and for the outer WHERE of the main query.
                If CbFakDat.Checked = True Then
                    strsql = strsql & " and (FakturenDatum >= '" & DtpVonDat.Value & "' and FakturenDatum <= '" & DtpBisDat.Value & "') "
                Else
                    strsql = strsql & " and (RapporteDatum >= '" & DtpVonDat.Value & "' and RapporteDatum <= '" & DtpBisDat.Value & "') "
                End If

                strsql = strsql & " and ProjekteId in (" & tblProIdArray & ")"

            End If

            Try
                ' The command object from the project query is reused with new text. The
                ' parameters added earlier remain in its collection, but this statement contains
                ' no placeholders.
                With sqlCommand2
                    .CommandText = strsql
                    .Connection = SQLConnection1
                    .CommandType = CommandType.Text

                    .CommandTimeout = 300
                    sqlDataReader2 = .ExecuteReader()

                    'Datensätze auslesen
                    'Projekteausswahlliste für Ansatzauswahl aufbauen
                    tblProIdArray = ""
                    ' The list was cleared just before reading, so an empty result leaves
                    ' tblProIdArray empty. The group steps below are then skipped by their length
                    ' test, and the run ends at the 'no data' check.
                    Do While sqlDataReader2.Read()
                        If Not sqlDataReader2.IsDBNull(0) Then
                            tblProIdArray = tblProIdArray & sqlDataReader2.GetInt32(0) & ","
                        End If
                    Loop

                    If tblProIdArray.Trim.Length > 0 Then
                        tblProIdArray = Strings.Left(tblProIdArray, tblProIdArray.Length - 1)
                    End If

                    .Dispose()
                    sqlDataReader2.Close()
                End With

            Catch SqlFehler As System.Data.SqlClient.SqlException
                MsgBox("Fehler beim Einlesen der Projekteauswahl: " & SqlFehler.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                SQLConnection1.Close()
                Exit Sub
            End Try

            'Projektgruppen gewählt?
            If tblProIdArray.Trim.Length > 0 And LbProjektGruppen.Items.Count > 0 Then

                ' Reads each remaining project together with its ProjekteGruppen text, so that
                ' GruppenText can decide group membership in code. Its return value replaces
                ' tblProIdArray as the new project list.
                strsql = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & tblProIdArray & ")"

                With sqlCommand2
                    .CommandText = strsql
                    .Connection = SQLConnection1
                    .CommandType = CommandType.Text

                    .CommandTimeout = 300
                    sqlDataReader2 = .ExecuteReader()


                    ' The two arrays run in parallel: index n holds a project id and that
                    ' project's group text. They start with one slot and grow by one after each
                    ' row, so they always end with one spare slot. For 2 rows, Idx ends at 2 and
                    ' both arrays have 3 elements, the last being 0 and Nothing.
                    Dim mProIdArray() As Integer
                    Dim mProGrupArray() As String
                    Dim Idx As Integer
                    ReDim Preserve mProIdArray(0)
                    ReDim Preserve mProGrupArray(0)
                    Do While sqlDataReader2.Read()
                        mProIdArray(Idx) = sqlDataReader2("ProjekteId")
                        mProGrupArray(Idx) = sqlDataReader2("ProjekteGruppen")
                        Idx += 1
                        ReDim Preserve mProIdArray(Idx)
                        ReDim Preserve mProGrupArray(Idx)
                    Loop

                    .Dispose()
                    sqlDataReader2.Close()
                    Dim sProjektgruppen As String = ProjektGruppenZuString()

                    ' In Visual Basic, comparing a String with Nothing treats Nothing as the empty
                    ' string, so the call is also skipped when ProjektGruppenZuString returns ''.
                    ' In that case tblProIdArray stays unchanged. The array checks pass here in
                    ' every case, because both arrays were dimensioned above.
                    If mProIdArray IsNot Nothing And mProGrupArray IsNot Nothing And sProjektgruppen <> Nothing Then
                        tblProIdArray = ModuleTools.GruppenText(mProIdArray, mProGrupArray, sProjektgruppen, False)
                    End If

                End With

            End If

            'Adressgruppen gewählt?
            If tblProIdArray.Trim.Length > 0 And LbAdressgruppen.Items.Count > 0 Then

                ' Address groups are checked on the addresses behind the listed projects. The
                ' distinct AdressenId and AdressenGruppen pairs are read, and GruppenText returns
                ' the address ids to keep. Then only the projects whose AdressenId is among those
                ' ids survive.
                strsql = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen,mProjekte where mAdressen.AdressenId = mProjekte.AdressenId and mProjekte.ProjekteId in ( " & tblProIdArray & ")"

                With sqlCommand2
                    .CommandText = strsql
                    .Connection = SQLConnection1
                    .CommandType = CommandType.Text

                    .CommandTimeout = 300
                    sqlDataReader2 = .ExecuteReader()

                    Dim mAdrIdArray() As Integer
                    Dim mAdrGrupArray() As String
                    Dim Idx As Integer
                    ReDim Preserve mAdrIdArray(0)
                    ReDim Preserve mAdrGrupArray(0)
                    Do While sqlDataReader2.Read()
                        mAdrIdArray(Idx) = sqlDataReader2.GetInt32(0)
                        ' GetInt32 and GetString read by column position, so the SELECT above must
                        ' keep its column order AdressenId, AdressenGruppen.
                        mAdrGrupArray(Idx) = sqlDataReader2.GetString(1)
                        Idx += 1
                        ReDim Preserve mAdrIdArray(Idx)
                        ReDim Preserve mAdrGrupArray(Idx)
                    Loop

                    .Dispose()
                    sqlDataReader2.Close()
                    Dim sAdressgruppen As String = AdressGruppenZuString()
                    Dim mAdrId As String = ""

                    If mAdrIdArray IsNot Nothing And mAdrGrupArray IsNot Nothing And sAdressgruppen <> Nothing Then
                        mAdrId = ModuleTools.GruppenText(mAdrIdArray, mAdrGrupArray, sAdressgruppen, False)
                    End If

                    ' If no address qualifies, the run ends here with the 'no data' message rather
                    ' than continuing with an unchanged project list.
                    If mAdrId.Trim.Length > 0 Then

                        Dim tblProIdArrayNew As String = ""

                        ' Example: with tblProIdArray '3,7,12' and mAdrId '40', where only project
                        ' 7 belongs to address 40, the new list is '7'. An empty result makes
                        ' tblProIdArray empty, which the check after the group steps catches.
                        strsql = "Select distinct ProjekteId From mProjekte where ProjekteId in ( " & tblProIdArray & ") and AdressenId in (" & mAdrId & ")"

                        With sqlCommand2
                            .CommandText = strsql
                            .Connection = SQLConnection1
                            .CommandType = CommandType.Text

                            .CommandTimeout = 300
                            sqlDataReader2 = .ExecuteReader()

                            'Projektausswahlliste neu aufbauen
                            Do While sqlDataReader2.Read()
                                tblProIdArrayNew = tblProIdArrayNew & sqlDataReader2.GetInt32(0) & ","
                            Loop

                            If tblProIdArrayNew.Length > 0 Then
                                tblProIdArrayNew = Strings.Left(tblProIdArrayNew, tblProIdArrayNew.Length - 1)
                            End If

                            .Dispose()
                            sqlDataReader2.Close()

                            tblProIdArray = tblProIdArrayNew

                        End With
                    Else
                        MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
                        SQLConnection1.Close()
                        Exit Sub
                    End If
                End With
            End If

        Else

            'keine Projektgruppen oder Adressgruppen gewählt - alle Rapporte lesen - tblProIdArray aufgebaut
            tblProIdArray = tblProIdArray

        End If

        'keine Projekte gefunden bzw. zum Zustand passend
        If tblProIdArray.Trim = "" Or IsNothing(tblProIdArray) Then
            MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
            SQLConnection1.Close()
            Exit Sub
        End If

        ' From here on tblProIdArray is non-empty, which the IN clauses of the main query rely on.
        Selektion = ""
        SelektionZusatz = ""
        FakFilter = ""

        'Ansatz bestimmen
        If CmbAnsatzNr.SelectedIndex = 1 Then
            ' Ansatz is the per-row amount summed into Honorar1: factor × Anzahl × ProAnzahl ×
            ' (100 − Rabatt)/100 × rate. Indexes 1 to 8 take the rate from the employee's
            ' StundenansatzN, which needs the join to mMitarbeiter M; any other index takes
            ' B.AnsatzBetrag from the report row. Example: factor 1, Anzahl 2, ProAnzahl 1, Rabatt
            ' 10 and rate 120 give 1·2·1·90/100·120 = 216.
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz1)"
        ElseIf CmbAnsatzNr.SelectedIndex = 2 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz2)"
        ElseIf CmbAnsatzNr.SelectedIndex = 3 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz3)"
        ElseIf CmbAnsatzNr.SelectedIndex = 4 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz4)"
        ElseIf CmbAnsatzNr.SelectedIndex = 5 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz5)"
        ElseIf CmbAnsatzNr.SelectedIndex = 6 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz6)"
        ElseIf CmbAnsatzNr.SelectedIndex = 7 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz7)"
        ElseIf CmbAnsatzNr.SelectedIndex = 8 Then
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * M.Stundenansatz8)"
        Else
            Ansatz = "(B.LeistungenFaktor * B.Anzahl * B.ProAnzahl * (100-B.Rabatt)/100 * B.AnsatzBetrag)"
        End If

        ' SelektionZusatz is a chain of ' and ...' predicates on the report alias B, appended to
        ' every correlated subquery. Each figure column therefore honours status, service range,
        ' year, date window and remark. strKriterien becomes the title suffix and is empty only
        ' for RbAlle.
        If RbAlle.Checked Then
            SelektionZusatz = SelektionZusatz & " and (B.FakturenArt = '0' or B.FakturenArt = '1')"
            strKriterien = ""
        Else
            If RbOffene.Checked Then
                SelektionZusatz = SelektionZusatz & " and B.FakturenArt = '0'"
                strKriterien = " (offene Leistungen Rapporte)"
            ElseIf RbFakturierte.Checked Then
                SelektionZusatz = SelektionZusatz & " and B.FakturenArt = '1'"
                strKriterien = " (fakturierte Leistungen Rapporte)"
            ElseIf RbAufgaben.Checked Then
                SelektionZusatz = SelektionZusatz & " and B.FakturenArt = '8'"
                strKriterien = " (Aufgaben)"
            ElseIf RbBudget.Checked Then
                SelektionZusatz = SelektionZusatz & " and B.FakturenArt = '9'"
                strKriterien = " (Budget)"
            Else
                SelektionZusatz = SelektionZusatz & " and (B.FakturenArt = '0' or B.FakturenArt = '1')"
                strKriterien = " (Rapporte)"
            End If
        End If

        ' lgLst and lbLst are pasted in as numbers, so the service range cuts across all the code
        ' bands used below. A band lying outside lgLst..lbLst yields NULL for its column, because
        ' SUM over no rows returns NULL.
        SelektionZusatz = SelektionZusatz & " and (C.LeistungenCode >= " & lgLst & " AND C.LeistungenCode <= " & lbLst & ")"

        ' The year condition uses @RapZusatz, which is bound to the main command only under the
        ' same trimmed-length test. LblRapZusatz.Text supplies the label shown in the criteria.
        If TxtRapZusatz.Text.Trim.Length > 0 Then
            SelektionZusatz = SelektionZusatz & " and B.Jahr = @RapZusatz "
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            Else
                lzustaendig = lzustaendig & "Auswahl: " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            End If
        End If

        If CbFakDat.Checked = True Then
            SelektionZusatz = SelektionZusatz & " and (B.FakturenDatum >= '" & DtpVonDat.Value & "' and B.FakturenDatum <= '" & DtpBisDat.Value & "') "
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", Zeitbereich nach Fakturadatum"
            Else
                lzustaendig = lzustaendig & "Auswahl: Zeitbereich nach Fakturadatum"
            End If
        Else
            SelektionZusatz = SelektionZusatz & " and (B.RapporteDatum >= '" & DtpVonDat.Value & "' and B.RapporteDatum <= '" & DtpBisDat.Value & "') "
        End If

        ' The remark filter is a substring match built in SQL around @BemIntern. Three tests on
        ' TxtBemIntern use Text.Length without Trim: here, in the project-only outer WHERE, and at
        ' parameter binding. They must stay alike, or a placeholder is left without a value.
        If TxtBemIntern.Text.Length > 0 Then
            If lzustaendig.Length > 0 Then
                lzustaendig = lzustaendig & ", Bemerkungen intern=" & TxtBemIntern.Text
            Else
                lzustaendig = lzustaendig & "Auswahl: Bemerkungen intern=" & TxtBemIntern.Text
            End If
            SelektionZusatz = SelektionZusatz & " and B.Bemerkung Like ('%' + @BemIntern + '%')"
        End If

        'Select Projekt 
        If CbProMit.Checked = True Or CbProAdr.Checked = True Then

            ' Two query shapes follow. With CbProMit or CbProAdr, the rows are per project and
            ' employee, or per address. Otherwise there is one row per project, with the employee
            ' list folded into SelektionZusatz. Both shapes carry every figure and total column
            ' that the loop after the fill reads and writes.
            strsql = "SELECT "

            ' In address mode each subquery is tied to the address through Selektion: a report row
            ' counts if its project belongs to A.AdressenId. All projects of one address therefore
            ' add up in one row, and the project columns are returned as empty strings.
            If CbProAdr.Checked = True Then
                'Adresse - Projekteauswahl innerhalb des Zeitbereichs 
                strsql = strsql & " DISTINCT A.Suchschluessel as ADRCODE, '' as ProjekteId, '' as PROCODE, '' as PRONUMMER, A.AdressenId, A.Name, A.VorName, "
                If CbmitBudget.Checked = False Then
                    strsql = strsql & " 0 as BUDGET, 0 as BUDGET_S, "
                End If
                'Vom Projekteteil her
                Selektion = " (B.ProjekteId In (select ProjekteId from mProjekte where AdressenId=A.AdressenId)) "
            Else
                'Projekt - Zeitbereich 
                strsql = strsql & " A.ProjekteId, A.ProjekteCode AS PROCODE, A.ProjekteNummer AS PRONUMMER, A.Budget as BUDGET, A.BudgetStd as BUDGET_S, A.AdressenId, '' as ADRCODE, D.mitarbeiterId, D.Kurzzeichen, '' AS Name, '' AS VorName, "
                If CbmitBudget.Checked = False Then
                    strsql = strsql & " 0 as BUDGET, 0 as BUDGET_S, "
                End If
                'Vom Projekteteil her
                Selektion = " (B.projekteId = A.ProjekteId) and (B.MitarbeiterId=D.MitarbeiterId) "
            End If


            ' Column map by LeistungenCode: Stunden sums Anzahl over 100000–399999 and StundenNV
            ' over 900000–999999, and Honorar1 sums Ansatz over both bands. Spesen (400000–599999)
            ' and Honorar2 (600000–699999) sum scaled quantities. SpesenPausch (700000–700099),
            ' Zuschlag (700100–700199) and Abschlag (700200–700499, negated) sum plain Anzahl.
            ' With CbmitBudget the advance columns are returned as zero.
            If CbmitBudget.Checked = True Then
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 100000 and  C.LeistungenCode < 400000))" & SelektionZusatz & "  ) AS Stunden, "
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & "  ) AS StundenNV, "
                If CmbAnsatzNr.SelectedIndex >= 1 And CmbAnsatzNr.SelectedIndex <= 8 Then
                    ' M is joined only when Ansatz reads an employee rate. The else branch has no
                    ' M, so an index outside 1 to 8 must go with the B.AnsatzBetrag expression.
                    strsql = strsql & "(select sum(" & Ansatz & ")  from (( mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId )"
                    strsql = strsql & " Inner Join mMitarbeiter M on B.MitarbeiterId=M.MitarbeiterId )"
                    strsql = strsql & " where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                Else
                    strsql = strsql & "(select sum(" & Ansatz & ")  from mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                End If
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100) from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and  (C.LeistungenCode >= 600000 and C.LeistungenCode <= 699999)" & SelektionZusatz & " ) AS Honorar2, "
                strsql = strsql & "(select sum(B.anzahl) from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700100 and C.LeistungenCode < 700200) " & SelektionZusatz & ") AS Zuschlag, "
                strsql = strsql & "(select sum(B.anzahl * (-1) )  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId where " & Selektion & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500) " & SelektionZusatz & "  ) AS Abschlag, "
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999) " & SelektionZusatz & "  ) AS Spesen, "
                strsql = strsql & "(select sum(B.anzahl)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700100) " & SelektionZusatz & "  ) AS SpesenPausch "
                ' Budget and BudgetStd are summed over every project of the row's address. In
                ' project mode this includes the other projects that share the same AdressenId.
                strsql = strsql & ", (select Sum(P.BudgetStd) from mProjekte P Where P.AdressenId=A.AdressenId) as BUDGET_S "
                strsql = strsql & ", (Select Sum(P.Budget) from mProjekte P Where P.AdressenId=A.AdressenId) as BUDGET "
                strsql = strsql & ", 0.00 as AkontoRE, 0.00 as Akonto "
            Else
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 100000 and  C.LeistungenCode < 400000))" & SelektionZusatz & "  ) AS Stunden, "
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & "  ) AS StundenNV, "
                If CmbAnsatzNr.SelectedIndex >= 1 And CmbAnsatzNr.SelectedIndex <= 8 Then
                    strsql = strsql & "(select sum(" & Ansatz & ")  from (( mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId )"
                    strsql = strsql & " Inner Join mMitarbeiter M on B.MitarbeiterId=M.MitarbeiterId )"
                    strsql = strsql & " where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                Else
                    strsql = strsql & "(select sum(" & Ansatz & ")  from mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                End If
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100) from (mRapporte B Inner Join mMitarbeiter M on (B.MitarbeiterId=M.MitarbeiterId)) Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and  (C.LeistungenCode >= 600000 and C.LeistungenCode <= 699999)" & SelektionZusatz & " ) AS Honorar2, "
                strsql = strsql & "(select sum(B.anzahl) from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700100  and C.LeistungenCode < 700200) " & SelektionZusatz & ") AS Zuschlag, "
                strsql = strsql & "(select sum(B.anzahl * (-1) )  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId where " & Selektion & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500) " & SelektionZusatz & "  ) AS Abschlag, "
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999) " & SelektionZusatz & "  ) AS Spesen, "
                strsql = strsql & "(select sum(B.anzahl)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700100) " & SelektionZusatz & "  ) AS SpesenPausch "

                ' AkontoRE sums the 800000–899999 band with FakturenArt '2' and a FakturenDatum
                ' inside the window; it leaves out SelektionZusatz, so service range, year and
                ' remark do not restrict it. Akonto uses the same band with the status from the
                ' radio buttons plus SelektionZusatz. Because SelektionZusatz carries
                ' lgLst..lbLst, Akonto is NULL unless that range reaches into 800000–899999.
                If CbAkonto.Checked = True Then
                    strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                              "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and B.FakturenArt = '2' and (B.FakturenDatum >= '" & DtpVonDat.Value & "' and B.FakturenDatum <= '" & DtpBisDat.Value & "')) AS AkontoRE "

                    If RbOffene.Checked = True Then
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '0') " & SelektionZusatz & "  ) AS Akonto "
                    ElseIf RbFakturierte.Checked = True Then
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '1') " & SelektionZusatz & "  ) AS Akonto "
                    Else
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '0' or B.FakturenArt = '1') " & SelektionZusatz & "  ) AS Akonto "
                    End If
                Else
                    strsql = strsql & ", 0.00 as AkontoRE, 0.00 as Akonto "
                End If

            End If

            ' These placeholder columns are filled in code after the fill. The query only reserves
            ' them; without them the DataRow assignments below would fail, because the columns
            ' would not exist in the table.
            strsql = strsql & ",  0.00 as TotalHonorar, 0.00 as TotalHonorarMitZuAb, 0.00 as TotalmitSpesen, 0.00 as Saldo, '' as MitarbeiterName "

            strsql = strsql & " FROM "

            ' Without CbAllePro, A is left-joined to the report rows D on the project, and the
            ' WHERE conditions on D drop projects with no matching row. With CbAllePro, A and D
            ' are paired without a project condition. A listed project then appears as long as any
            ' report row passes the outer filters, even if none is its own, and its figures still
            ' come only from the subqueries.
            If CbAllePro.Checked = False Then
                strsql = strsql & "( "
            End If

            ' In address mode A is a derived table of every address left-joined to its projects,
            ' so A.ProjekteId and the budget columns come from mProjekte via P.*.
            If CbProAdr.Checked = True Then
                strsql = strsql & " (Select Suchschluessel , Name, VorName, P.* from mAdressen LEFT outer JOIN mProjekte AS P ON (mAdressen.AdressenId = P.AdressenId))as A"
            Else
                strsql = strsql & " mProjekte AS A"
            End If

            If CbAllePro.Checked = True Then
                ' D adds the employee's Kurzzeichen to each report row; the per-employee shape
                ' selects that column and groups by it.
                strsql = strsql & " , (SELECT R.*, E.Kurzzeichen FROM mRapporte AS R Inner Join mMitarbeiter As E on E.MitarbeiterId=R.MitarbeiterId) as D Where "
            Else
                strsql = strsql & " LEFT JOIN (SELECT R.*, E.Kurzzeichen FROM mRapporte AS R Inner Join mMitarbeiter As E on E.MitarbeiterId=R.MitarbeiterId) as D ON (A.projekteId = D.ProjekteId) ) Where "
            End If


            ' The outer status test decides which rows exist at all, while SelektionZusatz decides
            ' what the subqueries count. For RbAlle and for the fallback, the outer test also
            ' admits FakturenArt '2'.
            If RbAlle.Checked Then
                strsql = strsql & " (D.FakturenArt = '0' or D.FakturenArt = '1' or D.FakturenArt = '2')"
            ElseIf RbOffene.Checked Then
                strsql = strsql & " D.FakturenArt = '0'"
            ElseIf RbFakturierte.Checked Then
                strsql = strsql & " (D.FakturenArt = '1' or D.FakturenArt = '2')"
            ElseIf RbAufgaben.Checked Then
                strsql = strsql & " D.FakturenArt = '8'"
            ElseIf RbBudget.Checked Then
                strsql = strsql & " D.FakturenArt = '9'"
            Else
                strsql = strsql & " (D.FakturenArt = '0' or D.FakturenArt = '1' or D.FakturenArt = '2')"
            End If

            If CbFakDat.Checked = True Then
                strsql = strsql & " and (D.FakturenDatum >= '" & DtpVonDat.Value & "' and D.FakturenDatum <= '" & DtpBisDat.Value & "') "
            Else
                strsql = strsql & " and (D.RapporteDatum >= '" & DtpVonDat.Value & "' and D.RapporteDatum <= '" & DtpBisDat.Value & "') "
            End If

            ' The clause ends with 'and ', which the employee filter appended right after
            ' completes, so these two appends must stay together.
            If tblProIdArray IsNot Nothing Then
                If CbAllePro.Checked = True Then
                    strsql = strsql & " and  A.ProjekteId in (" & tblProIdArray & ") and "
                Else
                    strsql = strsql & " and  D.ProjekteId in (" & tblProIdArray & ") and "
                End If
            End If

            strsql = strsql & " D.MitarbeiterId in (" & tblMIdArray & ")"

            ' Grouping merges the many joined report rows into one row per project and employee.
            ' The figures are not aggregated here, because they come from subqueries. In address
            ' mode, SELECT DISTINCT then collapses the groups to one row per address, since every
            ' selected column depends only on A.AdressenId.
            If CbProAdr.Checked = True Then
                strsql = strsql & " GROUP BY A.ProjekteId, A.AdressenId, A.Suchschluessel, A.Name, A.VorName, D.mitarbeiterId, D.Kurzzeichen "
                strsql = strsql & " , A.Budget, A.BudgetStd "
            Else
                strsql = strsql & " GROUP BY A.ProjekteId, A.ProjekteCode, A.ProjekteNummer, A.AdressenId, D.mitarbeiterId, D.Kurzzeichen "
                strsql = strsql & " , A.Budget, A.BudgetStd"
            End If

        Else

            ' In the plain project list the employee filter is not applied to D. Instead it
            ' becomes part of SelektionZusatz and so limits every subquery: a project's figures
            ' include only reports of the selected employees.
            SelektionZusatz = SelektionZusatz & "AND B.MitarbeiterId in (" & tblMIdArray & ")"

            strsql = "SELECT "

            ' MitarbeiterId 0 and empty Kurzzeichen and name columns keep the column layout close
            ' to the per-employee shape. MitarbeiterName is not selected here; it is only written
            ' when CbProMit is ticked, and that case never reaches this branch.
            strsql = strsql & " A.ProjekteId, A.ProjekteCode AS PROCODE, A.ProjekteNummer AS PRONUMMER, A.Budget as BUDGET, A.BudgetStd as BUDGET_S, A.AdressenId, '' as ADRCODE, 0 as MitarbeiterId, '' AS Kurzzeichen, '' AS Name, '' AS VorName, "
            Selektion = " (B.projekteId = A.ProjekteId)"

            If CbmitBudget.Checked = True Then
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 100000 and  C.LeistungenCode < 400000))" & SelektionZusatz & "  ) AS Stunden, "
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & "  ) AS StundenNV, "
                If CmbAnsatzNr.SelectedIndex >= 1 And CmbAnsatzNr.SelectedIndex <= 8 Then
                    strsql = strsql & "(select sum(" & Ansatz & ")  from (( mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId )"
                    strsql = strsql & " Inner Join mMitarbeiter M on B.MitarbeiterId=M.MitarbeiterId )"
                    strsql = strsql & " where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                Else
                    strsql = strsql & "(select sum(" & Ansatz & ")  from mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                End If
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100) from (mRapporte B Inner Join mMitarbeiter M on (B.MitarbeiterId=M.MitarbeiterId)) Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and  (C.LeistungenCode >= 600000 and C.LeistungenCode <= 699999)" & SelektionZusatz & " ) AS Honorar2, "
                strsql = strsql & "(select sum(B.anzahl) from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700100 and C.LeistungenCode < 700200) " & SelektionZusatz & ") AS Zuschlag, "
                strsql = strsql & "(select sum(B.anzahl * (-1) )  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId where " & Selektion & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500) " & SelektionZusatz & "  ) AS Abschlag, "
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999) " & SelektionZusatz & "  ) AS Spesen, "
                strsql = strsql & "(select sum(B.anzahl)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700100) " & SelektionZusatz & "  ) AS SpesenPausch "
                strsql = strsql & ", 0.00 as AkontoRE, 0.00 as Akonto "
            Else
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 100000 and  C.LeistungenCode < 400000))" & SelektionZusatz & "  ) AS Stunden, "
                strsql = strsql & "(select sum(anzahl) from mRapporte B Inner join mLeistungen C On (B.LeistungenId = C.LeistungenId) where " & Selektion & " and ( (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & "  ) AS StundenNV, "
                If CmbAnsatzNr.SelectedIndex >= 1 And CmbAnsatzNr.SelectedIndex <= 8 Then
                    strsql = strsql & "(select sum(" & Ansatz & ")  from (( mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId )"
                    strsql = strsql & " Inner Join mMitarbeiter M on B.MitarbeiterId=M.MitarbeiterId )"
                    strsql = strsql & " where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                Else
                    strsql = strsql & "(select sum(" & Ansatz & ")  from mRapporte B Inner join mLeistungen C  On B.LeistungenId = C.LeistungenId where " & Selektion & " and ((C.LeistungenCode>= 100000 and C.LeistungenCode < 400000) or (C.LeistungenCode >= 900000 and C.LeistungenCode <=  999999))" & SelektionZusatz & " ) AS Honorar1, "
                End If
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100) from (mRapporte B Inner Join mMitarbeiter M on (B.MitarbeiterId=M.MitarbeiterId)) Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and  (C.LeistungenCode >= 600000 and C.LeistungenCode <= 699999)" & SelektionZusatz & " ) AS Honorar2, "
                strsql = strsql & "(select sum(B.anzahl) from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700100 and C.LeistungenCode < 700200) " & SelektionZusatz & ") AS Zuschlag, "
                strsql = strsql & "(select sum(B.anzahl * (-1) )  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId where " & Selektion & " and (C.LeistungenCode >= 700200 and C.LeistungenCode < 700500) " & SelektionZusatz & "  ) AS Abschlag, "
                strsql = strsql & "(select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 400000 and C.LeistungenCode <= 599999) " & SelektionZusatz & "  ) AS Spesen, "
                strsql = strsql & "(select sum(B.anzahl)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  where " & Selektion & " and (C.LeistungenCode >= 700000 and C.LeistungenCode < 700100) " & SelektionZusatz & "  ) AS SpesenPausch "

                If CbAkonto.Checked = True Then
                    strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                             "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and B.FakturenArt = '2' and (B.FakturenDatum >= '" & DtpVonDat.Value & "' and B.FakturenDatum <= '" & DtpBisDat.Value & "')) AS AkontoRE "

                    If RbOffene.Checked = True Then
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '0') " & SelektionZusatz & "  ) AS Akonto "
                    ElseIf RbFakturierte.Checked = True Then
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '1') " & SelektionZusatz & "  ) AS Akonto "
                    Else
                        strsql = strsql & ", (select sum(B.anzahl * B.LeistungenFaktor * B.ProAnzahl * (100-B.Rabatt)/100)  from mRapporte B Inner join mLeistungen C On B.LeistungenId = C.LeistungenId  " &
                                  "where " & Selektion & " and (C.LeistungenCode >= 800000 and C.LeistungenCode <=  899999) and (B.FakturenArt = '0' or B.FakturenArt = '1') " & SelektionZusatz & "  ) AS Akonto "
                    End If
                Else
                    strsql = strsql & ", 0.00 as AkontoRE, 0.00 as Akonto "
                End If

            End If

            strsql = strsql & ",  0.00 as TotalHonorar, 0.00 as TotalHonorarMitZuAb, 0.00 as TotalmitSpesen, 0.00 as Saldo "
            strsql = strsql & " FROM "

            If CbAllePro.Checked = False Then
                strsql = strsql & "( "
            End If

            If CbProAdr.Checked = True Then
                strsql = strsql & " (Select Suchschluessel , Name, VorName, P.* from mAdressen LEFT outer JOIN mProjekte AS P ON (mAdressen.AdressenId = P.AdressenId))as A"
            Else
                strsql = strsql & " mProjekte AS A"
            End If

            If CbAllePro.Checked = True Then
                ' D here is the plain report table. No employee join is needed, because the
                ' employee filter sits in the subqueries.
                strsql = strsql & " , (SELECT R.* FROM mRapporte AS R) as D Where "
            Else
                strsql = strsql & " LEFT JOIN (SELECT R.* FROM mRapporte AS R) as D ON (A.projekteId = D.ProjekteId) ) Where "
            End If

            If RbAlle.Checked Then
                strsql = strsql & " (D.FakturenArt = '0' or D.FakturenArt = '1' or D.FakturenArt = '2')"
            ElseIf RbOffene.Checked Then
                strsql = strsql & " D.FakturenArt = '0'"
            ElseIf RbFakturierte.Checked Then
                strsql = strsql & " (D.FakturenArt = '1' or D.FakturenArt = '2')"
            ElseIf RbAufgaben.Checked Then
                strsql = strsql & " D.FakturenArt = '8'"
            ElseIf RbBudget.Checked Then
                strsql = strsql & " D.FakturenArt = '9'"
            Else
                strsql = strsql & " (D.FakturenArt = '0' or D.FakturenArt = '1' or D.FakturenArt = '2')"
            End If

            If CbFakDat.Checked = True Then
                strsql = strsql & " and (D.FakturenDatum >= '" & DtpVonDat.Value & "' and D.FakturenDatum <= '" & DtpBisDat.Value & "') "
            Else
                strsql = strsql & " and (D.RapporteDatum >= '" & DtpVonDat.Value & "' and D.RapporteDatum <= '" & DtpBisDat.Value & "') "
            End If

            ' The outer WHERE in this shape has no employee filter. A project is therefore listed
            ' when it has any report row in the window, and its figures can still be NULL when
            ' none of those rows belongs to a selected employee.
            If tblProIdArray IsNot Nothing Then
                If tblProIdArray.Length > 0 Then
                    If CbAllePro.Checked = True Then
                        strsql = strsql & " and  A.ProjekteId in (" & tblProIdArray & ") "
                    Else
                        strsql = strsql & " and  D.ProjekteId in (" & tblProIdArray & ") "
                    End If
                End If
            End If

            ' In this shape the remark filter also applies to the outer rows, so a project without
            ' a matching remark drops out entirely. In the per-employee shape the remark only
            ' limits the subqueries.
            If TxtBemIntern.Text.Length > 0 Then
                strsql = strsql & " and D.Bemerkung Like ('%' + @BemIntern + '%')"
            End If

            ' One row per project. A.AdressenId and the budget columns are grouped because they
            ' are selected without aggregation.
            strsql = strsql & " GROUP BY A.ProjekteId, A.ProjekteCode, A.ProjekteNummer, A.AdressenId"
            strsql = strsql & " , A.Budget, A.BudgetStd"

        End If

        'Einlesen Rapporte (Mitarbeiter, Projekte, Fakturierte, von bis...) in gewähltem ZBereich
        Dim sqlCommand3 As SqlClient.SqlCommand = New SqlClient.SqlCommand
        With sqlCommand3
            .CommandText = strsql
            .Connection = SQLConnection1
            .CommandType = CommandType.Text
            ' The main query gets a far longer timeout (5000 seconds) than the 300 seconds of the
            ' ID lookups, since every row runs several correlated subqueries.
            .CommandTimeout = 5000

            ' Parameters are added only when their placeholders were written into the text. These
            ' tests must mirror the ones that built SelektionZusatz and the outer WHERE.
            If TxtRapZusatz.Text.Trim.Length > 0 Then
                .Parameters.Add("@RapZusatz", SqlDbType.VarChar).Value = TxtRapZusatz.Text.Trim
            End If

            If TxtBemIntern.Text.Length > 0 Then
                .Parameters.Add("@BemIntern", SqlDbType.VarChar).Value = TxtBemIntern.Text
            End If
        End With

        Try
            datAdap.SelectCommand = sqlCommand3
            ' Fill creates the table 'Auswertung' inside the empty data set, so Tables(0) below
            ' refers to it.
            datAdap.Fill(dtsData, "Auswertung")
        Catch SqlFehler As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & SqlFehler.Message)
            SQLConnection1.Close()
            Exit Sub
        End Try

        datAdap.Dispose()
        sqlCommand3.Dispose()
        SQLConnection1.Close()

        'Wenn keine Daten gefunden wurden
        Dim RecCount As Integer
        Dim I As Integer
        Dim dZeilenBetrag As Double
        Dim MitarbeiterId As Integer
        Dim MitarbeiterIdOld As Integer


        ' The connection is already closed at this point, so with zero rows the method can return
        ' right after the message.
        RecCount = dtsData.Tables(0).Rows.Count
        If RecCount = 0 Then MsgBox("Keine Daten vorhanden!") : Exit Sub

        'Saldo von Akonto (abzügl. resp. dazu) bestimmen
        For I = 0 To RecCount - 1

            ' Computes the four total columns per row; IsNumeric skips the DBNull that a SUM over
            ' no rows returns. Example without CbAkonto: Honorar1 1000 and Honorar2 200 give
            ' TotalHonorar 1200. Adding Zuschlag 50 and Abschlag −30 gives TotalHonorarMitZuAb
            ' 1220, then Spesen 80 and SpesenPausch 20 give TotalmitSpesen 1320. Akonto is 0.00
            ' from the query, so Saldo is 1320.
            dZeilenBetrag = 0.0

            If IsNumeric(dtsData.Tables(0).Rows(I).Item("Honorar1")) Then      'Honorar Stunden und Einzelpauschalen
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Honorar1")
            End If

            If IsNumeric(dtsData.Tables(0).Rows(I).Item("Honorar2")) Then     'Honorar Sammelpauschalen (Hon2)
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Honorar2")
            End If

            ' With CbAkonto the Akonto amount is taken off before the sub-totals and added back at
            ' the end, so the three totals are net of it while Saldo is not. Example with
            ' RbOffene, Akonto 300 and the numbers above: TotalHonorar 900, TotalHonorarMitZuAb
            ' 920, TotalmitSpesen 1020, Saldo 1320. For any other status, AkontoRE is used
            ' instead.
            If CbAkonto.Checked = True Then                  'Einfluss von Akonto (falls Option ausgewählt worden ist)
                If RbOffene.Checked = True Then
                    If IsNumeric(dtsData.Tables(0).Rows(I).Item("Akonto")) Then
                        dZeilenBetrag = dZeilenBetrag - dtsData.Tables(0).Rows(I).Item("Akonto")
                    End If
                Else
                    If IsNumeric(dtsData.Tables(0).Rows(I).Item("AkontoRE")) Then
                        dZeilenBetrag = dZeilenBetrag - dtsData.Tables(0).Rows(I).Item("AkontoRE")
                    End If
                End If
            End If

            dtsData.Tables(0).Rows(I).Item("TotalHonorar") = dZeilenBetrag

            If IsNumeric(dtsData.Tables(0).Rows(I).Item("Zuschlag")) Then     'Zuschläge addieren
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Zuschlag")
            End If

            ' Abschlag is added, not subtracted, because its subquery already multiplies Anzahl by
            ' −1.
            If IsNumeric(dtsData.Tables(0).Rows(I).Item("Abschlag")) Then     'Abzüge subtrahieren
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Abschlag")
            End If

            dtsData.Tables(0).Rows(I).Item("TotalHonorarMitZuAb") = dZeilenBetrag

            If IsNumeric(dtsData.Tables(0).Rows(I).Item("Spesen")) Then     'Spesen Kilomenter und Spesenpauschalen addieren
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Spesen")
            End If

            If IsNumeric(dtsData.Tables(0).Rows(I).Item("SpesenPausch")) Then
                ' DataRow lookup by name falls back to a case-insensitive match when there is no
                ' exact one, so 'Spesenpausch' finds the SpesenPausch column.
                dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Spesenpausch")
            End If

            dtsData.Tables(0).Rows(I).Item("TotalmitSpesen") = dZeilenBetrag

            ' Without CbAkonto every query shape returns Akonto as 0.00, so the addition in the
            ' else branch leaves Saldo unchanged.
            If CbAkonto.Checked = True Then                  'Einfluss von Akontos addieren (falls Option ausgewählt worden ist)
                If RbOffene.Checked = True Then
                    If IsNumeric(dtsData.Tables(0).Rows(I).Item("Akonto")) Then
                        dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Akonto")
                    End If
                Else
                    If IsNumeric(dtsData.Tables(0).Rows(I).Item("AkontoRE")) Then
                        dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("AkontoRE")
                    End If
                End If
            Else
                If IsNumeric(dtsData.Tables(0).Rows(I).Item("Akonto")) Then
                    dZeilenBetrag = dZeilenBetrag + dtsData.Tables(0).Rows(I).Item("Akonto")
                End If
            End If

            dtsData.Tables(0).Rows(I).Item("Saldo") = dZeilenBetrag
        Next I

        ' Fills MitarbeiterName per row via AdresseZuMitarbeiterLesen, repeating the lookup only
        ' when the id differs from the previous row's. MitarbeiterIdOld starts at 0, so ids 5, 5,
        ' 9, 5 cause three lookups, and a leading row with id 0 keeps the empty name. The rows are
        ' not yet sorted at this point.
        If CbProMit.Checked = True Then
            Dim MitarbeiterName As String
            Dim dtoMA As Date

            MitarbeiterName = ""
            For I = 0 To RecCount - 1

                MitarbeiterId = dtsData.Tables(0).Rows(I).Item("MitarbeiterId")

                If MitarbeiterId <> MitarbeiterIdOld Then
                    MitarbeiterName = AdresseZuMitarbeiterLesen(MitarbeiterId, True)
                    MitarbeiterIdOld = MitarbeiterId
                End If
                dtsData.Tables(0).Rows(I).Item("MitarbeiterName") = MitarbeiterName

            Next

        End If

        'Vor dem Drucken nach Saldihöhe resp Chronologie ordnen
        Dim dtaSortData As New DataTable
        Dim dtwSortData As New DataView

        ' Each sort follows the same steps: set a sort on the table's DefaultView, copy the view
        ' with ToTable, clear the original table and merge the copy back. dtaSortData first points
        ' at the same table and is then replaced by the independent copy. Clearing therefore does
        ' not lose rows, and Merge appends them in the view's order while dtsData keeps its table
        ' and columns.
        If RbSortSaldo.Checked Then
            dtaSortData = dtsData.Tables(0)
            dtwSortData = dtaSortData.DefaultView

            ' RbAb makes every key descending. Rows that tie on the main key are ordered by
            ' Stunden and then StundenNV.
            If RbAb.Checked Then
                dtwSortData.Sort = "Saldo DESC, Stunden DESC, StundenNV DESC"
            Else
                dtwSortData.Sort = "Saldo ASC, Stunden ASC, StundenNV ASC"
            End If

            dtaSortData = dtwSortData.ToTable

            dtsData.Tables(0).Clear()
            dtsData.Tables(0).Merge(dtaSortData)

        ElseIf RbSortHon.Checked Then
            dtaSortData = dtsData.Tables(0)
            dtwSortData = dtaSortData.DefaultView

            If RbAb.Checked Then
                dtwSortData.Sort = "TotalHonorar DESC, TotalmitSpesen DESC, Stunden DESC, StundenNV DESC"
            Else
                dtwSortData.Sort = "TotalHonorar ASC, TotalmitSpesen ASC, Stunden ASC, StundenNV ASC"
            End If

            dtaSortData = dtwSortData.ToTable

            dtsData.Tables(0).Clear()
            dtsData.Tables(0).Merge(dtaSortData)
        Else
            ' Address rows have no project code, so they are ordered by ADRCODE.
            If CbProAdr.Checked Then
                dtaSortData = dtsData.Tables(0)
                dtwSortData = dtaSortData.DefaultView

                If RbAb.Checked Then
                    dtwSortData.Sort = "ADRCODE DESC, Stunden DESC, StundenNV DESC"
                Else
                    dtwSortData.Sort = "ADRCODE ASC, Stunden ASC, StundenNV ASC"
                End If

                dtaSortData = dtwSortData.ToTable

                dtsData.Tables(0).Clear()
                dtsData.Tables(0).Merge(dtaSortData)
            Else
                dtaSortData = dtsData.Tables(0)
                dtwSortData = dtaSortData.DefaultView

                ' Orders by project number under the same test that chose the number range for the
                ' query, otherwise by project code. With CbProMit the rows are first grouped by
                ' KURZZEICHEN, which stays ascending even when RbAb asks for descending order.
                If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                    If RbAb.Checked Then
                        If CbProMit.Checked Then
                            dtwSortData.Sort = "KURZZEICHEN, PRONUMMER DESC, Stunden DESC, StundenNV DESC"
                        Else
                            dtwSortData.Sort = "PRONUMMER DESC, Stunden DESC, StundenNV DESC"
                        End If
                    Else
                        If CbProMit.Checked Then
                            dtwSortData.Sort = "KURZZEICHEN, PRONUMMER ASC, Stunden ASC, StundenNV ASC"
                        Else
                            dtwSortData.Sort = "PRONUMMER ASC, Stunden ASC, StundenNV ASC"
                        End If
                    End If
                Else
                    If RbAb.Checked Then
                        If CbProMit.Checked Then
                            dtwSortData.Sort = "KURZZEICHEN, PROCODE DESC, Stunden DESC, StundenNV DESC"
                        Else
                            dtwSortData.Sort = "PROCODE DESC, Stunden DESC, StundenNV DESC"
                        End If
                    Else
                        If CbProMit.Checked Then
                            dtwSortData.Sort = "KURZZEICHEN, PROCODE ASC, Stunden ASC, StundenNV ASC"
                        Else
                            dtwSortData.Sort = "PROCODE ASC, Stunden ASC, StundenNV ASC"
                        End If
                    End If
                End If

                dtaSortData = dtwSortData.ToTable

                dtsData.Tables(0).Clear()
                dtsData.Tables(0).Merge(dtaSortData)

            End If
        End If

        ' Readable texts of the chosen project and address groups, passed below as
        ' ProjektGruppenText and AdressGruppenText.
        strProjGruppen = ProjektGruppenAnzeige()
        strAdrGruppen = AdressGruppenAnzeige()

        ' Sixteen header fields go to the report routines as parallel arrays: the name at index n
        ' belongs to the value at index n. New String(15) gives indexes 0 to 15, and each one is
        ' filled below.
        Dim strFelder() As String = New String(15) {}
        Dim strWerte() As String = New String(15) {}

        'Titel
        strFelder(0) = "strZeile1"
        ' strKriterien adds the status suffix, for example ' (Budget)' for RbBudget, and is empty
        ' for RbAlle.
        strWerte(0) = gFirmaName & strKriterien
        strFelder(1) = "strZeile2"
        If CbProMit.Checked Then
            strWerte(1) = "Umsatzliste - Mitarbeiter"
        ElseIf CbProAdr.Checked Then
            strWerte(1) = "Umsatzliste - Adressen"
        Else
            strWerte(1) = "Umsatzliste - " & gProjektBezeichnungMZ
        End If

        ' CbAkonto takes precedence in the title; the budget note is added only when CbAkonto is
        ' not ticked.
        If CbAkonto.Checked = True Then
            strWerte(1) = strWerte(1) & " - " & CbAkonto.Text
        Else
            If CbmitBudget.Checked Then
                strWerte(1) = strWerte(1) & " - mit " & gProjektBezeichnungEZ & "budget"
            End If
        End If

        'Zusatzbereich
        strFelder(2) = "strZeile3"
        strWerte(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value

        ' Auswertung Name
        If CbmitBudget.Checked = True Then
            ' The layout file depends on the options. It is the budget list (only without
            ' CbProMit), the Akonto list, or the plain list, each in a per-employee variant where
            ' one exists. The budget and plain lists have a _mitNV variant when Cbnverr is ticked.
            ' GetAuswertung's result becomes strAuswertung for the viewer or designer.
            If CbProMit.Checked = False Then
                If Cbnverr.Checked = True Then
                    strAuswertung = GetAuswertung("Umsatzliste_mitBudget_mitNV.lst", False)
                Else
                    strAuswertung = GetAuswertung("Umsatzliste_mitBudget.lst", False)
                End If
            End If

            ' The threshold only appears in the criteria text here; TxtProBudget.Value is also
            ' passed unformatted as ProzentBudget. FormatNumber uses two decimals, so 80 shows as
            ' 'Budget > 80.00%' with the current culture's separators.
            If TxtProBudget.Value > 0 Then
                If lzustaendig.Length > 0 Then
                    lzustaendig = lzustaendig & ", Budget > " & FormatNumber(TxtProBudget.Value, 2) & "%"
                Else
                    lzustaendig = "Auswahl: Budget > " & FormatNumber(TxtProBudget.Value, 2) & "%"
                End If
            End If
        Else

            If CbAkonto.Checked = True Then
                If CbProMit.Checked = True Then
                    strAuswertung = GetAuswertung("Umsatzliste_proMitarbeiter_mitAkonto.lst", False)
                Else
                    strAuswertung = GetAuswertung("Umsatzliste_mitAkonto.lst", False)
                End If

            Else
                If CbProMit.Checked = True Then
                    If Cbnverr.Checked = True Then
                        strAuswertung = GetAuswertung("Umsatzliste_proMitarbeiter_mitNV.lst", False)
                    Else
                        strAuswertung = GetAuswertung("Umsatzliste_proMitarbeiter.lst", False)
                    End If
                Else
                    If Cbnverr.Checked = True Then
                        strAuswertung = GetAuswertung("Umsatzliste_mitNV.lst", False)
                    Else
                        strAuswertung = GetAuswertung("Umsatzliste.lst", False)
                    End If
                End If
            End If
        End If

        'Kriterienanzeige Text setzen
        strFelder(3) = "Kriterien"
        strWerte(3) = lzustaendig

        ' Switch-type header fields are passed as the strings '1' and '0'.
        strFelder(4) = "nachFakturaDatum"
        If CbFakDat.Checked = True Then
            strWerte(4) = "1"
        Else
            strWerte(4) = "0"
        End If

        strFelder(5) = "ProzentBudget"
        strWerte(5) = TxtProBudget.Value.ToString

        strFelder(6) = "Alle"
        If CbAllePro.Checked = True Then
            strWerte(6) = "1"
        Else
            strWerte(6) = "0"
        End If

        strFelder(7) = "ProAdr"
        If CbProAdr.Checked = True Then
            strWerte(7) = "1"
        Else
            strWerte(7) = "0"
        End If

        strFelder(8) = "AdressGruppenText"
        strWerte(8) = strAdrGruppen

        strFelder(9) = "ProjektGruppenText"
        strWerte(9) = strProjGruppen

        strFelder(10) = "Seitenumbruch"
        If CbProMitSeitenumbruch.Checked Then
            strWerte(10) = "1"
        Else
            strWerte(10) = "0"
        End If


        strFelder(11) = "Projekt"
        strWerte(11) = gProjektBezeichnungEZ

        strFelder(12) = "ProjektNummer"
        strWerte(12) = gProjektBezeichnungEW & "-Nr."

        strFelder(13) = "mitProjektNummer"
        ' gProjektNrAktiv is converted implicitly to a string, so this value is 'True' or 'False'
        ' rather than '1' or '0'.
        strWerte(13) = gProjektNrAktiv

        strFelder(14) = "SortProjekte"
        ' Names the key the project rows were ordered by: ProjektNummer when numbering is active
        ' and the number label carries the highlight colour, otherwise Projekt.
        If gProjektNrAktiv And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            strWerte(14) = "ProjektNummer"
        Else
            strWerte(14) = "Projekt"
        End If

        strFelder(15) = "FakturenArt"

        ' This flag has its own numbering for the layout: '1' for RbOffene, '2' for RbFakturierte
        ' and '0' for every other choice. It is not the FakturenArt code used in the SQL.
        If RbOffene.Checked Then
            strWerte(15) = "1"
        ElseIf RbFakturierte.Checked Then
            strWerte(15) = "2"
        Else
            strWerte(15) = "0"
        End If

        ' In design mode the data set goes straight to AuswertungLLGo with the report type 'List'.
        ' Otherwise the window state is saved to gWindowsStateParent, and FrmViewControlLL is
        ' created as an MDI child of this form's parent, along with the direct-output flag and the
        ' export format.
        If DESIGNMODUS = True Then 'Design Modus
            AuswertungLLGo(strAuswertung, dtsData, strFelder, strWerte, DESIGNMODUS, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            frmVPV = New FrmViewControlLL(strAuswertung, dtsData, strFelder, strWerte, DESIGNMODUS, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")
            frmVPV.MdiParent = Me.MdiParent

            ' For direct output or a chosen export format, the viewer form is closed right after
            ' construction instead of being shown. Otherwise it is shown and MdiFensterDarstellen
            ' of the MDI parent is called with the layout name, with an AccessViolationException
            ' reported only as a message.
            If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                frmVPV.Close()
            Else
                frmVPV.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strAuswertung)
                Catch Fehler As System.AccessViolationException
                    MsgBox(Fehler.Message, vbInformation, "SIEMI")
                End Try

            End If
        End If


    End Sub

End Class
