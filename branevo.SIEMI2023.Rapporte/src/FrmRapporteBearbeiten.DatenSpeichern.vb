' Loads the Leistungen choices for the selected project into two combo boxes, checks the form and
' writes the entered report row to mRapporte with parameterised SQL. The write updates the row
' identified by gRapporteIdF or inserts a new one. Choosing a project by code or by number calls
' PopulateLeistungen, then BerechnenP, and BerechnenL when a Leistung is present. CmbLeistungsCode
' items have the shape code, " - ", description, and every method that reads that combo splits its
' text at fixed positions. BtnSpeichern_Click runs DatenUeberpruefung before any write and stores
' the last comment, remark, quantity, Leistung and date in form fields; PopulateLeistungen later
' restores the last Leistung from them.
Imports System.Data.SqlClient

Partial Public Class FrmRapporteBearbeiten

    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Fills CmbLeistungsCode with "code - description" strings and CmbLeistungsbezeichnung with
    ''' the bare descriptions for the project in CmbProjekteCode. When the project code resolves to
    ''' an id of 0 or less, nothing is queried and both lists keep their current items.
    ''' </summary>
    Private Sub PopulateLeistungen()

        Dim strItem As String
        Dim strSql, strSqlC As String
        Dim SqlcmdC As SqlCommand
        Dim SqlcmdL As SqlCommand
        Dim SqlConnectionSIEMI As SqlConnection
        Dim SqlReader As SqlDataReader
        Dim intProjekteId As Integer
        Dim intLeistungenGruppenId As Short

        ' The group id is looked up as well as the project id; a positive group id widens both
        ' queries below so they include the group's Leistungen as well as the project's own.
        intProjekteId = branevo.SIEMI2023.Common.ModuleTools.ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)
        intLeistungenGruppenId = branevo.SIEMI2023.Common.ModuleTools.ProjekteLstGruppenIdLesen(intProjekteId)

        If intProjekteId > 0 Then

            SqlConnectionSIEMI = New SqlConnection
            SqlcmdC = New SqlCommand
            SqlcmdL = New SqlCommand
            SqlConnectionSIEMI.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
            SqlConnectionSIEMI.Open()

            ' The check query returns the Leistungen ids assigned to this project, unioned with
            ' those of its Leistungen group when it has one. Its result only decides which list
            ' query follows.
            If intLeistungenGruppenId > 0 Then

                strSqlC = "SELECT LeistungenId from mLeistungenGruppenLeistungen where "
                strSqlC += " LeistungenGruppenId = @LeistungenGruppenId1 "
                strSqlC += " UNION SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId1 "
                strSqlC += " AND ProjekteId = @ProjekteId1 "
            Else

                strSqlC = "SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId1 "
                strSqlC += " AND ProjekteId = @ProjekteId1 "
            End If
            Try

                SqlcmdC.Connection = SqlConnectionSIEMI
                SqlcmdC.CommandText = strSqlC
                ' @FirmaId1 and @ProjekteId1 appear in both check queries. The group parameter is
                ' added only when the SQL text contains it, so the parameter set matches the
                ' chosen query.
                SqlcmdC.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = branevo.SIEMI2023.Common.ModuleVariablen.gFirma
                SqlcmdC.Parameters.Add("@ProjekteId1", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId

                If intLeistungenGruppenId > 0 Then

                    SqlcmdC.Parameters.Add("@LeistungenGruppenId1", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intLeistungenGruppenId
                End If
                ' ExecuteScalar yields the first id of the first row, and a positive value
                ' restricts the list to the assigned Leistungen. With no rows, the late-bound
                ' comparison treats the missing value as zero, so the else branch lists every
                ' Leistung of the company.
                If SqlcmdC.ExecuteScalar > 0 Then

                    If intLeistungenGruppenId > 0 Then

                        ' UNION drops duplicate code/description pairs when a Leistung belongs
                        ' both to the group and directly to the project. The final ORDER BY sorts
                        ' the combined set by code.
                        strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mLeistungenGruppenLeistungen"
                        strSql += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mLeistungenGruppenLeistungen.LeistungenId"
                        strSql += " WHERE mLeistungenGruppenLeistungen.LeistungenGruppenId = @LeistungenGruppenId "
                        strSql += " UNION SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mProjekteLeistungen"
                        strSql += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strSql += " WHERE (mProjekteLeistungen.FirmaId = @FirmaId "
                        strSql += " AND mProjekteLeistungen.ProjekteID = @ProjekteId )"
                        strSql += " order by mLeistungen.LeistungenCode"
                    Else

                        strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung from mProjekteLeistungen"
                        strSql += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strSql += " WHERE (mProjekteLeistungen.FirmaId = @FirmaId "
                        strSql += " AND mProjekteLeistungen.ProjekteID = @ProjekteId )"
                        strSql += " order by mLeistungen.LeistungenCode"
                    End If
                Else

                    ' Fallback list: the whole Leistungen table of the current company (gFirma),
                    ' sorted by code; only @FirmaId is needed.
                    strSql = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
                    strSql += "order by LeistungenCode"
                End If
                Try

                    SqlcmdL.Connection = SqlConnectionSIEMI
                    SqlcmdL.CommandText = strSql
                    SqlcmdL.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = branevo.SIEMI2023.Common.ModuleVariablen.gFirma
                    ' The check command runs a second time. @ProjekteId, and @LeistungenGruppenId
                    ' when the group id is positive, are therefore added exactly when the list
                    ' query was built with them.
                    If SqlcmdC.ExecuteScalar > 0 Then

                        SqlcmdL.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                        If intLeistungenGruppenId > 0 Then

                            SqlcmdL.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intLeistungenGruppenId
                        End If
                    End If

                    SqlReader = SqlcmdL.ExecuteReader

                    ' Both lists are cleared only after the reader has opened. A list query that
                    ' throws therefore leaves the previous items in place.
                    CmbLeistungsCode.Items.Clear()
                    CmbLeistungsbezeichnung.Items.Clear()

                    Do While SqlReader.Read

                        ' The code column is read as Int32 and written without padding, and a null
                        ' code becomes "000000 - ". Example: code 123456 with description Text
                        ' gives "123456 - Text"; other methods take characters 1 to 6 as the code
                        ' and characters from 10 on as the description.
                        If SqlReader.IsDBNull(0) Then

                            strItem = "000000 - "
                        Else

                            strItem = CStr(SqlReader.GetInt32(0)) & " - "
                        End If

                        ' A null description adds nothing to CmbLeistungsbezeichnung, while
                        ' CmbLeistungsCode still gets its item. The two lists therefore share
                        ' indices only while every description is non-null.
                        If Not SqlReader.IsDBNull(1) Then

                            CmbLeistungsbezeichnung.Items.Add(SqlReader.GetString(1))
                            strItem += SqlReader.GetString(1)
                        End If

                        CmbLeistungsCode.Items.Add(strItem)
                    Loop

                    ' strLeistungLast holds the Leistung text stored by the last save. Writing it
                    ' back keeps the previous choice after the list is rebuilt for another
                    ' project; the text is set even if the new list has no such entry.
                    If Not strLeistungLast.Trim = "" Then

                        CmbLeistungsCode.Text = strLeistungLast
                    End If

                    SqlReader.Close()

                Catch Excep As SqlException

                    MsgBox("Fehler beim Einlesen der Leistungen: " & Excep.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
            Catch Excep As SqlException

                MsgBox("Fehler beim Prüfen der Leistungen: " & Excep.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            ' Cleanup runs after either SqlException handler, so the commands are disposed and the
            ' connection closed after a failed check or list query as well.
            SqlcmdL.Dispose()
            SqlcmdC.Dispose()
            SqlConnectionSIEMI.Close()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Cancels the dialog. The save button is disabled, DatenAnzeigeLoeschen clears the display,
    ''' and Cancel is set before Close so the caller gets a cancelled result.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        BtnSpeichern.Enabled = False

        DatenAnzeigeLoeschen()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Validates the input, resolves ids from the combo texts and writes one mRapporte row. It runs
    ''' an UPDATE of row gRapporteIdF when that id is positive, otherwise an INSERT numbered
    ''' gRapporteNrF.
    ''' </summary>
    Private Sub BtnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSpeichern.Click

        Dim intProjekteId As Integer
        Dim intLeistungenId As Integer
        Dim intWaehrungId As Integer
        Dim strSqlS As String
        Dim sqlConnectionSIEMI As SqlConnection
        Dim sqlCmdS As SqlCommand
        Dim sqlCmdT As SqlCommand
        Dim strUpdateDatum As String
        Dim sngLeistungenFaktor As Double
        Dim intLeistungenMWSTId As Integer
        Dim sngAnzahl As Double
        Dim sngProAnzahl As Double
        Dim sngRabatt As Double
        Dim bolGespeichert As Boolean = True

        ' One timestamp string is taken before any work and later goes into the DateTime parameter
        ' @UpdatedDate as text, so UpdatedDate reflects the moment of the click.
        strUpdateDatum = CStr(System.DateTime.Now)

        ' The "Last" values are stored before validation, so they are kept even when the save is
        ' refused. Comment and remark are replaced only by non-blank text, so clearing a field
        ' keeps the earlier value.
        If TxtKommentar.Text.Trim.Length > 0 Then

            strKommentarLast = TxtKommentar.Text.Trim
        End If
        If TxtBemerkung.Text.Trim.Length > 0 Then

            strBemerkungLast = TxtBemerkung.Text.Trim
        End If
        strAnzahlLast = UneAnzahl.Text
        strLeistungLast = CmbLeistungsCode.Text
        dtRapDatLast = CDate(DtpRapDat.Value)

        If DatenUeberpruefung() Then

            intProjekteId = branevo.SIEMI2023.Common.ModuleTools.ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)
            ' The Leistung code is the first six characters of the combo text; for example,
            ' "123456 - Text" gives 123456. The same integer feeds the id, factor and MWST
            ' lookups, and an empty Leistung text has already been rejected by DatenUeberpruefung.
            intLeistungenId = branevo.SIEMI2023.Common.ModuleTools.LeistungenIdLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))
            sngLeistungenFaktor = branevo.SIEMI2023.Common.ModuleTools.LeistungenFaktorLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))
            intLeistungenMWSTId = branevo.SIEMI2023.Common.ModuleTools.LeistungenMWSTIdLesen(CInt(Mid(CmbLeistungsCode.Text, 1, 6)))
            sngAnzahl = CDbl(UneAnzahl.Value)
            sngProAnzahl = CDbl(UneProAnzahl.Value)
            sngRabatt = CDbl(UneRabatt.Value)

            ' An empty currency field falls back to the leading currency gLeitWaehrung, so the
            ' currency id comes from one of these two lookups.
            If CmbWaehrung.Text.Trim.Length = 0 Then

                intWaehrungId = branevo.SIEMI2023.Common.ModuleTools.WaehrungIdLesen(branevo.SIEMI2023.Common.ModuleVariablen.gLeitWaehrung)
            Else

                intWaehrungId = branevo.SIEMI2023.Common.ModuleTools.WaehrungIdLesen(CmbWaehrung.Text)
            End If

            ' A positive gRapporteIdF means an existing report is being edited; zero or a negative
            ' value leads to an insert.
            If branevo.SIEMI2023.Common.ModuleVariablen.gRapporteIdF > 0 Then

                sqlConnectionSIEMI = New SqlConnection
                sqlCmdT = New SqlCommand
                sqlCmdS = New SqlCommand
                sqlConnectionSIEMI.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                sqlConnectionSIEMI.Open()

                ' The UPDATE leaves RapporteNummer, SternFak, Visum1 and Visum2 unchanged. It
                ' overwrites the other listed columns from the form, clears SessionId and sets
                ' Completed to 1 on every save.
                strSqlS = "UPDATE mRapporte Set RapporteDatum = @RapporteDatum, "
                strSqlS += " ProjekteId = @ProjekteId,"
                strSqlS += " MitarbeiterId = @MitarbeiterId,"
                strSqlS += " AnsatzNummer = @AnsatzNummer,"
                strSqlS += " AnsatzBetrag = @AnsatzBetrag,"
                strSqlS += " LeistungenId = @LeistungenId,"
                strSqlS += " LeistungenFlag = @LeistungenFlag,"
                strSqlS += " LeistungenFaktor = @LeistungenFaktor,"
                strSqlS += " Jahr = @Jahr,"
                strSqlS += " Anzahl = @Anzahl,"
                strSqlS += " ProAnzahl = @ProAnzahl,"
                strSqlS += " Rabatt = @Rabatt,"
                strSqlS += " AnzahlFW = @AnzahlFW ,"
                strSqlS += " WaehrungId = @WaehrungId,"
                strSqlS += " Kommentar = @Kommentar,"
                strSqlS += " Bemerkung = @Bemerkung,"
                strSqlS += " ZeitIn = @ZeitIn,"
                strSqlS += " ZeitOut = @ZeitOut,"
                strSqlS += " FixSpesen = @FixSpesen,"
                strSqlS += " FakturenArt = @FakturenArt,"
                strSqlS += " SessionId = @SessionId,"
                strSqlS += " Completed = @Completed,"
                strSqlS += " UpdatedBy = @UpdatedBy,"
                strSqlS += " UpdatedDate = @UpdatedDate "
                strSqlS += " Where RapporteId = @RapporteId "

                Try
                    sqlCmdT.Connection = sqlConnectionSIEMI
                    sqlCmdT.CommandText = strSqlS
                    ' RapporteDatum takes the picker's Value, which includes its time part.
                    sqlCmdT.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = DtpRapDat.Value
                    sqlCmdT.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                    sqlCmdT.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    sqlCmdT.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = branevo.SIEMI2023.Common.ModuleTools.FncInteger(CmbAnsatzNr.Text.Trim)
                    sqlCmdT.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = UneAnsatzBetrag.Value
                    sqlCmdT.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                    ' Fixed values are written on both paths: LeistungenFlag "1" and FixSpesen
                    ' "0". FakturenArt and UpdatedBy come from the global variables.
                    sqlCmdT.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
                    sqlCmdT.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = sngLeistungenFaktor
                    sqlCmdT.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapJahr.Text.Trim
                    sqlCmdT.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = sngAnzahl
                    sqlCmdT.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = sngProAnzahl
                    sqlCmdT.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = sngRabatt
                    sqlCmdT.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = UneAnzahlFW.Value
                    sqlCmdT.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                    sqlCmdT.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommentar.Text.Trim
                    sqlCmdT.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    sqlCmdT.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = TxtZeitVon.Text.Trim
                    sqlCmdT.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = TxtZeitBis.Text.Trim
                    sqlCmdT.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                    sqlCmdT.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = branevo.SIEMI2023.Common.ModuleVariablen.gFakturenArt
                    sqlCmdT.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                    sqlCmdT.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1
                    sqlCmdT.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = branevo.SIEMI2023.Common.ModuleVariablen.gUserId
                    sqlCmdT.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdateDatum
                    sqlCmdT.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = branevo.SIEMI2023.Common.ModuleVariablen.gRapporteIdF

                    sqlCmdT.ExecuteNonQuery()

                Catch excep As SqlException

                    MsgBox("Fehler beim Updaten der Leistung: " & excep.Message, MsgBoxStyle.Critical, "SIEMI")
                    bolGespeichert = False
                End Try

                sqlCmdT.Dispose()
                sqlCmdS.Dispose()
                sqlConnectionSIEMI.Dispose()

            Else
                ' The insert path creates only sqlCmdT; there is no second command here.
                sqlConnectionSIEMI = New SqlConnection
                sqlCmdT = New SqlCommand
                sqlConnectionSIEMI.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                sqlConnectionSIEMI.Open()

                ' New rows also get RapporteNummer from gRapporteNrF, SternFak 1, and 0 for both
                ' Visum flags; the UPDATE branch never sets these columns.
                strSqlS = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr,Anzahl,ProAnzahl,Rabatt,AnzahlFW,WaehrungId,Kommentar,Bemerkung,ZeitIn,ZeitOut,FixSpesen,FakturenArt,SternFak,SessionId,Visum1,Visum2,Completed,UpdatedBy,UpdatedDate)"
                strSqlS += " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId,@AnsatzNummer,@AnsatzBetrag,@LeistungenId,@LeistungenFlag,@LeistungenFaktor,@Jahr,@Anzahl,@ProAnzahl,@Rabatt,@AnzahlFW,@WaehrungId,@Kommentar,@Bemerkung,@ZeitIn,@ZeitOut,@FixSpesen,@FakturenArt,@SternFak,@SessionId,@Visum1,@Visum2,@Completed,@UpdatedBy,@UpdatedDate) "
                Try
                    sqlCmdT.Connection = sqlConnectionSIEMI
                    sqlCmdT.CommandText = strSqlS
                    sqlCmdT.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = branevo.SIEMI2023.Common.ModuleVariablen.gRapporteNrF
                    sqlCmdT.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    sqlCmdT.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = DtpRapDat.Value
                    sqlCmdT.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                    sqlCmdT.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = branevo.SIEMI2023.Common.ModuleTools.FncInteger(CmbAnsatzNr.Text.Trim)
                    ' AnsatzBetrag and AnzahlFW are passed as strings here, and SqlClient converts
                    ' them to the declared Float type when the command runs.
                    sqlCmdT.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = CStr(UneAnsatzBetrag.Value)
                    sqlCmdT.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLeistungenId
                    sqlCmdT.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
                    sqlCmdT.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = sngLeistungenFaktor
                    sqlCmdT.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = TxtRapJahr.Text.Trim
                    sqlCmdT.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = sngAnzahl
                    sqlCmdT.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = sngProAnzahl
                    sqlCmdT.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = sngRabatt
                    sqlCmdT.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = CStr(UneAnzahlFW.Value)
                    sqlCmdT.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                    sqlCmdT.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = TxtKommentar.Text.Trim
                    sqlCmdT.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = TxtBemerkung.Text.Trim
                    sqlCmdT.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = TxtZeitVon.Text.Trim
                    sqlCmdT.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = TxtZeitBis.Text.Trim
                    sqlCmdT.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                    sqlCmdT.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = branevo.SIEMI2023.Common.ModuleVariablen.gFakturenArt
                    sqlCmdT.Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 1
                    sqlCmdT.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
                    sqlCmdT.Parameters.Add("@Visum1", SqlDbType.Bit, 1, "Visum1").Value = 0
                    sqlCmdT.Parameters.Add("@Visum2", SqlDbType.Bit, 1, "Visum2").Value = 0
                    sqlCmdT.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1
                    sqlCmdT.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = branevo.SIEMI2023.Common.ModuleVariablen.gUserId
                    sqlCmdT.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdateDatum
                    sqlCmdT.ExecuteNonQuery()

                Catch excep As SqlException

                    MsgBox("Fehler beim Speichern der neuen Leistung: " & excep.Message, MsgBoxStyle.Critical, "SIEMI")
                    bolGespeichert = False
                End Try
                sqlCmdT.Dispose()
                sqlConnectionSIEMI.Close()
            End If

            ' After a caught SqlException the result is None, so the form stays open and OK is
            ' returned only when the row was written.
            If bolGespeichert Then

                ' After a successful save the button stays disabled, so a further click cannot
                ' write the row again.
                BtnSpeichern.Enabled = False
                DialogResult = Windows.Forms.DialogResult.OK
            Else

                DialogResult = Windows.Forms.DialogResult.None
            End If

        Else
            ' bolStop is set only when validation fails, and DialogResult None keeps the form open
            ' for correction.
            bolStop = True
            DialogResult = Windows.Forms.DialogResult.None
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the form may be saved. Each failed check shows its own message and clears
    ''' bolOK, and later blocks run only while bolOK is True, so at most one message appears per
    ''' call.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean

        Dim bolOK As Boolean
        Dim intLeistungenId As Integer
        Dim intProjekteId As Integer

        bolOK = True

        If CmbLeistungsCode.Text.Trim.Length = 0 Then

            MsgBox("Bitte Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOK = False
        ElseIf CmbProjekteCode.Text.Trim.Length = 0 Then

            MsgBox("Bitte " & branevo.SIEMI2023.Common.ModuleVariablen.gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbProjekteCode.Focus()
            bolOK = False
        ElseIf CmbAnsatzNr.Text.Trim.Length = 0 Then

            MsgBox("Bitte Ansatz-Nr wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOK = False
        ElseIf CmbProjekteCode.Text.Trim.Length = 0 Then

            MsgBox("Bitte " & branevo.SIEMI2023.Common.ModuleVariablen.gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOK = False
        ElseIf DtpRapDat.Value < branevo.SIEMI2023.Common.ModuleVariablen.gSIEMISperrenBis AndAlso branevo.SIEMI2023.Common.ModuleVariablen.gStatus > 3 Then

            MsgBox("Datum ausserhalb des gültigen Bereiches!", MsgBoxStyle.Exclamation, "SIEMI")
            bolOK = False
        End If

        If bolOK Then

            ' When gRapportJahr is positive, TxtRapJahr becomes a required field and receives
            ' focus if empty.
            If branevo.SIEMI2023.Common.ModuleVariablen.gRapportJahr > 0 Then

                If TxtRapJahr.Text.Trim.Length = 0 Then

                    MsgBox("Bitte Rapportzusatz eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
                    bolOK = False
                    TxtRapJahr.Focus()
                End If
            End If
        End If

        If bolOK Then

            ' The first six characters of the Leistung text are parsed as a number and checked,
            ' together with the project id, by LeistungZugelassen.
            intLeistungenId = CInt(Mid(CmbLeistungsCode.Text, 1, 6))

            intProjekteId = branevo.SIEMI2023.Common.ModuleTools.ProjekteIdLesen(CmbProjekteCode.Text, False)
            If branevo.SIEMI2023.Common.ModuleTools.LeistungZugelassen(intLeistungenId, intProjekteId) = False Then

                MsgBox("Bitte eine gültige Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")
                bolOK = False
                CmbLeistungsCode.Focus()
            End If
        End If

        DatenUeberpruefung = bolOK

    End Function

    ''' <summary>
    ''' F1 opens the topic RapporteBearbeiten.Htm in the help file named by HilfeDatei.
    ''' </summary>
    Private Sub FrmRapporteBearbeiten_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        Help.ShowHelp(Me, branevo.SIEMI2023.Common.ModuleVariablen.HilfeDatei, HelpNavigator.Topic, "RapporteBearbeiten.Htm")
    End Sub

    ''' <summary>
    ''' Rebuilds the Leistungen list first, then syncs the project number combo, reads the standard
    ''' Ansatz number, and loads the project info in full or short form depending on
    ''' MnuProInfoAusEin. BerechnenP runs even for a blank project text. BerechnenL runs only when a
    ''' Leistung is present, which may be the one PopulateLeistungen just restored.
    ''' </summary>
    Private Sub CmbProjekteCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If CmbProjekteCode.Text.Trim.Length > 0 Then

            PopulateLeistungen()
            SetProjekteNummerItem()

            ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
            If MnuProInfoAusEin.Checked Then

                If CmbProjekteCode.Text.Trim.Length > 0 Then

                    ProInfoEinlesen(CmbProjekteCode.Text.Trim)
                End If
            Else

                If CmbProjekteCode.Text.Trim.Length > 0 Then

                    ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
                End If
            End If
        End If

        Call BerechnenP()

        If CmbLeistungsCode.Text.Trim.Length > 0 Then

            Call BerechnenL()
        End If

        Call Seite1Geaendert()

    End Sub

    ''' <summary>
    ''' Follows the same sequence as the project code handler, starting from the project number. The
    ''' code is looked up and written first so that PopulateLeistungen, which reads CmbProjekteCode,
    ''' sees the matching project; SetProjekteNummerItem is not called here.
    ''' </summary>
    Private Sub CmbProjekteNummer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If CmbProjekteNummer.Text.Trim.Length > 0 Then

            CmbProjekteCode.Text = branevo.SIEMI2023.Common.ModuleTools.ProjekteCodeLesen(CmbProjekteNummer.Text.Trim)

            PopulateLeistungen()

            ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
            If MnuProInfoAusEin.Checked Then

                If CmbProjekteCode.Text.Trim.Length > 0 Then

                    ProInfoEinlesen(CmbProjekteCode.Text.Trim)
                End If
            Else

                If CmbProjekteCode.Text.Trim.Length > 0 Then

                    ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
                End If
            End If
        End If
        Call BerechnenP()
        If CmbLeistungsCode.Text.Trim.Length > 0 Then

            Call BerechnenL()
        End If
        Call Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Handles SelectionChanged and splits the item text. From "123456 - Text" (13 characters), Mid
    ''' from position 10 for 13 - 9 = 4 characters gives "Text", and Left 6 gives "123456" for the
    ''' Ansatz and unit lookups.
    ''' </summary>
    Private Sub CmbLeistungsCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLeistungsCode.SelectionChanged

        If CmbLeistungsCode.Text.Trim.Length > 0 Then

            CmbLeistungsbezeichnung.Text = Mid(CmbLeistungsCode.Text, 10, Len(CmbLeistungsCode.Text) - 9)
            LeistungenAnsaetzeLesen(Strings.Left(CmbLeistungsCode.Text, 6))
            LblEinheit.Text = branevo.SIEMI2023.Common.ModuleTools.LeistungenEinheitLesen(CInt(Strings.Left(CmbLeistungsCode.Text, 6)))

            ' BerechnenL runs after the Ansatz lookup and the unit label update; Seite1Geaendert
            ' is called last.
            Call BerechnenL()
            Call AnzeigeAnpassenLeistungen()
            Call Seite1Geaendert()
        End If
    End Sub

    ''' <summary>
    ''' Checks typed text when focus leaves the combo. A valid code updates description, Ansatz and
    ''' unit and recalculates as a selection does, but without calling Seite1Geaendert. An invalid
    ''' code shows a message, selects the whole text and puts focus back. Blank text passes here and
    ''' is caught by DatenUeberpruefung on save.
    ''' </summary>
    Private Sub CmbLeistungsCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLeistungsCode.Leave

        If CmbLeistungsCode.Text.Trim.Length > 0 Then

            If branevo.SIEMI2023.Common.ModuleTools.LeistungenCodeOK(CmbLeistungsCode.Text, "") Then

                CmbLeistungsbezeichnung.Text = Mid(CmbLeistungsCode.Text, 10, Len(CmbLeistungsCode.Text) - 9)
                LeistungenAnsaetzeLesen(Strings.Left(CmbLeistungsCode.Text, 6))
                LblEinheit.Text = branevo.SIEMI2023.Common.ModuleTools.LeistungenEinheitLesen(CInt(Strings.Left(CmbLeistungsCode.Text, 6)))
                BerechnenL()
                AnzeigeAnpassenLeistungen()
            Else

                MsgBox("Bitte eine gültige Leistung wählen!", MsgBoxStyle.Exclamation, "SIEMI")

                CmbLeistungsCode.SelectAll()
                CmbLeistungsCode.Focus()
            End If
        End If

    End Sub

End Class
