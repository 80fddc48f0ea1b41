' Handles the invoicing run started from this form. It checks the input and makes sure the fixed
' service codes exist. It then turns the service, employee and project ranges into comma-separated
' id lists, collects the ids of open reports and hands everything to a follow-up dialog that does
' the actual invoicing. A single project (same from and to project) goes to
' FrmFakturenFakturierenUeLst, and a project range goes to FrmFakturenFakturierenProjekte. One
' connection and one command object are shared by all queries of a run. Afterwards the next
' invoice number is read back from the number range, the report year can be written into the
' projects, and the invoice edit form can be opened. The selected project groups are kept as a
' fixed-width character mask that is both used for filtering and passed to the group dialog.
Imports INIFileInteropVB
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinSpellChecker
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmFakturenFakturieren
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole invoicing flow: validation, lookup of the five fixed service ids, then one of
    ''' two branches depending on whether from and to resolve to the same project, and finally the
    ''' optional write-back and edit-form steps, which only run if no dialog was cancelled.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA2101:Zeichenfolgeliterale glatt darstellen")>
    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        ' The same SqlCommand serves every query below, and its Parameters collection is never
        ' cleared, so later queries carry the earlier parameters as well; parameter names
        ' therefore have to stay unique within each branch.
        Dim cmd As New SqlCommand
        Dim dtrInf3 As SqlDataReader
        Dim cni As New SqlConnection
        Dim strSql As String
        ' Keeps the invoice number the user entered before the dialog ran; the edit form at the
        ' end is opened on this number, not on the one read back afterwards.
        Dim intLetzteFakturaNummer As Integer = 0
        ' Set when the invoicing dialog is not confirmed; it suppresses both the year write-back
        ' and the opening of the edit form.
        Dim bolAbbruch As Boolean = False

        ' A value of 0 counts as no invoice number entered.
        If UneFakNr.Value = 0 Then
            MsgBox("Bitte Faktura-Nr. eingeben!", MsgBoxStyle.Information, "SIEMI")
            UneFakNr.Focus()
            Exit Sub
        End If
        If DtpVonDat.Value > DtpBisDat.Value Then
            MsgBox("Von Datum im Zeitbereich ist grösser als bis Datum! Bitte korrigieren.", MsgBoxStyle.Information, "SIEMI")
            DtpBisDat.Focus()
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting
        Dim strLongSpesen As String
        Dim lngLeistungen As Integer

        ' Each of the five fixed service codes must resolve to a nonzero id, or the run stops with
        ' a message. The ids are collected into strLongSpesen, e.g. "12,13,14,15,16". Later they
        ' are appended to the service list, so reports on these services are included whatever
        ' code range or service group is chosen.
        lngLeistungen = LeistungenIdLesen(700000)
        strLongSpesen = CStr(lngLeistungen) + ","
        If lngLeistungen = 0 Then
            MsgBox("Bitte zuerst Leistungscode 700000 für Spesenpauschale erfassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If
        lngLeistungen = LeistungenIdLesen(700100)
        strLongSpesen = strLongSpesen + CStr(lngLeistungen) + ","
        If lngLeistungen = 0 Then
            MsgBox("Bitte zuerst Leistungscode 700100 für Zuschläge erfassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If
        lngLeistungen = LeistungenIdLesen(700200)
        strLongSpesen = strLongSpesen + CStr(lngLeistungen) + ","
        If lngLeistungen = 0 Then
            MsgBox("Bitte zuerst Leistungscode 700200 für Abschläge erfassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If
        lngLeistungen = LeistungenIdLesen(700300)
        strLongSpesen = strLongSpesen + CStr(lngLeistungen) + ","
        If lngLeistungen = 0 Then
            MsgBox("Bitte zuerst Leistungscode 700300 für Rabatte erfassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If
        lngLeistungen = LeistungenIdLesen(700400)
        strLongSpesen = strLongSpesen + CStr(lngLeistungen)
        If lngLeistungen = 0 Then
            MsgBox("Bitte zuerst Leistungscode 700400 für Skonti erfassen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting

        Dim strRapporteId As String
        Dim strProjekteId As String
        Dim strProjekte As String
        Dim strMitarbeiterId As String
        Dim strLeistungenId As String
        Dim arrid() As Integer = Nothing
        Dim arrgrp() As String = Nothing
        Dim lngC As Integer = 0
        Dim intLeistungenId As Integer
        Dim anzahlRapporte As Int32

        ' The connection opened here is closed on every exit path below, including each catch
        ' block, and before any follow-up dialog is shown.
        cni.ConnectionString = myConnectionString
        cni.Open()

        ' If from and to resolve to the same project id, the single-project branch runs; any other
        ' combination is treated as a project range.
        intProjekteId = ProjekteIdLesen(CmbVonPro.Text, False)
        intBisProjekteId = ProjekteIdLesen(CmbBisPro.Text, False)
        If intProjekteId = intBisProjekteId Then
            strProjekteId = CStr(intProjekteId)
            strProjekte = ProjektGruppenZuString()
            ' In this branch the project must also belong to one of the groups selected in
            ' LbProjektGruppen, checked against the group mask.
            If ProjektInGruppe(CmbVonPro.Text, strProjekte) = False Then
                MsgBox("Projekt nicht in gewählter Projektgruppe!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                cni.Close()
                Exit Sub
            Else
                ' The first six characters of the service combo text are taken as the numeric
                ' service code. CInt raises an error if they do not form a number.
                Dim lngVonLstCode As Integer = CInt(Microsoft.VisualBasic.Left(CmbVonLst.Text.Trim, 6))
                Dim lngBisLstCode As Integer = CInt(Microsoft.VisualBasic.Left(CmbBisLst.Text.Trim, 6))
                Dim intLstGruppenId As Integer
                ' An empty service group box gives 0, which means no group filter is applied to
                ' the service range.
                If CmbLeistungenGruppen.Text.Trim <> "" Then
                    intLstGruppenId = LstGruppenIdLesen(CmbLeistungenGruppen.Text.Trim)
                Else
                    intLstGruppenId = 0
                End If
                strSql = "SELECT LeistungenId FROM mLeistungen "
                strSql = strSql & " WHERE LeistungenCode >= @vonLst AND LeistungenCode <= @bisLst "
                Try
                    cmd.CommandText = strSql
                    cmd.Connection = cni
                    cmd.CommandType = CommandType.Text
                    ' Selects every service whose code lies in the inclusive range. When a group
                    ' is set, only ids that LeistungInLeistungenGruppe accepts are kept.
                    cmd.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = lngVonLstCode
                    cmd.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = lngBisLstCode
                    dtrInf3 = cmd.ExecuteReader()
                    strLeistungenId = ""
                    While (dtrInf3.Read())
                        If Not (dtrInf3.IsDBNull(0)) Then
                            intLeistungenId = dtrInf3.GetInt32(0)
                            If intLstGruppenId > 0 Then
                                If LeistungInLeistungenGruppe(intLeistungenId, intLstGruppenId) = True Then
                                    strLeistungenId = strLeistungenId & CStr(intLeistungenId) & ","
                                End If
                            Else
                                strLeistungenId = strLeistungenId & CStr(intLeistungenId) & ","
                            End If
                        End If
                    End While
                    ' Drops the trailing comma, e.g. "4,7,9," becomes "4,7,9".
                    If strLeistungenId.Length > 0 Then
                        strLeistungenId = Microsoft.VisualBasic.Left(strLeistungenId, strLeistungenId.Length - 1)
                    End If
                    cmd.Dispose()
                    dtrInf3.Close()
                Catch ex As SqlException
                    MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    If dtrInf3 IsNot Nothing Then dtrInf3.Close()
                    cni.Close()
                    Exit Sub
                End Try

                ' Appends the fixed service ids. When no service matched, the list is just
                ' strLongSpesen, so the IN clause below always has at least those five ids.
                strLeistungenId = If(strLeistungenId.Length > 0, strLeistungenId + ",", "") + strLongSpesen

                ' Kurzzeichen are compared as text, so the employee range is alphabetical and
                ' inclusive at both ends.
                strSql = "SELECT MitarbeiterId FROM mMitarbeiter "
                strSql = strSql & " WHERE Kurzzeichen >= @vonKurzz AND Kurzzeichen <= @bisKurzz "
                Try
                    cmd.CommandText = strSql
                    cmd.Connection = cni
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@vonKurzz", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim()
                    cmd.Parameters.Add("@bisKurzz", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim()
                    dtrInf3 = cmd.ExecuteReader()
                    strMitarbeiterId = ""
                    While (dtrInf3.Read())
                        If Not (dtrInf3.IsDBNull(0)) Then
                            strMitarbeiterId = strMitarbeiterId & CStr(dtrInf3.GetInt32(0)) & ","
                        End If
                    End While
                    If strMitarbeiterId.Length > 0 Then
                        strMitarbeiterId = Microsoft.VisualBasic.Left(strMitarbeiterId, strMitarbeiterId.Length - 1)
                    End If
                    cmd.Dispose()
                    dtrInf3.Close()
                Catch ex As SqlException
                    MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    If dtrInf3 IsNot Nothing Then dtrInf3.Close()
                    cni.Close()
                    Exit Sub
                End Try

                ' Only reports with FakturenArt '0' are selected; these are what the later message
                ' calls open services. Ids go in through string-built IN lists, so each list must
                ' be a plain comma-separated sequence of integers.
                strSql = "SELECT mRapporte.RapporteId, mRapporte.RapporteDatum, mRapporte.LeistungenId, mRapporte.ProjekteId, " _
                    & " mRapporte.Jahr FROM mRapporte Where mRapporte.LeistungenId in (" & strLeistungenId & ")" _
                    & " AND mRapporte.MitarbeiterId in (" & strMitarbeiterId & ")" _
                    & " AND mRapporte.ProjekteId = " & intProjekteId _
                    & " AND mRapporte.FakturenArt = '0'"
                ' The optional year filter compares TxtRapZusatz with mRapporte.Jahr; with an
                ' empty box no year condition is added.
                If TxtRapZusatz.Text.Length > 0 Then
                    strSql = strSql & " and mRapporte.Jahr = @jahr"
                    cmd.Parameters.AddWithValue("@jahr", TxtRapZusatz.Text.Trim)
                End If
                ' The dates are inserted as text produced by CStr, so the comparison depends on
                ' the current culture's date format and on how the server parses that text.
                strSql = strSql + " and (mRapporte.RapporteDatum >= '" + CStr(DtpVonDat.Value) +
                    "' and mRapporte.RapporteDatum <= '" + CStr(DtpBisDat.Value) + "') "

                strRapporteId = ""
                anzahlRapporte = 0
                Try
                    cmd.Connection = cni
                    cmd.CommandText = strSql
                    dtrInf3 = cmd.ExecuteReader()
                    ' With no matching rows the run ends with a message. Otherwise each non-null
                    ' report id is appended and counted.
                    If dtrInf3.HasRows = True Then
                        strRapporteId = ""
                        While (dtrInf3.Read())
                            If dtrInf3.IsDBNull(0) = False Then
                                strRapporteId = strRapporteId & CStr(dtrInf3.GetValue(0)) & ","
                                anzahlRapporte = anzahlRapporte + 1
                            End If
                        End While
                        ' Removes the trailing comma from the collected report ids.
                        strRapporteId = Microsoft.VisualBasic.Left(strRapporteId, strRapporteId.Length - 1)
                    Else
                        MsgBox("Keine offenen Leistungen mit diesen Kriterien für " & CmbVonPro.Text.Trim & " vorhanden!", _
                               MsgBoxStyle.Critical, "SIEMI Hinweis")
                        anzahlRapporte = 0
                        dtrInf3.Close()
                        cni.Close()
                        Exit Sub
                    End If
                    dtrInf3.Close()
                Catch ex As SqlException
                    MsgBox("Fehler beim Einlesen der RapporteIds: " & ex.Message)
                    If dtrInf3 IsNot Nothing Then dtrInf3.Close()
                    cni.Close()
                    Exit Sub
                End Try

                ' Closed before the modal dialog opens; nothing later in this method uses the
                ' connection again.
                cni.Close()

                ' The dialog receives the filter lists, dates, comment and invoice number range
                ' through its public fields.
                If anzahlRapporte > 0 Then
                    intLetzteFakturaNummer = UneFakNr.Value
                    Dim frmFakFak As New FrmFakturenFakturierenUeLst()
                    frmFakFak.strRapporteId = strRapporteId
                    frmFakFak.intProjekteId = intProjekteId
                    frmFakFak.strMitarbeiter = strMitarbeiterId
                    frmFakFak.strRapJahr = TxtRapZusatz.Text
                    frmFakFak.strLeistungen = strLeistungenId
                    frmFakFak.intFakNr = UneFakNr.Value
                    frmFakFak.dteVonDatum = DtpVonDat.Value
                    frmFakFak.dteBisDatum = DtpBisDat.Value
                    frmFakFak.dteFakDatum = DtpFakDat.Value
                    frmFakFak.strKommentar = TxtKommRech.Text.Trim
                    frmFakFak.lngVonFakNr = UneFakNrKreisVon.Value
                    frmFakFak.lngBisFakNr = UneFakNrKreisBis.Value
                    ' Only on OK is the next invoice number read back from the range
                    ' UneFakNrKreisVon to UneFakNrKreisBis and shown in UneFakNr. Note that
                    ' intLetzteFakturaNr is a different variable from the local
                    ' intLetzteFakturaNummer.
                    If frmFakFak.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        intLetzteFakturaNr = LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)
                        UneFakNr.Value = intLetzteFakturaNr
                    Else
                        bolAbbruch = True
                    End If
                    frmFakFak.Dispose()
                End If
            End If
        Else
            ' Range branch. If LblVonProNr shows the third marker colour and both project number
            ' boxes are filled, projects are selected by project number; otherwise they are
            ' selected by project code. Either way the range is inclusive.
            strSql = "SELECT ProjekteId FROM mProjekte "
            If (LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))) And (CmbVonProNr.Text.Trim.Length > 0) And (CmbBisProNr.Text.Trim.Length > 0) Then
                strSql = strSql + " WHERE ProjekteNummer >= @vonProNr AND "
                strSql = strSql + " ProjekteNummer <= @bisProNr"
                cmd.Parameters.AddWithValue("@vonProNr", CmbVonProNr.Text.Trim)
                cmd.Parameters.AddWithValue("@bisProNr", CmbBisProNr.Text.Trim)
            Else
                strSql = strSql + " WHERE ProjekteCode >= @vonProCode AND "
                strSql = strSql + " ProjekteCode <= @bisProCode"
                cmd.Parameters.AddWithValue("@vonProCode", CmbVonPro.Text.Trim)
                cmd.Parameters.AddWithValue("@bisProCode", CmbBisPro.Text.Trim)
            End If
            Try
                cmd.CommandText = strSql
                cmd.Connection = cni
                cmd.CommandType = CommandType.Text
                Dim dtrInf1 As SqlDataReader = cmd.ExecuteReader()
                strProjekteId = ""
                While (dtrInf1.Read())
                    If Not (dtrInf1.IsDBNull(0)) Then
                        strProjekteId = strProjekteId & CStr(dtrInf1.GetValue(0)) & ","
                    End If
                End While
                ' The trailing comma is removed only when at least one project id was found; an
                ' empty list is caught further down.
                If strProjekteId.Trim.Length > 0 Then
                    strProjekteId = Microsoft.VisualBasic.Left(strProjekteId, strProjekteId.Length - 1)
                End If
                cmd.Dispose()
                dtrInf1.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                cni.Close()
                Exit Sub
            End Try

            ' When project groups are selected, the plain id list is replaced by the result of
            ' GruppenText. That function works on parallel arrays of project ids and their group
            ' strings.
            If LbProjektGruppen.Items.Count > 0 AndAlso strProjekteId.Trim.Length > 0 Then
                ' Create the command object to get ProjekteGruppen   
                Dim sqlCmd1 As String = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " + strProjekteId + ")"

                cmd.CommandText = sqlCmd1
                cmd.Connection = cni
                cmd.CommandType = CommandType.Text
                Dim dtrInf1 As SqlDataReader = cmd.ExecuteReader()

                ' The arrays grow by one slot per row, so after the loop they hold lngC filled
                ' entries plus one unfilled last slot; three rows give arrays of length four.
                ReDim Preserve arrid(0)
                ReDim Preserve arrgrp(0)
                While (dtrInf1.Read())
                    arrid(lngC) = dtrInf1("ProjekteId")
                    arrgrp(lngC) = dtrInf1("ProjekteGruppen")
                    lngC = lngC + 1
                    ReDim Preserve arrid(lngC)
                    ReDim Preserve arrgrp(lngC)

                End While
                cmd.Dispose()
                dtrInf1.Close()

                strProjekte = ProjektGruppenZuString()

                Dim strTmp As String = ""

                ' If this condition fails, strTmp stays empty, and the empty-list check below then
                ' ends the run.
                If arrid IsNot Nothing And arrgrp IsNot Nothing And strProjekte <> Nothing Then
                    strTmp = ModuleTools.GruppenText(arrid, arrgrp, strProjekte, False)

                End If
                ' The GruppenText result goes straight into the IN clause of the report query, so
                ' it has to be a comma-separated id list.
                strProjekteId = strTmp
            End If

            ' Stops when neither the range nor the group filter left any project.
            If strProjekteId.Trim.Length < 1 Then
                MsgBox("Keine Projekte mit diesen Kriterien vorhanden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                cni.Close()
                Exit Sub
            End If

            ' Unlike the single-project branch, this service list is neither filtered by service
            ' group nor extended with the fixed ids. The codes are already parsed to Integer
            ' before they are concatenated into the SQL.
            Dim lngVonLstCode2 As Integer = CInt(Microsoft.VisualBasic.Left(CmbVonLst.Text.Trim, 6))
            Dim lngBisLstCode2 As Integer = CInt(Microsoft.VisualBasic.Left(CmbBisLst.Text.Trim, 6))
            strSql = "SELECT LeistungenId FROM mLeistungen "
            strSql = strSql & " WHERE LeistungenCode >= " & CStr(lngVonLstCode2) & " AND "
            strSql = strSql & " LeistungenCode <= " & CStr(lngBisLstCode2)
            Try
                cmd.CommandText = strSql
                cmd.Connection = cni
                cmd.CommandType = CommandType.Text
                Dim dtrInf2 As SqlDataReader = cmd.ExecuteReader()
                strLeistungenId = ""
                While (dtrInf2.Read())
                    If Not (dtrInf2.IsDBNull(0)) Then
                        strLeistungenId = strLeistungenId & CStr(dtrInf2.GetInt32(0)) & ","
                    End If
                End While
                If strLeistungenId.Trim.Length > 0 Then
                    strLeistungenId = Microsoft.VisualBasic.Left(strLeistungenId, strLeistungenId.Length - 1)
                End If
                cmd.Dispose()
                dtrInf2.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                cni.Close()
                Exit Sub
            End Try

            ' Same employee range lookup as in the single-project branch, here with AddWithValue.
            ' The names @vonKurzz and @bisKurzz are not yet used on the command in this branch.
            strSql = "SELECT MitarbeiterId FROM mMitarbeiter "
            strSql = strSql & " WHERE Kurzzeichen >= @vonKurzz AND "
            strSql = strSql & " Kurzzeichen <= @bisKurzz"
            Try
                cmd.CommandText = strSql
                cmd.Connection = cni
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@vonKurzz", CmbVonMit.Text.Trim)
                cmd.Parameters.AddWithValue("@bisKurzz", CmbBisMit.Text.Trim)
                Dim dtrInf3a As SqlDataReader = cmd.ExecuteReader()
                strMitarbeiterId = ""
                While (dtrInf3a.Read())
                    If Not (dtrInf3a.IsDBNull(0)) Then
                        strMitarbeiterId = strMitarbeiterId & CStr(dtrInf3a.GetInt32(0)) & ","
                    End If
                End While
                If strMitarbeiterId.Trim.Length > 0 Then
                    strMitarbeiterId = Microsoft.VisualBasic.Left(strMitarbeiterId, strMitarbeiterId.Length - 1)
                End If
                cmd.Dispose()
                dtrInf3a.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                cni.Close()
                Exit Sub
            End Try

            ' Same report query as the single-project branch, but matching every project id in
            ' strProjekteId instead of one id.
            strSql = "SELECT mRapporte.RapporteId, mRapporte.RapporteDatum, mRapporte.LeistungenId, mRapporte.ProjekteId, " _
                & " mRapporte.Jahr FROM mRapporte Where mRapporte.LeistungenId in (" & strLeistungenId & ")" _
                & " AND mRapporte.MitarbeiterId in (" & strMitarbeiterId & ")" _
                & " AND mRapporte.ProjekteId in (" & strProjekteId & ")" _
                & " AND mRapporte.FakturenArt = '0'"
            If TxtRapZusatz.Text.Length > 0 Then
                strSql = strSql & " and mRapporte.Jahr = @jahr"
                cmd.Parameters.AddWithValue("@jahr", TxtRapZusatz.Text.Trim)
            End If
            strSql = strSql + " and (mRapporte.RapporteDatum >= '" + CStr(DtpVonDat.Value) +
                "' and mRapporte.RapporteDatum <= '" + CStr(DtpBisDat.Value) + "') "

            strRapporteId = ""
            anzahlRapporte = 0
            Try
                cmd.Connection = cni
                cmd.CommandText = strSql
                dtrInf3 = cmd.ExecuteReader()
                If dtrInf3.HasRows = True Then
                    strRapporteId = ""
                    ' Here every row's id is appended and counted without a null check.
                    While (dtrInf3.Read())
                        strRapporteId = strRapporteId & CStr(dtrInf3.GetValue(0)) & ","
                        anzahlRapporte = anzahlRapporte + 1
                    End While
                    If strRapporteId.Trim.Length > 0 Then
                        strRapporteId = Microsoft.VisualBasic.Left(strRapporteId, strRapporteId.Length - 1)
                    End If
                Else
                    MsgBox("Keine offenen Leistungen mit diesen Kriterien vorhanden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                    anzahlRapporte = 0
                    cni.Close()
                    Exit Sub
                End If
                dtrInf3.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der RapporteIds: " & ex.Message)
                cni.Close()
                Exit Sub
            End Try

            cni.Close()
            ' An empty report id list ends the run before any dialog opens.
            If strRapporteId.Trim.Length < 1 Then
                Exit Sub
            End If
            If anzahlRapporte > 0 Then
                intLetzteFakturaNummer = UneFakNr.Value
                ' Shown TopMost. Its "all to one invoice" checkbox mirrors this form's setting but
                ' is disabled, so the choice cannot be changed there; it is visible only when
                ' checked.
                Dim frmFakProjekte As New FrmFakturenFakturierenProjekte()
                frmFakProjekte.TopMost = True
                frmFakProjekte.strRapporteId = strRapporteId
                frmFakProjekte.strProjekteId = strProjekteId
                frmFakProjekte.strMitarbeiterId = strMitarbeiterId
                frmFakProjekte.strLeistungenId = strLeistungenId
                frmFakProjekte.intFakNr = UneFakNr.Value
                frmFakProjekte.dtVonDatum = DtpVonDat.Value
                frmFakProjekte.dtBisDatum = DtpBisDat.Value
                frmFakProjekte.dtFakDatum = DtpFakDat.Value
                frmFakProjekte.strJahr = ModuleTools.FncText(TxtRapZusatz.Text.Trim)
                frmFakProjekte.strKommentar = ModuleTools.FncText(TxtKommRech.Text.Trim)
                If CbAlleZuEinerFaktura.Checked = True Then
                    frmFakProjekte.CbAlleZuEinerFaktura.Checked = True
                    frmFakProjekte.CbAlleZuEinerFaktura.Enabled = False
                    frmFakProjekte.CbAlleZuEinerFaktura.Visible = True
                Else
                    frmFakProjekte.CbAlleZuEinerFaktura.Checked = False
                    frmFakProjekte.CbAlleZuEinerFaktura.Enabled = False
                    frmFakProjekte.CbAlleZuEinerFaktura.Visible = False
                End If
                ' Set before ShowDialog so the value is already in place when the dialog loads.
                frmFakProjekte.bolChange = True

                Cursor.Current = Cursors.Default
                ' Resetting this form's DialogResult to None keeps it from closing when it is
                ' itself shown modally.
                Me.DialogResult = System.Windows.Forms.DialogResult.None
                If frmFakProjekte.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                    bolAbbruch = True
                End If
                ' In this branch the next invoice number is read back whatever the dialog result
                ' was, unlike the single-project branch.
                intLetzteFakturaNr = LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)
                UneFakNr.Value = intLetzteFakturaNr
                frmFakProjekte.Dispose()
            End If
        End If
        ' The report year is written back only when the checkbox is set, the run was not cancelled
        ' and a year was entered. strProjekteId is the single project id or the project list built
        ' in the range branch.
        If CbRapZusatzSchreiben.Checked = True And bolAbbruch = False Then
            If TxtRapZusatz.Text.Trim.Length > 0 Then
                SchreibenRapportJahrInProjekt(TxtRapZusatz.Text, strProjekteId)
            End If
        End If
        '151113: In der Email der Firma hatte ich verlangt, dass nach dem Fakturieren automatisch das Bearbeiten geöffnet wird (habe ich später glöscht wegen vieler Fehler). 
        'meine erste version von fakturieren bearbeiten hat es komischerweise aber richtig geöffnet, wie ichs jez testete. das werde
        'ich jez wieder einbauen
        If CbWordBearbeiten.Checked = True And bolAbbruch = False Then
            ' If the number entered before the run lies beyond the end of the number range, the
            ' value from LetzteFakturaLesenNeu(0, 0) minus one is used instead.
            If intLetzteFakturaNummer > UneFakNrKreisBis.Value Then
                intLetzteFakturaNummer = LetzteFakturaLesenNeu(0, 0)
                intLetzteFakturaNummer = intLetzteFakturaNummer - 1
            End If

            Cursor.Current = Cursors.AppStarting

            ' The number is stored globally before the edit form is created. The edit form opens
            ' as a child of the same MDI parent, with its from and to fields set to that number
            ' when it is positive.
            gFakturenNummer = intLetzteFakturaNummer
            Dim FrmFakturenBearbeiten As New FrmFakturenBearbeiten
            FrmFakturenBearbeiten.MdiParent = Me.MdiParent
            FrmFakturenBearbeiten.Show()
            With FrmFakturenBearbeiten
                If intLetzteFakturaNummer > 0 Then
                    .UneVonFakNr.Focus()
                    .UneVonFakNr.Text = intLetzteFakturaNummer
                    .UneBisFakNr.Text = intLetzteFakturaNummer
                End If
            End With

            ' The return value is discarded here.
            LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)

            Cursor.Current = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Builds the project group mask. It starts from ModuleTools.LeereProjektgruppe and places one
    ''' character per list entry: the first two characters of the entry give the 1-based position
    ''' and the third character gives the value. For example, "05A" turns the mask into
    ''' Left(mask,4)+"A"+Right(mask,35). The Right call assumes a mask of 40 characters. An empty
    ''' entry keeps the position and character of the previous entry and writes them again.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim i As Integer
        Dim strPProGru As String = ModuleTools.LeereProjektgruppe()
        Dim intPohne1 As Integer = 0
        Dim strPnew1 As String = ""

        For i = 0 To LbProjektGruppen.Items.Count - 1
            If (Not (LbProjektGruppen.Items(i) = "")) Then
                intPohne1 = CInt(Microsoft.VisualBasic.Left(LbProjektGruppen.Items(i), 2))
                strPnew1 = Microsoft.VisualBasic.Mid(LbProjektGruppen.Items(i), 3, 1)
            End If
            strPProGru = Microsoft.VisualBasic.Left(strPProGru, intPohne1 - 1) + strPnew1 + Microsoft.VisualBasic.Right(strPProGru, 40 - intPohne1)
        Next i
        Return strPProGru
    End Function

    ''' <summary>
    ''' Passes the current mask to the group dialog. On OK, the returned mask is loaded back into
    ''' the list box through ProjektGruppenLesen, so that the next call to ProjektGruppenZuString
    ''' rebuilds the same selection.
    ''' </summary>
    Private Sub BtnProGru_Click(sender As System.Object, e As System.EventArgs) Handles BtnProGru.Click
        Dim strPProGru As String

        Cursor.Current = Cursors.AppStarting
        strPProGru = Me.ProjektGruppenZuString()
        Dim TmppProGruFrm As New FrmProjektGruppen
        TmppProGruFrm.strPProGru = strPProGru
        Cursor.Current = Cursors.Default
        If TmppProGruFrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strPProGru = TmppProGruFrm.strPProGru
            ProjektGruppenLesen(strPProGru)
            Me.LbProjektGruppen.Refresh()
        End If
        TmppProGruFrm.Dispose()
    End Sub

End Class
