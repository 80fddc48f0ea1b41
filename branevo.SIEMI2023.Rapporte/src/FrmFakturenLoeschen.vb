' Lets the user choose a range of Faktura numbers of the current firm, optionally narrowed to one
' project, and permanently deletes the reports in mRapporte that belong to those numbers, together
' with their attachments, and on request the mRechnung rows and the document files as well. On
' load the project combos are filled and PopulateFakNr fills both number combos with the same
' descending list, after which the Von/Bis helpers look up project code and date for the numbers
' shown. The code and number combos of a project are kept in step by SetProjekteCodeItem and
' SetProjekteNummerItem, and every project change reloads the number lists. BtnOK_Click turns the
' chosen range into a comma list, asks for confirmation, deletes files, attachments, reports and
' invoices in that order on one connection, and finally reloads the lists. Most selection handlers
' act only while their combo has focus, so values set by code do not start further lookups.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Public Class FrmFakturenLoeschen

    ''' <summary>
    ''' Sets colours and the document path, shows or hides the project number field, then fills the
    ''' lists; Color.FromArgb reads each four-value colour array as alpha, red, green and blue.
    ''' </summary>
    Private Sub FrmFakturenLoeschen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ein bisschen Farbe...
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        gstrHauptPfad = LesenPfadDokumente()

        ' gemäss Einstellung des Projektnummernzugriffs weitere Elemente sichtbar machen...
        If gProjektNrAktiv Then
            ' When project numbers are active, the number combo comes first in tab order and its
            ' label gets the highlight colour; otherwise the combo is hidden and moved to TabIndex
            ' 101, and the highlight goes to the code label instead.
            CmbProjekteNummer.TabIndex = 1
            LblProNummer.Visible = True
            CmbProjekteNummer.Visible = True
            LblProNummer.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbProjekteNummer.TabIndex = 101
            LblProNummer.Visible = False
            CmbProjekteNummer.Visible = False
            LblProCode.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        ' Projects must be loaded first: PopulateProjekte leaves the code combo without a
        ' selection, so the following PopulateFakNr sees an empty project code and lists the
        ' numbers of all projects of the firm.
        PopulateProjekte()
        PopulateFakNr()
    End Sub

    Private Sub PopulateProjekte()
        Dim strSelect As String

        Try
            strSelect = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSelect += " FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = strSelect
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            DsProjekte1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()

            ' The connection was closed just before, and DataAdapter.Fill opens a closed
            ' connection itself and closes it again afterwards.
            SqlDataAdapter1.Fill(DsProjekte1)
            CmbProjekteCode.DataSource = DsProjekte1
            CmbProjekteNummer.DataSource = DsProjekte1

            ' No project is preselected, which keeps the number list unfiltered until the user
            ' picks a project.
            CmbProjekteCode.SelectedIndex = -1
            CmbProjekteNummer.SelectedIndex = -1
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both number combos. A first query resolves the typed project code to a ProjekteId;
    ''' a second lists the numbers, filtered by that id only when a code is entered. Both combos get
    ''' the same list in descending order plus an empty entry, the first entry is selected, and the
    ''' project and date labels are refreshed through the Von/Bis helpers, while the connection
    ''' opened here stays open until the end.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim sqlConnect As New SqlClient.SqlConnection
        Dim sqlCommand1 As New SqlClient.SqlCommand
        Dim sqlCommand2 As New SqlClient.SqlCommand
        Dim strSelectanweisung As String
        Dim pProjekteId As Integer
        Dim myReader As SqlClient.SqlDataReader

        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""

        ' DISTINCT covers all three selected columns, so a number that occurs in several projects
        ' comes back once per project.
        strSelectanweisung = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSelectanweisung += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSelectanweisung += " mProjekte.FirmaId=@FirmaId "
        If CmbProjekteCode.Text.Trim.Length > 0 Then
            strSelectanweisung += " AND mProjekte.ProjekteCode = @ProjekteCode "
        End If
        strSelectanweisung += " order by FakturenNummer DESC "

        sqlConnect.ConnectionString = myConnectionString
        sqlConnect.Open()

        Try
            sqlCommand1.Connection = sqlConnect
            sqlCommand1.CommandText = strSelectanweisung

            sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If CmbProjekteCode.Text.Trim.Length > 0 Then
                sqlCommand1.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbProjekteCode.Text
            End If
            ' Rows arrive with the highest number first, and the loop keeps the ProjekteId of the
            ' first row whose id is not NULL. Without a project code this is the project of the
            ' firm's highest number. If the query fails or returns no row, pProjekteId stays 0.
            myReader = sqlCommand1.ExecuteReader()

            While myReader.Read()
                If Not myReader.IsDBNull(2) Then
                    pProjekteId = myReader.GetInt32(2)
                    Exit While
                End If
            End While
            myReader.Close()

        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        strSelectanweisung = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSelectanweisung += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSelectanweisung += " mProjekte.FirmaId=@FirmaId2 "
        If CmbProjekteCode.Text.Trim.Length > 0 Then
            strSelectanweisung += " AND mProjekte.ProjekteId = @ProjekteId "
        End If
        strSelectanweisung += " order by mRechnung.FakturenNummer DESC "

        Try
            sqlCommand2.Connection = sqlConnect
            sqlCommand2.CommandText = strSelectanweisung

            sqlCommand2.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            If CmbProjekteCode.Text.Trim.Length > 0 Then
                ' When a code was entered but could not be resolved, pProjekteId is still 0 here,
                ' so the filter is on ProjekteId 0.
                sqlCommand2.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = pProjekteId
            End If
            myReader = sqlCommand2.ExecuteReader()

            ' Each non-NULL number is added as text to both combos, so they hold identical items
            ' in identical order; BtnOK_Click relies on this and scans only the Bis list.
            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    CmbVonFakNr.Items.Add(CStr(myReader.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(myReader.GetInt32(0)))
                End If
            End While
            myReader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        ' The trailing empty entry lets the user choose no number. Example: numbers 105, 104 and
        ' 101 give the items "105", "104", "101", "" in both combos.
        CmbVonFakNr.Items.Add("")
        CmbBisFakNr.Items.Add("")

        ' After the empty entry the count is at least one, so both combos start on the first item:
        ' 105 in the example, or the empty entry when no number matched, in which case the helpers
        ' below only clear their fields.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
            CmbBisFakNr.SelectedIndex = 0
        End If

        ' Shows the project of the resolved id in both labels; VonProjektAnzeigen below then sets
        ' LblVonProjekt again from the selected number.
        If pProjekteId > 0 Then
            LblVonProjekt.Text = ProjekteCodeLesenVonId(pProjekteId)
            LblBisProjekt.Text = LblVonProjekt.Text
        End If

        ' The project lookups must run before the date lookups, because the date helpers decide
        ' "not found" from the project labels these calls fill.
        VonProjektAnzeigen()
        BisProjektAnzeigen()

        VonFakturenDatumAnzeigen()
        BisFakturenDatumAnzeigen()

        sqlConnect.Close()
    End Sub

    ''' <summary>
    ''' Entsprechenden Projekte-Code bei der Projekte-Nummer anzeigen.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmbVonFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbVonFakNr.SelectionChanged
        ' The Focused check limits the lookups to the user's own selection; SelectedIndex changes
        ' made by PopulateFakNr or the Leave handlers do not run them again. A new Von number is
        ' copied into Bis, so the default range is the single chosen invoice.
        If CmbVonFakNr.Focused Then
            VonProjektAnzeigen()
            VonFakturenDatumAnzeigen()
            CmbBisFakNr.Text = CmbVonFakNr.Text
            BisProjektAnzeigen()
            BisFakturenDatumAnzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Entsprechenden Projekte-Code bei der Projekte-Nummer anzeigen (bis).
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmbBisFakNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBisFakNr.SelectionChanged
        ' Same focus rule as the Von handler, but a Bis change leaves Von untouched.
        If CmbBisFakNr.Focused Then
            BisProjektAnzeigen()
            BisFakturenDatumAnzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Entsprechenden Projekte-Code anzeigen (Von).
    ''' </summary>
    Private Sub VonProjektAnzeigen()
        ' Looks up the project code of the Von number within firm gFirma; CInt requires the combo
        ' text to be numeric. The first row with a non-NULL code goes into LblVonProjekt. If the
        ' label is still empty afterwards, the number counts as not found: the user is told, and
        ' both Von and Bis are cleared. With empty text, only Von and its label are cleared.
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            Dim sqlConnect As New SqlClient.SqlConnection
            Dim sqlCommand1 As New SqlClient.SqlCommand
            Dim sqlCommand2 As New SqlClient.SqlCommand
            Dim strSelectanweisung As String
            Dim myReader As SqlClient.SqlDataReader
            Dim pFakNr As Integer = CInt(CmbVonFakNr.Text.Trim)

            ' Cleared first, so that a lookup with no matching row, or a failing query, leaves the
            ' label empty and triggers the message below.
            LblVonProjekt.Text = ""

            strSelectanweisung = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
            strSelectanweisung += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
            strSelectanweisung += " mProjekte.FirmaId=@FirmaId "
            strSelectanweisung += " AND mRechnung.FakturenNummer = @FakturenNummer "

            sqlConnect.ConnectionString = myConnectionString
            sqlConnect.Open()

            Try
                sqlCommand1.Connection = sqlConnect
                sqlCommand1.CommandText = strSelectanweisung
                sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = pFakNr
                myReader = sqlCommand1.ExecuteReader()

                While myReader.Read()
                    If Not myReader.IsDBNull(2) Then
                        LblVonProjekt.Text = myReader.GetString(2)
                        Exit While
                    End If
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

            sqlConnect.Close()

            If LblVonProjekt.Text.Trim.Length = 0 Then
                MsgBox("Keine Faktura-Nr. " + CmbVonFakNr.Text + " gefunden!", MsgBoxStyle.Information)
                CmbVonFakNr.Text = ""
                CmbBisFakNr.Text = ""
            End If
        Else
            CmbVonFakNr.Text = ""
            LblVonProjekt.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Entsprechenden Projekte-Code anzeigen (Bis).
    ''' </summary>
    Private Sub BisProjektAnzeigen()
        ' Same lookup as VonProjektAnzeigen, but for the Bis number: a miss clears only Bis, and
        ' empty text resets its selection to -1 instead of clearing the text.
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            Dim sqlConnect As New SqlClient.SqlConnection
            Dim sqlCommand1 As New SqlClient.SqlCommand
            Dim sqlCommand2 As New SqlClient.SqlCommand
            Dim strSelectanweisung As String
            Dim myReader As SqlClient.SqlDataReader
            Dim pFakNr As Integer = CInt(CmbBisFakNr.Text.Trim)

            LblBisProjekt.Text = ""

            strSelectanweisung = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
            strSelectanweisung += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
            strSelectanweisung += " mProjekte.FirmaId=@FirmaId "
            strSelectanweisung += " AND mRechnung.FakturenNummer = @FakturenNummer "

            sqlConnect.ConnectionString = myConnectionString
            sqlConnect.Open()

            Try
                sqlCommand1.Connection = sqlConnect
                sqlCommand1.CommandText = strSelectanweisung
                sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = pFakNr
                myReader = sqlCommand1.ExecuteReader()

                While myReader.Read()
                    If Not myReader.IsDBNull(2) Then
                        LblBisProjekt.Text = myReader.GetString(2)
                        Exit While
                    End If
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

            sqlConnect.Close()

            If LblBisProjekt.Text.Trim.Length = 0 Then
                MsgBox("Keine Faktura-Nr. " + CmbBisFakNr.Text + " gefunden!", MsgBoxStyle.Information)
                CmbBisFakNr.Text = ""
            End If
        Else
            CmbBisFakNr.SelectedIndex = -1
            LblBisProjekt.Text = ""
        End If
    End Sub

    Private Sub CmbProjekteCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbProjekteCode.SelectionChanged
        ' A user selection moves the number combo to the same project and reloads the number
        ' lists; setting the number combo's item from here raises its own handler, which the
        ' Focused check there then skips.
        If CmbProjekteCode.Focused Then
            SetProjekteNummerItem()
            PopulateFakNr()
        End If
    End Sub

    Private Sub CmbProjekteNummer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbProjekteNummer.SelectionChanged
        ' Mirror of the code combo handler: syncs the code combo from the chosen number and
        ' reloads the number lists.
        If CmbProjekteNummer.Focused Then
            SetProjekteCodeItem()
            PopulateFakNr()
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the range, collects the numbers inside it from the Bis combo, asks the user to
    ''' confirm and deletes. CInt throws InvalidCastException on empty or non-numeric text, so
    ''' either bound then counts as 0, which means "not chosen".
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim Mitteilung As String
        Dim FaktNrListe As String
        Dim VonFaktNr As Integer
        Dim BisFaktNr As Integer
        Dim Anzahl As Integer
        Dim FehlerL As Boolean = False
        Dim FehlerF As Boolean = False

        Try
            VonFaktNr = CInt(CmbVonFakNr.Text)
        Catch ex As System.InvalidCastException
            VonFaktNr = 0
        End Try
        Try
            BisFaktNr = CInt(CmbBisFakNr.Text)
        Catch ex As System.InvalidCastException
            BisFaktNr = 0
        End Try

        If VonFaktNr = 0 Then
            MsgBox("Bitte von Faktura wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If
        If BisFaktNr = 0 Then
            MsgBox("Bitte bis Faktura wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        Anzahl = 0
        FaktNrListe = ""

        ' Only items that are numeric and lie in the inclusive range are taken, in the combo's
        ' descending order. Example: items "105", "104", "101", "" with Von 101 and Bis 104 give
        ' "104,101," and Anzahl 2; the empty entry fails IsNumeric. With Von greater than Bis
        ' nothing matches and Anzahl stays 0. A number listed twice in the combo is added and
        ' counted twice.
        For intI As Integer = 0 To CmbBisFakNr.Items.Count - 1
            If IsNumeric(CmbBisFakNr.Items(intI).DataValue) Then
                If CType(CmbBisFakNr.Items(intI).DataValue, Integer) >= VonFaktNr _
                     And CType(CmbBisFakNr.Items(intI).DataValue, Integer) <= BisFaktNr Then
                    'Reihenfolge: von unten bis oben
                    'alle auflisten
                    FaktNrListe += CType(CmbBisFakNr.Items(intI).DataValue, String) & ","
                    Anzahl += 1
                End If
            End If
        Next

        If Anzahl = 0 Then
            MsgBox("Keine Faktura im gewählten Bereich!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        ' Drops the trailing comma; the list cannot be empty here because Anzahl is at least 1.
        ' Example: "104,101," becomes "104,101".
        FaktNrListe = Strings.Left(FaktNrListe, FaktNrListe.Length - 1)

        ' CbFakturen decides whether the invoices themselves are deleted too, which changes the
        ' wording. The single-number text is used when both bounds are equal, and the project code
        ' is named when the list was filtered by a project.
        If CbFakturen.Checked Then
            If VonFaktNr = BisFaktNr Then
                Mitteilung = "Wollen Sie die Faktura-Nr. " & VonFaktNr & " mit allen Rapporten definitiv löschen?"
            Else
                If CmbProjekteCode.Text.Trim.Length > 0 Then
                    Mitteilung = "Wollen Sie die Faktura-Nr. " & VonFaktNr & " bis " & BisFaktNr & " vom " + gProjektBezeichnungEZ + " " & CmbProjekteCode.Text & _
                                " mit allen Rapporten definitiv löschen? (" & Anzahl.ToString & " Fakturen)"
                Else
                    Mitteilung = "Wollen Sie die Faktura-Nr. " & VonFaktNr & " bis " & BisFaktNr & _
                                " mit allen Rapporten definitiv löschen? (" & Anzahl.ToString & " Fakturen)"
                End If
            End If
        Else
            If VonFaktNr = BisFaktNr Then
                Mitteilung = "Wollen Sie alle Rapporte der Faktura-Nr. " & VonFaktNr & " definitiv löschen?"
            Else
                If CmbProjekteCode.Text.Trim.Length > 0 Then
                    Mitteilung = "Wollen Sie alle Rapporte der Faktura-Nr. " & VonFaktNr & " bis " & BisFaktNr & " vom " + gProjektBezeichnungEZ + " " & CmbProjekteCode.Text & _
                                " definitiv löschen? (" & Anzahl.ToString & " Fakturen)"
                Else
                    Mitteilung = "Wollen Sie alle Rapporte der Faktura-Nr. " & VonFaktNr & " bis " & BisFaktNr & _
                                " definitiv löschen? (" & Anzahl.ToString & " Fakturen)"
                End If
            End If
        End If

        Mitteilung = Mitteilung & vbLf & "Achtung: Die Daten für die Auswertungen (Arbeitszeitkontrolle, Arbeitsstatistiken usw.) werden ebenfalls gelöscht!"

        If MsgBox(Mitteilung, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The array feeds the per-number file deletion and the choice between singular and
            ' plural success text, while the comma list itself goes into the SQL statements below.
            Dim FaktNrArray() As String = Split(FaktNrListe, ",", , CompareMethod.Binary)
            Dim I As Integer

            ' Files are removed before any database row is touched and whatever the outcome of the
            ' database part. Only FieldAccessException is caught here, and it stops the loop for
            ' the remaining numbers.
            If CbDoku.Checked Then
                'Dokumente\Rapporte\*.pdf-Dateien löschen
                Try
                    For I = 0 To FaktNrArray.Length - 1
                        FakturaDateienLoeschen(CInt(FaktNrArray(I)))    'FaktNr hier als Integer
                    Next
                Catch ex As FieldAccessException
                    MsgBox("Fehler beim Löschen der Rechnungsdokumente: " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If

            ' Datenbankfelder Rapporte, Fakturen und Belege löschen...
            Dim sqlConnect As New SqlClient.SqlConnection
            Dim sqlCommand As New SqlClient.SqlCommand
            Dim strSQL As String
            Dim myReader As SqlClient.SqlDataReader
            Dim AnhangIdListe As String = ""

            sqlConnect.ConnectionString = myConnectionString
            ' Opened outside the Try; the Finally below closes it whichever statement fails.
            sqlConnect.Open()

            Try

                ' The attachment ids must be read while the reports still exist, since they are
                ' found through mRapporte; deleting the reports first would leave this subquery
                ' empty. Only reports with FakturenArt 1 or 2 count, and the numbers are written
                ' into the statement as the comma list built above.
                strSQL = "Select AnhangDatenId,RapporteId from mAnhang where RapporteId In (Select RapporteId From mRapporte Where FakturenNummer In (" & FaktNrListe & ") And FakturenArt In ('1', '2'))"
                sqlCommand.Connection = sqlConnect
                sqlCommand.CommandText = strSQL
                myReader = sqlCommand.ExecuteReader()

                AnhangIdListe = ""
                While myReader.Read()
                    If Not myReader.IsDBNull(0) Then
                        AnhangIdListe += CStr(myReader.GetValue(0)) & ","
                    End If
                End While
                myReader.Close()

                ' Same trailing-comma trim as for the number list. With gBelegeFileStream set,
                ' mAnhang and mAnhangDaten rows with those ids are removed in one batch of two
                ' statements; otherwise the ids are used as BelegeId in mBelege.
                If AnhangIdListe.Length > 0 Then
                    AnhangIdListe = Strings.Left(AnhangIdListe, AnhangIdListe.Length - 1)
                    If gBelegeFileStream Then
                        strSQL = "DELETE FROM mAnhang Where AnhangDatenId in (" & AnhangIdListe & ")"
                        strSQL += "DELETE FROM mAnhangDaten Where AnhangDatenId in (" & AnhangIdListe & ")"
                    Else
                        strSQL = "DELETE FROM mBelege Where BelegeId in (" & AnhangIdListe & ")"
                    End If
                    Try
                        sqlCommand.Connection = sqlConnect
                        sqlCommand.CommandText = strSQL
                        sqlCommand.ExecuteNonQuery()
                        sqlCommand.Dispose()
                    Catch ex As DataException
                        MsgBox("Fehler beim Löschen der Anhänge der Leistungen: " & ex.Message)
                    End Try
                End If
                ' Removes the reports of the chosen numbers, again only those with FakturenArt 1
                ' and 2. This step runs in every case, while the invoice step below runs only when
                ' CbFakturen is checked.
                strSQL = "Delete From mRapporte Where FakturenNummer In (" & FaktNrListe & ") And FakturenArt In ('1', '2')"
                sqlCommand.Connection = sqlConnect
                sqlCommand.CommandText = strSQL
                sqlCommand.ExecuteNonQuery()
                sqlCommand.Dispose()

                If CbFakturen.Checked Then
                    Try
                        ' Second attachment pass, for attachments tied to the numbers directly
                        ' through mAnhang.FakturenNummer rather than through reports.
                        strSQL = "Select AnhangDatenId,FakturenNummer from mAnhang where FakturenNummer In (" & FaktNrListe & ")"
                        sqlCommand.Connection = sqlConnect
                        sqlCommand.CommandText = strSQL
                        myReader = sqlCommand.ExecuteReader()
                        AnhangIdListe = ""
                        While myReader.Read()
                            If Not myReader.IsDBNull(0) Then
                                AnhangIdListe += CStr(myReader.GetValue(0)) & ","
                            End If
                        End While
                        myReader.Close()

                        If AnhangIdListe.Length > 0 Then
                            AnhangIdListe = Strings.Left(AnhangIdListe, AnhangIdListe.Length - 1)
                            If gBelegeFileStream Then
                                strSQL = "DELETE FROM mAnhang Where AnhangDatenId in (" & AnhangIdListe & ")"
                                strSQL += "DELETE FROM mAnhangDaten Where AnhangDatenId in (" & AnhangIdListe & ")"
                            Else
                                strSQL = "DELETE FROM mBelege Where BelegeId in (" & AnhangIdListe & ")"
                            End If
                            Try
                                sqlCommand.Connection = sqlConnect
                                sqlCommand.CommandText = strSQL
                                sqlCommand.ExecuteNonQuery()
                                sqlCommand.Dispose()
                            Catch ex As SqlException
                                MsgBox("Fehler beim Löschen der Anhänge der Fakturen: " & ex.Message)
                                FehlerF = True
                            End Try
                        End If
                        ' mRechnung rows are kept when deleting their attachments failed. This
                        ' delete has no FakturenArt filter, so every mRechnung row with one of the
                        ' numbers is removed.
                        If Not FehlerF Then
                            strSQL = "Delete From mRechnung Where FakturenNummer in (" & FaktNrListe & ")"
                            sqlCommand.Connection = sqlConnect
                            sqlCommand.CommandText = strSQL
                            sqlCommand.ExecuteNonQuery()
                            sqlCommand.Dispose()
                        End If
                    Catch ex As SqlException
                        ' An SqlException from reading the ids or deleting the invoices ends only
                        ' this inner part; by then the reports have already been deleted.
                        MsgBox("Fehler beim Löschen der Fakturen: " & ex.Message, MsgBoxStyle.Critical)

                        FehlerF = True
                    End Try
                End If

            Catch ex As SqlException
                ' Catches failures of the attachment and report steps; FehlerL then suppresses the
                ' success message.
                MsgBox("Fehler beim Löschen der Leistungen zu den Fakturen: " & ex.Message, MsgBoxStyle.Critical)

                FehlerL = True
            Finally
                ' Runs in every outcome, so the connection is closed and the number lists are
                ' reloaded, which drops numbers that no longer have mRechnung rows.
                sqlCommand.Dispose()
                sqlConnect.Close()
                PopulateFakNr()
            End Try

            ' Success is reported only when neither flag is set; more than one array entry selects
            ' the plural text.
            If Not FehlerL And Not FehlerF Then
                If FaktNrArray.Length > 1 Then
                    If CbFakturen.Checked Then
                        MsgBox("Fakturen und Leistungen wurden erfolgreich gelöscht!", MsgBoxStyle.Information, "SIEMI")
                    Else
                        MsgBox("Leistungen zu Fakturen wurden erfolgreich gelöscht!", MsgBoxStyle.Information, "SIEMI")
                    End If
                Else
                    If CbFakturen.Checked Then
                        MsgBox("Faktura und Leistungen wurden erfolgreich gelöscht!", MsgBoxStyle.Information, "SIEMI")
                    Else
                        MsgBox("Leistungen zu Faktura wurden erfolgreich gelöscht!", MsgBoxStyle.Information, "SIEMI")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entsprechendes Datum anzeigen (von).
    ''' </summary>
    Private Sub VonFakturenDatumAnzeigen()
        ' Shows the date of the Von number from mRechnung, taking the first row with FakturenArt 1
        ' or 2 and a non-NULL date, converted to text by CStr in the current culture. The query
        ' filters on number and FakturenArt only.
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            Dim sqlConnect As New SqlClient.SqlConnection
            Dim sqlCommand1 As New SqlClient.SqlCommand
            Dim sqlCommand2 As New SqlClient.SqlCommand
            Dim strSelectanweisung As String
            Dim myReader As SqlClient.SqlDataReader
            Dim pFakNr As Integer = CInt(CmbVonFakNr.Text.Trim)

            LblVonDatum.Text = ""

            strSelectanweisung = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenDatum "
            strSelectanweisung += " FROM mRechnung Where "
            strSelectanweisung += " mRechnung.FakturenNummer = @FakturenNummer "
            strSelectanweisung += " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"

            sqlConnect.ConnectionString = myConnectionString
            sqlConnect.Open()

            Try
                sqlCommand1.Connection = sqlConnect
                sqlCommand1.CommandText = strSelectanweisung
                sqlCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = pFakNr
                myReader = sqlCommand1.ExecuteReader()

                While myReader.Read()
                    If Not myReader.IsDBNull(1) Then
                        LblVonDatum.Text = CStr(myReader.GetDateTime(1))
                        Exit While
                    End If
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

            sqlConnect.Close()

            ' The miss check reads LblVonProjekt, so it reflects the project lookup that every
            ' caller runs just before. When that lookup has already cleared the Von text, this
            ' method takes the empty-text branch instead, and the message is not shown a second
            ' time.
            If LblVonProjekt.Text.Trim.Length = 0 Then
                MsgBox("Keine Faktura-Nr. " + CmbVonFakNr.Text + " gefunden!", MsgBoxStyle.Information)
                CmbVonFakNr.Text = ""
                CmbBisFakNr.Text = ""
            End If
        Else
            CmbVonFakNr.Text = ""
            LblVonDatum.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Entsprechendes Datum anzeigen (bis).
    ''' </summary>
    Private Sub BisFakturenDatumAnzeigen()
        ' Bis counterpart of VonFakturenDatumAnzeigen; its miss check likewise reads LblBisProjekt
        ' and clears only Bis.
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            Dim sqlConnect As New SqlClient.SqlConnection
            Dim sqlCommand1 As New SqlClient.SqlCommand
            Dim sqlCommand2 As New SqlClient.SqlCommand
            Dim strSelectanweisung As String
            Dim myReader As SqlClient.SqlDataReader
            Dim pFakNr As Integer = CInt(CmbBisFakNr.Text.Trim)

            LblBisDatum.Text = ""

            strSelectanweisung = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenDatum "
            strSelectanweisung += " FROM mRechnung Where "
            strSelectanweisung += " mRechnung.FakturenNummer = @FakturenNummer "
            strSelectanweisung += " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"

            sqlConnect.ConnectionString = myConnectionString
            sqlConnect.Open()

            Try
                sqlCommand1.Connection = sqlConnect
                sqlCommand1.CommandText = strSelectanweisung
                sqlCommand1.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = pFakNr
                myReader = sqlCommand1.ExecuteReader()

                While myReader.Read()
                    If Not myReader.IsDBNull(1) Then
                        LblBisDatum.Text = CStr(myReader.GetDateTime(1))
                        Exit While
                    End If
                End While
                myReader.Close()
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

            sqlConnect.Close()

            If LblBisProjekt.Text.Trim.Length = 0 Then
                MsgBox("Keine Faktura-Nr. " + CmbBisFakNr.Text + " gefunden!", MsgBoxStyle.Information)
                CmbBisFakNr.Text = ""
            End If
        Else
            CmbBisFakNr.Text = ""
            LblBisDatum.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' On leaving the code combo, text that matches no item is refused with a message and focus
    ''' returns without reloading the numbers. A matching entry is written back as its display text,
    ''' and the number combo is set to the same project before the number lists are reloaded.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(sender As Object, e As EventArgs) Handles CmbProjekteCode.Leave
        If CmbProjekteCode.Text Is "" Then
            CmbProjekteNummer.Text = ""
        Else
            If CmbProjekteCode.SelectedIndex < 0 Then
                MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteCode.Focus()
                Exit Sub
            Else
                CmbProjekteCode.Text = CmbProjekteCode.Items(CmbProjekteCode.SelectedIndex).DisplayText
                CmbProjekteCode.Refresh()
                SetProjekteNummerItem()
            End If
        End If
        PopulateFakNr()
    End Sub

    ''' <summary>
    ''' Mirror of CmbProjekteCode_Leave for the number combo, syncing the code combo instead.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(sender As Object, e As EventArgs) Handles CmbProjekteNummer.Leave
        If CmbProjekteNummer.Text Is "" Then
            CmbProjekteCode.Text = ""
        Else
            If CmbProjekteNummer.SelectedIndex < 0 Then
                MsgBox(gProjektBezeichnungEW & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteNummer.Focus()
                Exit Sub
            Else
                CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
                CmbProjekteNummer.Refresh()
                SetProjekteCodeItem()
            End If
        End If
        PopulateFakNr()
    End Sub

    ''' <summary>
    ''' Wenn ein Datensatz segeselektiert wird, ist er als ganzes markiert.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles CmbProjekteNummer.AfterEnterEditMode _
        , CmbProjekteCode.AfterEnterEditMode, CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        ' sender is typed Object, so SelectAll is resolved at run time on whichever combo raised
        ' the event.
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Text typed into Von that matches no item is replaced by the first item, the highest number,
    ''' and focus is sent back; a matching item is normalised to its display text. In both cases the
    ''' project and date labels are refreshed, in that order. Since PopulateFakNr always adds the
    ''' empty entry, the list is not empty once it has run.
    ''' </summary>
    Private Sub CmbVonFakNr_LostFocus(sender As Object, e As EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text Is "" Then
        Else
            If CmbVonFakNr.SelectedIndex < 0 Then
                MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonFakNr.Items.Count > 0 Then
                    CmbVonFakNr.SelectedIndex = 0
                    VonProjektAnzeigen()
                    VonFakturenDatumAnzeigen()
                    CmbVonFakNr.Focus()
                    Exit Sub
                End If
            Else
                CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
                CmbVonFakNr.Refresh()
                VonProjektAnzeigen()
                VonFakturenDatumAnzeigen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same handling for Bis, refreshing only the Bis labels.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(sender As Object, e As EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
        Else
            If CmbBisFakNr.SelectedIndex < 0 Then
                MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisFakNr.Items.Count > 0 Then
                    CmbBisFakNr.SelectedIndex = 0
                    BisProjektAnzeigen()
                    BisFakturenDatumAnzeigen()
                    CmbBisFakNr.Focus()
                    Exit Sub
                End If
            Else
                CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
                CmbBisFakNr.Refresh()
                BisProjektAnzeigen()
                BisFakturenDatumAnzeigen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects in the code combo the item whose DataValue equals that of the selected number item.
    ''' The scan relies on such an item being present, which holds because PopulateProjekte binds
    ''' both combos to the same DsProjekte1 rows. Nothing happens when no item is selected or its
    ''' value is not numeric.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        If Not IsNothing(CmbProjekteNummer.SelectedItem) AndAlso IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
            Dim pProjekteId As Integer = CType(CmbProjekteNummer.SelectedItem.DataValue, Integer)

            Dim Index As Integer = 0

            While CmbProjekteCode.Items(Index).DataValue <> pProjekteId
                Index += 1
            End While

            CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(Index)
        End If
    End Sub

    ''' <summary>
    ''' Same search in the other direction, from the code combo to the number combo.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        If Not IsNothing(CmbProjekteCode.SelectedItem) AndAlso IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
            Dim pProjekteId As Integer = CType(CmbProjekteCode.SelectedItem.DataValue, Integer)

            Dim Index As Integer = 0

            While CmbProjekteNummer.Items(Index).DataValue <> pProjekteId
                Index += 1
            End While

            CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(Index)
        End If
    End Sub

    Private Sub FrmFakturenLoeschen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' On closing, the form title is passed to MdiFensterDarstellen of the IFormAction found
        ' from the MDI parent; a NotImplementedException from that call is shown as a message.
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Recursively walks the Parent chain. A match at a lower level is replaced whenever that
    ''' control has a parent, so the result is the top of the chain if it implements IFormAction,
    ''' and Nothing otherwise. Example: an MDI parent form with no Parent returns itself if it
    ''' implements the interface.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction
        Dim MDIFenster As Common.IFormAction = Nothing
        If TypeOf ctrl Is Common.IFormAction Then
            MDIFenster = ctrl
        End If
        If Not ctrl.Parent Is Nothing Then MDIFenster = GetMIDParent(ctrl.Parent)
        Return MDIFenster
    End Function
End Class
