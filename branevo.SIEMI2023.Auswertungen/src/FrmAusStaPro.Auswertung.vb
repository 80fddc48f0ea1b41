' Builds a project master-data report from the filters on this form and hands it to the list
' designer or a viewer window. A first query collects the firm's project groups as text for the
' header, and a second collects the IDs of projects that match the code or number range,
' department and date ranges. If project groups are selected in the list box, those IDs are
' narrowed further through GruppenText. The final ID list is placed in the main query that joins
' projects with addresses, currency, language, employee and department into a DataSet. Depending
' on the chosen report variant, rows are then enriched before name/value pairs for the header are
' passed on with the data.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusStaPro
    Inherits System.Windows.Forms.Form

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        Dim strSQL As String
        Dim blnAusw As Boolean
        Cursor.Current = Cursors.AppStarting
        Dim Auswertung As New SqlClient.SqlDataAdapter
        Dim DsAuswertung As New DataSet
        Dim cn As New SqlClient.SqlConnection
        Dim lngAbtId, lngMitId As Integer
        Dim strFeld, strGruppen, strProjektgruppenText As String
        strFeld = ""
        strGruppen = ""
        ' Holding Ctrl while clicking OK sets blnAusw, which later sends the data to
        ' AuswertungLLGo in design mode instead of opening the viewer form.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "SIEMI")
            blnAusw = True
        Else
            blnAusw = False
        End If
        Dim strKriterien As String
        strKriterien = ""
        'Kriterien zusammensetzen für die Auswertung Überschriftzeile
        Dim dateVonDatEinga, dateBisDatEinga, dateVonDatErled, dateBisDatErled As DateTime
        ' A date filter applies only when both ends of a pair are set. Comparing a DateTime with
        ' Nothing compares it with the default 01.01.0001, and both ends are reset to that value
        ' otherwise, so every later check on the pair skips the filter.
        If DtpVonDat.Value <> Nothing And DtpBisDat.Value <> Nothing Then
            dateVonDatEinga = DtpVonDat.Value
            dateBisDatEinga = DtpBisDat.Value
        Else
            dateVonDatEinga = Nothing
            dateBisDatEinga = Nothing
        End If
        If DtpVonDatE.Value <> Nothing And DtpBisDatE.Value <> Nothing Then
            dateVonDatErled = DtpVonDatE.Value
            dateBisDatErled = DtpBisDatE.Value
        Else
            dateVonDatErled = Nothing
            dateBisDatErled = Nothing
        End If

        ' Project numbers are used for sorting and filtering only when the number feature is on
        ' and the label carries the marking colour from myArrColorMarkierung3; the label colour
        ' acts as the switch. The same test is repeated for the ID query, its parameters and the
        ' SortProjekte header field, so all copies must stay identical.
        If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            strFeld = "ProjekteNummer"
        Else
            strFeld = "ProjekteCode"
        End If

        ' These IDs come from the combo texts. A value of 0 for either one skips the matching
        ' department or responsible-person filter in the main query.
        lngAbtId = AbteilungIdLesen(CmbAbteilung.Text)
        lngMitId = MitarbeiterIdLesen(CmbMitarbeiter.Text)
        cn.ConnectionString = myConnectionString
        cn.Open()
        'Projektgruppen
        Dim cmdBus As New SqlClient.SqlCommand
        ' Each group row adds "Code Beschreibung¦" to strGruppen. For example, rows (A, Alpha) and
        ' (B, null) give "A Alpha¦A ¦"; a null field is left out but the separator is still
        ' written. The result becomes the Projektgruppen report field.
        strSQL = "select Code, Beschreibung from mProjektegruppen where FirmaId= @FirmaId "
        Try
            cmdBus.CommandText = strSQL
            cmdBus.Connection = cn
            cmdBus.CommandType = CommandType.Text
            cmdBus.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim drGruppen As SqlClient.SqlDataReader
            drGruppen = cmdBus.ExecuteReader
            strGruppen = ""
            While drGruppen.Read()
                If Not drGruppen.IsDBNull(0) Then strGruppen = strGruppen + drGruppen.GetString(0) + " "
                If Not drGruppen.IsDBNull(1) Then strGruppen = strGruppen + drGruppen.GetString(1)
                strGruppen = strGruppen + "¦"
            End While
            ' The reader is closed before cmdBus runs its next reader on the same open connection.
            cmdBus.Dispose()
            drGruppen.Close()
        Catch ex1 As SqlClient.SqlException
            ' On a database error the connection is closed and the handler ends without producing
            ' a report.
            MsgBox("Fehler beim Einlesen der Projektgruppen: " + ex1.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End Try
        Dim strPros As String
        Dim strProVsl As String
        strPros = ""
        strProjektgruppenText = ""
        ' This pass returns only ProjekteId values. They are later joined into a comma list that
        ' limits the main query and the group check.
        strSQL = "SELECT ProjekteId FROM mProjekte "
        ' The number range is used only if both number combos contain text. Otherwise the code
        ' range applies even when sorting is by number. For example, with numbering active but an
        ' empty "to" number, the filter falls back to CmbVonPro/CmbBisPro.
        If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim().Length > 0 And CmbBisProNr.Text.Trim().Length > 0 Then
            strSQL = strSQL + " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
        Else
            strSQL = strSQL + " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
        End If

        ' The department is filtered here as a parameter and again in the main query through
        ' lngAbtId.
        If CmbAbteilung.Text.Trim().Length > 0 Then
            lngAbtId = AbteilungIdLesen(CmbAbteilung.Text)
            strSQL = strSQL & " AND AbteilungId = @AbteilungId "
        End If
        ' Header criteria are joined with ", ", and the first one is prefixed "Auswahl: ". The
        ' dates are concatenated through VB's implicit DateTime-to-string conversion, so their
        ' format follows the current culture.
        If dateVonDatEinga <> Nothing And dateBisDatEinga <> Nothing Then
            strSQL = strSQL + " and (Auftragseingang >= @AuftragseingangVon AND Auftragseingang <= @AuftragseingangBis) "
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", " + gProjektBezeichnungEW + "eröffnung " + dateVonDatEinga + "-" + dateBisDatEinga + " "
            Else
                strKriterien = strKriterien + "Auswahl: " + gProjektBezeichnungEW + "eröffnung " + dateVonDatEinga + "-" + dateBisDatEinga + " "
            End If
        End If
        If dateVonDatErled <> Nothing And dateBisDatErled <> Nothing Then
            strSQL = strSQL + " and (Auftragsende >= @AuftragsendeVon AND Auftragsende <= @AuftragsendeBis) "
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", " + gProjektBezeichnungEW + "ende " + dateVonDatErled + "-" + dateBisDatErled + " "
            Else
                strKriterien = strKriterien + "Auswahl: " + gProjektBezeichnungEW + "ende " + dateVonDatErled + "-" + dateBisDatErled + " "
            End If
        End If

        Try
            cmdBus.CommandText = strSQL
            cmdBus.Connection = cn
            cmdBus.CommandType = CommandType.Text
            ' Parameters are added under exactly the same conditions as the SQL fragments above,
            ' so every placeholder in the text has a value.
            If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim().Length > 0 And CmbBisProNr.Text.Trim().Length > 0 Then
                cmdBus.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim()
                cmdBus.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim()
            Else
                cmdBus.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim()
                cmdBus.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim()
            End If
            If CmbAbteilung.Text.Trim().Length > 0 Then
                cmdBus.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = lngAbtId
            End If
            If dateVonDatEinga <> Nothing And dateBisDatEinga <> Nothing Then
                cmdBus.Parameters.Add("@AuftragseingangVon", SqlDbType.DateTime, 8, "Auftragseingang").Value = dateVonDatEinga
                cmdBus.Parameters.Add("@AuftragseingangBis", SqlDbType.DateTime, 8, "Auftragseingang").Value = dateBisDatEinga
            End If
            If dateVonDatErled <> Nothing And dateBisDatErled <> Nothing Then
                cmdBus.Parameters.Add("@AuftragsendeVon", SqlDbType.DateTime, 8, "Auftragseingang").Value = dateVonDatErled
                cmdBus.Parameters.Add("@AuftragsendeBis", SqlDbType.DateTime, 8, "Auftragseingang").Value = dateBisDatErled
            End If
            Dim drProjekte As SqlClient.SqlDataReader
            drProjekte = cmdBus.ExecuteReader
            strPros = ""
            ' IDs are collected with a trailing comma that is cut off below. For example, IDs 5, 8
            ' and 12 give "5,8,12," and then "5,8,12".
            While drProjekte.Read()
                If Not drProjekte.IsDBNull(0) Then strPros = strPros & drProjekte.GetInt32(0) & ","
            End While
            ' If no project matches, the user is told, everything is released, and the handler
            ' stops before any report work.
            If strPros.Trim.Length > 0 Then
                strPros = Strings.Left(strPros, strPros.Length - 1)
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                drProjekte.Close()
                cmdBus.Dispose()
                cn.Close()
                Exit Sub
            End If
            cmdBus.Dispose()
            drProjekte.Close()
        Catch ex1 As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " + ex1.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cn.Close()
            Exit Sub
        End Try

        'Kriterien überprüfen für Auswertung Überschriftzeile
        If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
            ' The range counts as restricted when the "from" combo is not on its first entry or
            ' the "to" combo is not on its last entry.
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", Projektauswahl eingeschränkt"
            Else
                strKriterien = strKriterien + "Auswahl: Projektauswahl eingeschränkt"
            End If
        End If
        'Vergleich Projektgrupenauswahl: Liste größer 0
        If LbProjektGruppen.Items.Count > 0 Then
            ' Each matching project's ID and its ProjekteGruppen string are read into two parallel
            ' arrays at the same index. Each row grows both arrays by one, so after n rows each
            ' has n+1 slots and the last slot holds defaults.
            Dim iGruppen() As Integer
            Dim sGruppen() As String
            ' The query is limited to the IDs found by the filter query above.
            strProVsl = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " + strPros + ")"
            cmdBus.CommandText = strProVsl
            cmdBus.Connection = cn
            cmdBus.CommandType = CommandType.Text
            Dim drProjVsl As SqlClient.SqlDataReader
            drProjVsl = cmdBus.ExecuteReader
            Dim iG As Integer
            ReDim Preserve iGruppen(0)
            ReDim Preserve sGruppen(0)
            While drProjVsl.Read()
                iGruppen(iG) = drProjVsl("ProjekteId")
                sGruppen(iG) = drProjVsl("ProjekteGruppen")
                iG = iG + 1
                ReDim Preserve iGruppen(iG)
                ReDim Preserve sGruppen(iG)
            End While
            cmdBus.Dispose()
            drProjVsl.Close()
            Dim strSelct As String
            ' ProjektGruppenZuString provides the selected groups, which GruppenText compares
            ' against each project's group string. Its result replaces the ID list for the main
            ' query.
            strSelct = ProjektGruppenZuString()
            If Not (iGruppen Is Nothing) And Not (sGruppen Is Nothing) And Not strSelct = Nothing Then
                strProjektgruppenText = GruppenText(iGruppen, sGruppen, strSelct, False)
                ' An empty result means no project has a selected group, so the handler ends here
                ' with the no-data message.
                If strProjektgruppenText Is "" Then
                    MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    cn.Close()
                    Exit Sub
                End If
            End If
        Else
            ' Without selected groups, every ID from the filter query goes into the main query.
            strProjektgruppenText = strPros
        End If
        ' The connection is closed and opened again before the main query runs on it.
        cn.Close()
        cn.ConnectionString = myConnectionString
        cn.Open()
        ' The '' AS columns are empty placeholders. They give the DataTable the columns
        ' ProjekteGruppenLang, DatumRapportLetzter, RapportOffen and DatumRapportLetzterStr, which
        ' the group and report variants fill in later. The inner joins drop projects without a
        ' matching address, currency or language, while the left joins keep projects without a
        ' responsible person or department.
        strSQL = "SELECT mAdressen.Suchschluessel, mAdressen.Anrede, mAdressen.Name, "
        strSQL = strSQL + "mAdressen.VorName, mAdressen.Zusatz1, mAdressen.Zusatz2, "
        strSQL = strSQL + "mAdressen.Tel1B, mAdressen.Tel1, mAdressen.Tel2B, mAdressen.Tel2, "
        strSQL = strSQL + "mAdressen.Tel3B, mAdressen.Tel3, mAdressen.Tel4B, mAdressen.Tel4, "
        strSQL = strSQL + "mAdressen.Geburtstag, mAdressen.Strasse, mAdressen.Hausnummer, "
        strSQL = strSQL + "mAdressen.PostFach, mAdressen.Land, mAdressen.PLZ, mAdressen.Ort, "
        strSQL = strSQL + "mAdressen.Briefanrede1, mAdressen.Briefanrede2, mAdressen.kurzadresse, "
        strSQL = strSQL + "mAdressen.Bemerkung1, mAdressen.Bemerkung2, "
        strSQL = strSQL + "mAdressen.EMail1, mAdressen.EMail2, mAdressen.EMail3, mAdressen.EMail4, "
        strSQL = strSQL + "mAdressen.Adressengruppen, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteGruppen, mProjekte.AnsatzNummer, mProjekte.AnsatzBetrag, "
        strSQL = strSQL + "mProjekte.Budget, mProjekte.BudgetStd, mProjekte.Limite, mProjekte.LimiteStd, "
        strSQL = strSQL + "mProjekte.MWSTberechnen, mProjekte.Gesperrt, mSprache.SpracheName, mWaehrung.Code, mMitarbeiter.Kurzzeichen, "
        strSQL = strSQL + "mAbteilung.AbteilungName, mAdressen.AdressenId, "
        strSQL = strSQL + " mProjekte.RabattRechnungen, mProjekte.RabattLeistungen, mProjekte.Auftragseingang, mProjekte.Auftragsende, '' as ProjekteGruppenLang, mProjekte.Auftragsende, mProjekte.ProjekteId, '' as DatumRapportLetzter, '' as RapportOffen, '' as DatumRapportLetzterStr "
        strSQL = strSQL + "FROM mProjekte "
        strSQL = strSQL + "INNER JOIN mAdressen mAdressen ON mProjekte.AdressenId = mAdressen.AdressenId "
        strSQL = strSQL + "INNER JOIN mWaehrung ON mProjekte.WaehrungId = mWaehrung.WaehrungId "
        strSQL = strSQL + "LEFT JOIN mMitarbeiter ON mProjekte.Zustaendig = mMitarbeiter.MitarbeiterId "
        strSQL = strSQL + "LEFT JOIN mAbteilung ON mProjekte.AbteilungId = mAbteilung.AbteilungId "
        strSQL = strSQL + "INNER JOIN mSprache ON mAdressen.SpracheId = mSprache.SpracheId "


        ' The firm and the ID list are written straight into the text here, not passed as
        ' parameters.
        strSQL = strSQL & "WHERE mProjekte.FirmaId = " & gFirma
        strSQL = strSQL + " and mProjekte.ProjekteId in (" + strProjektgruppenText + ") "

        'Abteilung
        If lngAbtId <> 0 Then
            ' The department is applied again here on the joined data, and it is also added to the
            ' header criteria.
            strSQL = strSQL & " and mProjekte.AbteilungId = " & lngAbtId
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", Abteilung = " + CmbAbteilung.Text.Trim()
            Else
                strKriterien = strKriterien + "Auswahl: Abteilung = " + CmbAbteilung.Text.Trim()
            End If
        End If
        'Zuständig
        If lngMitId <> 0 Then
            ' The responsible person is filtered only in this main query, not in the earlier ID
            ' query.
            strSQL = strSQL & " and mProjekte.Zustaendig = " & lngMitId
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", Zuständig = " + CmbMitarbeiter.Text.Trim()
            Else
                strKriterien = strKriterien + "Auswahl: Zuständig = " + CmbMitarbeiter.Text.Trim()
            End If
        End If

        ' If both Gesperrt boxes are checked, "= 0" and "= 1" exclude each other, so the result is
        ' empty and the no-data check below ends the handler.
        If CbGesperrt.Checked = True Then
            strSQL = strSQL + " and mProjekte.Gesperrt = 0"
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", ohne gesperrte " + gProjektBezeichnungMZ
            Else
                strKriterien = strKriterien + "Auswahl: ohne gesperrte " + gProjektBezeichnungMZ
            End If
        End If
        If CbNurGesperrt.Checked = True Then
            strSQL = strSQL + " and mProjekte.Gesperrt = 1"
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", nur gesperrte " + gProjektBezeichnungMZ
            Else
                strKriterien = strKriterien + "Auswahl: nur gesperrte " + gProjektBezeichnungMZ
            End If
        End If

        ' When sorting by number, ProjekteCode is added as a second key so that projects with
        ' equal numbers keep a stable order.
        strSQL = strSQL + " Order By " + strFeld
        If strFeld = "ProjekteNummer" Then
            strSQL = strSQL + " ,ProjekteCode"
        End If

        Dim cmdPro As New SqlClient.SqlCommand
        cmdPro.CommandText = strSQL
        cmdPro.Connection = cn
        cmdPro.CommandType = CommandType.Text
        Try
            Auswertung.SelectCommand = cmdPro
            ' The table is named "Auswertung", but the code below always reaches it as Tables(0).
            Auswertung.Fill(DsAuswertung, "Auswertung")
        Catch ex12 As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte :" + ex12.Message)
            cn.Close()
            Exit Sub
        End Try
        Auswertung.Dispose()
        cmdPro.Dispose()
        cn.Close()
        ' The connection is already closed at this point, so the empty case only needs a message.
        If DsAuswertung.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        ' For the project-group variant, each row gets its readable group text from
        ' LesenProjekteGruppen in "KurzUndLang" form, based on the row's ProjekteGruppen value.
        If RbProGru.Checked = True Then
            Dim strGru As String
            For Each drAus As DataRow In DsAuswertung.Tables(0).Rows
                strGru = CStr(drAus.Item("ProjekteGruppen"))
                drAus.Item("ProjekteGruppenLang") = LesenProjekteGruppen(strGru, "KurzUndLang")
            Next
        ElseIf RbUeberRap.Checked = True Then
            Dim strRapport As String
            Dim strOffen As String
            Dim strDatumStr As String
            strRapport = ""
            strOffen = ""
            For Each drAus As DataRow In DsAuswertung.Tables(0).Rows
                Dim iPro As Integer
                iPro = drAus.Item("ProjekteId")
                ' LetzterRapportEintrag is called twice per project, once with False and once with
                ' True, and both results are read as dates. If the first result is a date after
                ' 01.01.0001, the second becomes "offen" when it is also such a date, "" when it
                ' equals 01.01.0001, and "fakturiert" when it is not a date at all. In every other
                ' case both fields stay empty.
                strRapport = LetzterRapportEintrag(iPro, False)
                strOffen = LetzterRapportEintrag(iPro, True)
                If IsDate(strRapport) = True Then
                    If CDate(strRapport) > CDate("01.01.0001") Then
                        If IsDate(strOffen) = True Then
                            If CDate(strOffen) > CDate("01.01.0001") Then
                                strOffen = "offen"
                            Else
                                strOffen = ""
                            End If
                        Else
                            strOffen = "fakturiert"
                        End If
                    Else
                        strRapport = ""
                        strOffen = ""
                    End If
                Else
                    strRapport = ""
                    strOffen = ""
                End If

                drAus.Item("DatumRapportLetzter") = strRapport
                drAus.Item("RapportOffen") = strOffen
                ' The date is stored as yyyymmdd with zero-padded month and day, so sorting these
                ' strings matches the chronological order. For example, 05.03.2023 gives
                ' "20230305". Rows without a date get "" and sort first.
                If IsDate(strRapport) = True Then
                    strDatumStr = CInt(Year(CDate(strRapport)))
                    If Month(CDate(strRapport)) < 10 Then
                        strDatumStr = strDatumStr & "0" & CInt(Month(CDate(strRapport)))
                    Else
                        strDatumStr = strDatumStr & CInt(Month(CDate(strRapport)))
                    End If
                    If Microsoft.VisualBasic.Day(CDate(strRapport)) < 10 Then
                        strDatumStr = strDatumStr & "0" & CInt(Microsoft.VisualBasic.Day(CDate(strRapport)))
                    Else
                        strDatumStr = strDatumStr & CInt(Microsoft.VisualBasic.Day(CDate(strRapport)))
                    End If
                    drAus.Item("DatumRapportLetzterStr") = strDatumStr
                Else
                    drAus.Item("DatumRapportLetzterStr") = ""
                End If
            Next
            'Einlesen nach Datum Letzer Ratport: Tabelle mit Daten auffüllen nach gewählter Sortigreihenfolge
            Dim dataUeber As New DataTable
            ' The rows are sorted through the table's DefaultView and copied with ToTable. The
            ' original table is then cleared and refilled by Merge, so the DataSet object handed
            ' to the report keeps its table but now holds the rows in the sorted order.
            Dim dataViewUeb As New DataView
            dataUeber = DsAuswertung.Tables(0)
            dataViewUeb = dataUeber.DefaultView
            ' With RbSortDatum, the last report date is the first key, followed by the project
            ' sort field. The other identifier (code or number) comes last as the tie-breaker in
            ' both branches.
            If RbSortDatum.Checked = True Then
                If strFeld = "ProjekteNummer" Then
                    dataViewUeb.Sort = "DatumRapportLetzterStr" + ", " + strFeld + ", ProjekteCode "
                Else
                    dataViewUeb.Sort = "DatumRapportLetzterStr" + ", " + strFeld + ", ProjekteNummer "
                End If
            Else
                If strFeld = "ProjekteNummer" Then
                    dataViewUeb.Sort = strFeld + ", ProjekteCode "
                Else
                    dataViewUeb.Sort = strFeld + ", ProjekteNummer "
                End If
            End If
            dataUeber = dataViewUeb.ToTable
            DsAuswertung.Tables(0).Clear()
            DsAuswertung.Tables(0).Merge(dataUeber)
        End If

        ' The display text of the selected project groups is added to the header criteria only
        ' when it is not blank.
        strProGru = ProjektGruppenAnzeige()
        If strProGru.Trim().Length > 0 Then
            If strKriterien.Length > 0 Then
                strKriterien = strKriterien + ", " + strProGru
            Else
                strKriterien = strKriterien + "Auswahl: " + strProGru
            End If
        End If

        Dim strListe As String
        strListe = ""
        ' The two arrays form 14 name/value pairs that share the same index (0 to 13). The list
        ' file reads each value by the field name at that index.
        Dim strFelder(13) As String
        Dim strInhalte(13) As String
        strFelder(0) = "strZeile1"
        strInhalte(0) = gFirmaName

        strFelder(1) = "strZeile2"
        strInhalte(1) = "Stammdaten - " & gProjektBezeichnungMZ
        ' The checked report variant chooses the .lst file and appends its radio-button caption to
        ' the second header line. If no variant is checked, both stay empty.
        If RbUeber.Checked = True Then
            strListe = GetAuswertung("Projekte1.lst", False)
            strInhalte(1) += " - " + RbUeber.Text
        ElseIf RbDetail.Checked = True Then
            strListe = GetAuswertung("Projekte2.lst", False)
            strInhalte(1) += " - " + RbDetail.Text
        ElseIf RbProGru.Checked = True Then
            strListe = GetAuswertung("Projekte3.lst", False)
            strInhalte(1) += " - " + RbProGru.Text
        ElseIf RbUeberAZ.Checked = True Then
            strListe = GetAuswertung("Projekte4.lst", False)
            strInhalte(1) += " - " + RbUeberAZ.Text
        ElseIf RbUeberRap.Checked = True Then
            strListe = GetAuswertung("Projekte5.lst", False)
            strInhalte(1) += " - " + RbUeberRap.Text
        Else
            strListe = ""
            strInhalte(1) = ""
        End If
        strFelder(2) = "Kriterien"
        strInhalte(2) = strKriterien
        strFelder(3) = "Anzahl"
        ' The row count is stored through implicit conversion to a string.
        strInhalte(3) = DsAuswertung.Tables(0).Rows.Count
        strFelder(4) = "ProGruppen"
        strInhalte(4) = ""
        strFelder(5) = "ProEZ"
        strInhalte(5) = gProjektBezeichnungEZ
        strFelder(6) = "ProEW"
        strInhalte(6) = gProjektBezeichnungEW
        strFelder(7) = "ProMZ"
        strInhalte(7) = gProjektBezeichnungMZ
        strFelder(8) = "SortProjekte"
        If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            strInhalte(8) = "ProjektNummer"
        Else
            strInhalte(8) = "Projekt"
        End If
        strFelder(9) = "Projektgruppen"
        If strGruppen <> "leer" Then
            strInhalte(9) = strGruppen
        Else
            strInhalte(9) = ""
        End If
        strFelder(10) = "Projekt"
        strInhalte(10) = gProjektBezeichnungEZ
        strFelder(11) = "ProjektNummer"
        strInhalte(11) = gProjektBezeichnungEW + "-Nr."
        strFelder(12) = "mitProjektNummer"
        ' The Boolean flag turns into the string "True" or "False" for the list file.
        strInhalte(12) = gProjektNrAktiv
        strFelder(13) = "ProjektGruppenText"
        strInhalte(13) = ProjektGruppenAnzeige()


        ' In design mode, AuswertungLLGo receives the data directly and no viewer form is created.
        If blnAusw = True Then
            AuswertungLLGo(strListe, DsAuswertung, strFelder, strInhalte, blnAusw, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            ' The current window state is kept in a global before the viewer opens as an MDI child
            ' of the same parent.
            gWindowsStateParent = Me.WindowState
            Dim frmLL As New FrmViewControlLL(strListe, DsAuswertung, strFelder, strInhalte, blnAusw, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' With direct output or an export format chosen, the viewer is closed without being
            ' shown. Otherwise it is shown, and the MDI parent is asked to arrange its windows for
            ' this list.
            If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                frmLL.Close()
            Else
                frmLL.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strListe)
                Catch myEX2 As AccessViolationException
                    MsgBox(myEX2.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If
        End If
    End Sub
End Class
