' Handlers for saving, cancelling, starting new records, deleting and closing on the address form.
' On most tab pages a pair of buttons changes role by caption: BtnNeuX either saves or starts a
' new entry, and BtnCloseX either closes the form or cancels. DatenSpeichern3 writes the remark
' for the current address to mAdressenBemerkung. DatenSpeichern5 writes a sub-address link to
' mAdressenUnterAdressen. Both reopen one SqlConnection object for each statement. The mode is
' shared through strModeA ("Neu" or "Edit") and through button captions, so a cancel path has to
' restore what the matching new path changed.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the TxtBemerkung remark for the address whose key is shown in LblSuchschluessel3. A
    ''' first query decides between updating an existing remark row and inserting one. The insert
    ''' branch then looks up the address id in a separate query.
    ''' </summary>
    Private Sub DatenSpeichern3()

        ' The subquery finds the address id by key and company, and the outer query returns it
        ' only if a remark row already exists. No rows therefore means there is no remark yet. The
        ' subquery must yield at most one row, or SQL Server raises an error at ExecuteReader.
        Dim strSQL2 As String = "Select AdressenId From mAdressenBemerkung Where AdressenId = (Select AdressenId From mAdressen Where Suchschluessel = @Suchschluessel And FirmaId = @FirmaId)"
        strSQL2 = strSQL2 & " And FirmaId = @FirmaId "
        ' The current time is held as a String in the current culture's format and is assigned as
        ' such to the SmallDateTime parameters.
        Dim datum As String = DateTime.Now
        Dim strUpdate As String
        Dim strSQL As String
        ' Stays "Neu" unless the lookup returns a non-null id, so an empty result leads to the
        ' insert branch.
        Dim strStatus As String = "Neu"
        Dim DataReader, DataReader2 As SqlDataReader
        Dim intAdressenId As Integer
        Dim intID As Integer

        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand2, mySqlCommand6 As New SqlCommand

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        mySqlCommand6.Connection = mySqlConnection
        mySqlCommand6.CommandText = strSQL2
        mySqlCommand6.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        mySqlCommand6.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = LblSuchschluessel3.Text.Trim.ToUpper

        DataReader = mySqlCommand6.ExecuteReader
        Try
            ' If several rows come back, the last one sets the status and the id. A DataException
            ' while reading is caught silently, and the values gathered so far are used.
            While DataReader.Read
                If DataReader.IsDBNull(0) Then
                    strStatus = "Neu"
                Else
                    strStatus = "Edit"
                    intAdressenId = DataReader.GetInt32(0)
                End If
            End While
        Catch DbEx As DataException
        End Try

        DataReader.Close()
        mySqlConnection.Close()

        ' The remark row is matched by AdressenId alone, and FirmaId is rewritten with the current
        ' company.
        If strStatus = "Edit" Then
            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            strUpdate = "UPDATE mAdressenBemerkung Set FirmaId = @FirmaId, "
            strUpdate = strUpdate & " Bemerkung = @Bemerkung, "
            strUpdate = strUpdate & " UpdatedBy = @UpdatedBy, "
            strUpdate = strUpdate & " UpdatedDate = @UpdatedDate "
            strUpdate = strUpdate & " Where AdressenId = @AdressenID "
            Try
                mySqlCommand2.Connection = mySqlConnection
                mySqlCommand2.CommandText = strUpdate
                mySqlCommand2.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                mySqlCommand2.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                mySqlCommand2.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 8000, "Bemerkung").Value = FncText(TxtBemerkung.Text.Trim)
                mySqlCommand2.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                mySqlCommand2.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datum
                ' Errors from the update are shown to the user and end here; execution then
                ' continues to close the connection.
                mySqlCommand2.ExecuteNonQuery()
            Catch DbEx As DataException
                MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
            Catch DbEx As SqlException
                MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
            mySqlConnection.Close()

        ElseIf strStatus = "Neu" Then
            ' This lookup filters by key and company, and the key passes through FncText2,
            ' unlike the first query. intID stays 0 when no address matches.
            strSQL = "Select AdressenId From mAdressen Where Suchschluessel = @Suchschluessel1 And FirmaId = @FirmaId"
            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()
            ' mySqlCommand6 still holds @FirmaId and @Suchschluessel from the first query; this
            ' statement references @FirmaId and @Suchschluessel1.
            mySqlCommand6.Connection = mySqlConnection
            mySqlCommand6.CommandText = strSQL
            mySqlCommand6.Parameters.Add("@Suchschluessel1", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(LblSuchschluessel3.Text.Trim.ToUpper)

            DataReader2 = mySqlCommand6.ExecuteReader
            Try
                ' If no address matches, intID stays 0 and the insert below is sent with
                ' AdressenId 0.
                While DataReader2.Read
                    If DataReader2.IsDBNull(0) Then
                        intID = 0
                    Else
                        intID = DataReader2.GetInt32(0)
                    End If
                End While
            Catch DbEx As DataException
            End Try
            DataReader2.Close()
            mySqlConnection.Close()

            'Daten der Tabelle mAdressenBemerkung
            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            ' Parameters are added before the command's connection and text are set. Because this
            ' branch never used mySqlCommand2 before, its collection holds only these five.
            strUpdate = "INSERT INTO mAdressenBemerkung (FirmaId, AdressenId, Bemerkung, UpdatedBy, UpdatedDate) "
            strUpdate = strUpdate & " VALUES (@FirmaID, @AdressenId, @Bemerkung, @UpdatedBy, @UpdatedDate)"
            mySqlCommand2.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
            mySqlCommand2.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenId").Value = intID
            mySqlCommand2.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 8000, "Bemerkung").Value = FncText(TxtBemerkung.Text.Trim)
            mySqlCommand2.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            mySqlCommand2.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datum
            Try
                mySqlCommand2.Connection = mySqlConnection
                mySqlCommand2.CommandText = strUpdate
                mySqlCommand2.ExecuteNonQuery()
            Catch DbEx As DataException
                MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
            Catch DbEx As SqlException
                MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
            mySqlConnection.Close()

        End If

        mySqlConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Runs DatenUeberpruefung5 and, if it passes, writes a sub-address link. In "Edit" mode it
    ''' updates row intUAdrId. In "Neu" mode it resolves the main address id from LblSuchschluessel5
    ''' and inserts a row that links it as HauptId to intAUId. The result reflects only the
    ''' validation: after a caught database error, or with any other strModeA value, it still
    ''' returns True.
    ''' </summary>
    Private Function DatenSpeichern5(intUAdrId As Integer, intAUId As Integer) As Boolean
        Dim BAhV As Boolean
        Dim strUpdate As String
        Dim strSQL As String
        Dim DataReader As SqlDataReader
        Dim intID As Integer
        Dim datum As String

        If DatenUeberpruefung5() Then
            BAhV = True
            'Aktuelles Datum
            datum = DateTime.Now

            Dim mySqlConnection As New SqlConnection
            Dim mySqlCommand6 As New SqlCommand
            Dim mySqlCommand7 As New SqlCommand

            If strModeA = "Edit" Then
                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()

                strUpdate = "UPDATE mAdressenUnterAdressen Set "
                strUpdate = strUpdate & " UnterId = @UnterId1, "
                strUpdate = strUpdate & " UnterAdressenCode = @UnterAdressenCode1, "
                strUpdate = strUpdate & " UpdatedBy = @UpdatedBy1, "
                strUpdate = strUpdate & " UpdatedDate = @UpdatedDate1 "
                strUpdate = strUpdate & " Where UnterAdressenId = @UnterAdressenId1"
                Try
                    mySqlCommand6.Connection = mySqlConnection
                    mySqlCommand6.CommandText = strUpdate
                    mySqlCommand6.Parameters.Add("@UnterId1", SqlDbType.Int, 4, "UnterId").Value = intAUId
                    mySqlCommand6.Parameters.Add("@UnterAdressenCode1", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = CmbCode5.Text.Trim
                    mySqlCommand6.Parameters.Add("@UpdatedBy1", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    mySqlCommand6.Parameters.Add("@UpdatedDate1", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datum
                    mySqlCommand6.Parameters.Add("@UnterAdressenId1", SqlDbType.Int, 4, "UnterAdressenId").Value = intUAdrId
                    mySqlCommand6.ExecuteNonQuery()
                Catch DbEx As DataException
                    MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try
                mySqlConnection.Close()

            ElseIf strModeA = "Neu" Then
                ' Filters by key only, not by FirmaId. With several matches the last row read
                ' becomes HauptId; with none, HauptId is 0.
                strSQL = "Select AdressenId From mAdressen where Suchschluessel = @Suchschluessel "
                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()
                mySqlCommand7.Connection = mySqlConnection
                mySqlCommand7.CommandText = strSQL
                mySqlCommand7.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(LblSuchschluessel5.Text.Trim.ToUpper)

                DataReader = mySqlCommand7.ExecuteReader
                Try
                    While DataReader.Read
                        If DataReader.IsDBNull(0) Then
                            intID = 0
                        Else
                            intID = DataReader.GetInt32(0)
                        End If
                    End While
                Catch DbEx As DataException
                End Try
                DataReader.Close()
                mySqlConnection.Close()

                'Daten der Tabelle mAdressenUnterAdressen
                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()

                strUpdate = "INSERT INTO mAdressenUnterAdressen (UnterId, UnterAdressenCode, HauptId, UpdatedBy, UpdatedDate) "
                strUpdate = strUpdate & " VALUES (@UnterId, @UnterAdressenCode, @HauptId, @UpdatedBy, @UpdatedDate)"
                ' mySqlCommand6 was not used earlier in this branch, so its collection holds just
                ' these five insert parameters.
                mySqlCommand6.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intAUId
                mySqlCommand6.Parameters.Add("@UnterAdressenCode", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = CmbCode5.Text.Trim
                mySqlCommand6.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intID
                mySqlCommand6.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                mySqlCommand6.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = datum
                Try
                    mySqlCommand6.Connection = mySqlConnection
                    mySqlCommand6.CommandText = strUpdate
                    mySqlCommand6.ExecuteNonQuery()
                Catch DbEx As DataException
                    MsgBox(DbEx.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try
                mySqlConnection.Close()

            End If

            mySqlConnection.Dispose()
        Else
            BAhV = False
        End If

        Return BAhV

    End Function

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The caption carries the page-1 state. BtnNeu1_Click switches it to "&amp;Abbrechen" when a
    ''' new entry starts, and the other two captions close the form.
    ''' </summary>
    Private Sub BtnClose1_Click(sender As Object, e As EventArgs) Handles BtnClose1.Click

        If BtnClose1.Text = "&Schliessen" Or BtnClose1.Text = "&Einfügen" Then

            ' For these callers, the id for the entered key is stored in intAdressenId and
            ' DialogResult is set to OK before closing, so the caller can read the chosen address.
            If gWoher = "Mitarbeiter" Or gWoher = "Projekte" Or gWoher = "AdressenWahl" Then
                intAdressenId = AdressenIdLesen(TxtSuchschluessel.Text.Trim)
                DialogResult = Windows.Forms.DialogResult.OK
            End If

            Me.Close()

        ElseIf BtnClose1.Text = "&Abbrechen" Then
            ' Cancel locks the page again and reloads the address that was shown before
            ' BtnNeu1_Click cleared the fields, using the key it saved in strSuchschluesselAlt.
            Seite1Sperren()
            DatenLesen(strSuchschluesselAlt)

        End If

    End Sub

    ''' <summary>
    ''' Any caption other than "&amp;Schliessen" is treated as cancel.
    ''' </summary>
    Private Sub BtnClose2_Click(sender As Object, e As EventArgs) Handles BtnClose2.Click

        If BtnClose2.Text = "&Schliessen" Then

            Me.Close()
        Else
            Seite2Sperren()
            ' The key is captured before FelderNeu2 and written back after DatenLesen2, so the
            ' label keeps the same key whatever those calls do to it.
            Dim strS2 As String = LblSuchschluessel2.Text
            FelderNeu2()
            DatenLesen2(strS2)
            LblSuchschluessel2.Text = strS2
        End If

    End Sub

    Private Sub BtnClose3_Click(sender As Object, e As EventArgs) Handles BtnClose3.Click

        ' This page's caption is "S&chliessen", and the comparison needs that exact string
        ' including the ampersand; any other caption cancels.
        If BtnClose3.Text = "S&chliessen" Then

            Me.Close()
        Else
            Seite3Sperren()
            ' Unlike page 2, the label text is not written back after the reload.
            Dim strS3 As String = LblSuchschluessel3.Text
            FelderNeu3()
            DatenLesen3(strS3)
        End If

    End Sub

    Private Sub BtnClose4_Click(sender As Object, e As EventArgs) Handles BtnClose4.Click

        Me.Close()

    End Sub

    Private Sub BtnClose5_Click(sender As Object, e As EventArgs) Handles BtnClose5.Click

        If BtnClose5.Text = "&Schliessen" Then

            Me.Close()
            Exit Sub

        ElseIf BtnClose5.Text = "&Abbrechen" Then
            ' Cancel rebuilds the sub-address grid and reruns its click handler to refill the
            ' fields from the selected row, then locks the page.
            PopulateUnterAdressen()
            DataGridUnterAdressen_Click(sender, e)
            Seite5Sperren()
        End If

    End Sub

    Private Sub BtnClose6_Click(sender As Object, e As EventArgs) Handles BtnClose6.Click

        If BtnClose6.Text = "&Schliessen" Then

            Me.Close()

        ElseIf BtnClose6.Text = "&Abbrechen" Then
            Seite6Sperren()
            PopulateAdressengruppen()
        End If

    End Sub

    ''' <summary>
    ''' Clearing DialogResult keeps the form open after this click. The work goes to BtnNeu1_Click
    ''' on TabPage2, which saves instead of starting a new entry if its caption already reads
    ''' "&amp;Speichern".
    ''' </summary>
    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click

        DialogResult = Windows.Forms.DialogResult.None
        TabControl1.SelectedTab = TabPage2
        BtnNeu1_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Deletes the address selected in the grid through the page-1 delete handler, then refreshes
    ''' the grid and reselects the row above the deleted one.
    ''' </summary>
    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click

        DialogResult = Windows.Forms.DialogResult.None

        ' Stays 0 when nothing is selected or there is no active row, so the first row is then
        ' targeted.
        Dim gfIntAktiveReihe As Integer
        If DataGridAdressen.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridAdressen.ActiveRow) Then
                gfIntAktiveReihe = DataGridAdressen.ActiveRow.Index
            End If
        End If

        gfIntAnzahl = DataGridAdressen.Rows.Count
        ' The empty first branch keeps a valid index as it is. A negative index with rows present
        ' becomes 0, and an empty grid ends with a message.
        If gfIntAktiveReihe >= 0 And gfIntAktiveReihe < gfIntAnzahl Then
        ElseIf gfIntAktiveReihe < 0 And gfIntAnzahl > 0 Then
            gfIntAktiveReihe = 0
        Else
            MsgBox("Bitte eine Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If

        If gfIntAktiveReihe <= 0 And gfIntAnzahl > 0 Then
            DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(0))
            DataGridAdressen.Rows(0).Selected = True
        End If
        ' The index now points at the row above the deleted one: active row 3 reselects row 2,
        ' while row 0 gives -1 and nothing is reselected.
        gfIntAktiveReihe = gfIntAktiveReihe - 1

        ' strTabWoher is "Seite1" while BtnDelete1_Click runs, and "Seite2" for the grid refresh
        ' and afterwards.
        strTabWoher = "Seite1"
        BtnDelete1_Click(sender, e)

        strTabWoher = "Seite2"
        PopulateAdressen()

        ' The count is read again because the refresh changes it; a row is reselected only if the
        ' index lies within the new range.
        gfIntAnzahl = DataGridAdressen.Rows.Count
        If gfIntAktiveReihe >= 0 And gfIntAktiveReihe < gfIntAnzahl Then
            DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(gfIntAktiveReihe))
            DataGridAdressen.Rows(gfIntAktiveReihe).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' The caption decides the role. "&amp;Speichern" saves through DatenSpeichern; any other
    ''' caption clears page 1 and switches both buttons into save/cancel mode.
    ''' </summary>
    Private Sub BtnNeu1_Click(sender As Object, e As EventArgs) Handles BtnNeu1.Click

        If BtnNeu1.Text = "&Speichern" Then
            ' After a failed save, TabPage2 is shown and the captions stay in save mode, so the
            ' next click tries again.
            If DatenSpeichern() Then
                Seite1Sperren()
                strModeA = ""
            Else
                TabControl1.SelectedTab = TabPage2
            End If

            Exit Sub
        End If

        ' The key shown before clearing is kept so that "&Abbrechen" in BtnClose1_Click can reload
        ' that address.
        strSuchschluesselAlt = TxtSuchschluessel.Text.Trim
        FelderNeu()
        strModeA = "Neu"

        BtnNeu1.Text = "&Speichern"
        BtnClose1.Text = "&Abbrechen"
        ' Actions that need a saved address are disabled while the new entry is edited, while
        ' BtnvCard is enabled.
        BtnDelete1.Enabled = False
        BtnEmail1.Enabled = False
        BtnEmail2.Enabled = False
        BtnEmail3.Enabled = False
        BtnEmail4.Enabled = False
        BtnFirst1.Enabled = False
        BtnPrev1.Enabled = False
        BtnNext1.Enabled = False
        BtnLast1.Enabled = False
        BtnHomepage.Enabled = False
        BtnProBearbeiten.Enabled = False
        BtnProErstellen.Enabled = False
        BtnCopy.Enabled = False
        BtnCopy2.Enabled = False
        BtnDrucken.Enabled = False
        BtnvCard.Enabled = True
        BtnAnsprechpersonen.Enabled = False
        Text = "Adressen bearbeiten"
        TxtSuchschluessel.Focus()

    End Sub

    Private Sub BtnNeu4_Click(sender As Object, e As EventArgs) Handles BtnNeu4.Click

        Dim gfBAendernOrdner As Boolean = False
        ' An address must be selected, because its key also names its document folder.
        If LblSuchschluessel4.Text.Trim.Length = 0 Then
            MsgBox("Bitte zuerst eine Adresse wählen!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End If

        ' The upper-cased key is appended directly, so gstrHauptPfad must end with a path
        ' separator.
        Dim gfStrPfad4 As String = gstrHauptPfad & LblSuchschluessel4.Text.Trim.ToUpper

        ' A missing address folder is created and shown. gfBAendernOrdner then records that a
        ' folder was made, which suppresses the missing-name message below.
        If Not IO.Directory.Exists(gfStrPfad4) Then
            IO.Directory.CreateDirectory(gfStrPfad4)
            DateienInPfadAnzeigen(gfStrPfad4)
            gfBAendernOrdner = True
        End If
        If TxtOrdner.Text.Trim.Length > 0 Then

            'Ordnerauswahl
            gfStrPfad4 = ExpTree1.SelectedItem.Path
            gfStrPfad4 = gfStrPfad4 & "\" & FncRemoveFormatControl(TxtOrdner.Text.Trim)

            If Not IO.Directory.Exists(gfStrPfad4) Then
                IO.Directory.CreateDirectory(gfStrPfad4)
                ' TxtOrdner is cleared only when the folder was actually created; an existing name
                ' leaves the text in place.
                TxtOrdner.Text = ""
            End If

        ElseIf gfBAendernOrdner = False Then
            MsgBox("Bitte zuerst einen Ordnernamen eingeben!", MsgBoxStyle.Critical, gSoftwareText)
        End If

        ' AfterNodeSelect gets the last path computed: the new subfolder if a name was given,
        ' otherwise the address folder. A FileNotFoundException is reported as a message.
        Try
            'Info zu Baumpunkten siehe https://www.infragistics.com/community/blogs/b/infragistics-dev-blog/posts/winforms-pane-and-node-control
            AfterNodeSelect(gfStrPfad4, LastSelectedCSI)
        Catch exc As System.IO.FileNotFoundException
            MsgBox("Dokumentepfad nicht vorhanden! Bitte wählen Sie ein gültiges Verzeichnis! Fehler: ", MsgBoxStyle.Critical, gSoftwareText)
        End Try


    End Sub

    Private Sub BtnNeu5_Click(sender As Object, e As EventArgs) Handles BtnNeu5.Click

        ' "&Speichern" saves with the current sub-address row id and the chosen target id, and on
        ' failure switches to TabPage6. Any other caption starts a new entry.
        If BtnNeu5.Text = "&Speichern" Then

            If DatenSpeichern5(intUnterAdressenId, intUnterId) Then
                PopulateUnterAdressen()
                DataGridUnterAdressen_Click(sender, e)
                Seite5Sperren()
            Else
                TabControl1.SelectedTab = TabPage6
            End If

            Exit Sub
        End If

        FelderNeu5()
        Seite5Geaendert()
        strModeA = "Neu"
        ' strModeA "Neu" makes the next DatenSpeichern5 call insert; the row id is reset to 0
        ' since no row exists yet.
        intUnterAdressenId = 0
        BtnAdresse5_Click(sender, e)

    End Sub

    Private Sub BtnNeu6_Click(sender As Object, e As EventArgs) Handles BtnNeu6.Click
        ' The AppStarting cursor covers creating the group form and is reset before the dialog
        ' opens.
        Cursor.Current = Cursors.AppStarting

        Dim strAGCode As String
        Dim frmTMP As New FrmAdressenGruppen
        frmTMP.TopMost = True
        frmTMP.strCode = ""
        frmTMP.DatenLoeschen()
        Cursor.Current = Cursors.Default
        frmTMP.TxtStelle.Enabled = True
        ' After OK, the list is rebuilt and the code handed back through frmTMP.strCode is
        ' highlighted in it.
        If frmTMP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            PopulateAdressengruppen()
            strAGCode = frmTMP.strCode
            ZeileMarkierenAdressenGruppen(strAGCode)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        frmTMP.Dispose()

    End Sub

    ''' <summary>
    ''' Blanks every field of the main address page for a new entry.
    ''' </summary>
    Public Sub FelderNeu()
        ' bolChange is False while the fields are reset and returns to True at the end, so
        ' anything reading it during the reset sees False.
        bolChange = False

        strSuchschluessel = ""
        TxtSuchschluessel.Text = ""
        TxtAnrede.Text = ""
        TxtName.Text = ""
        TxtVorName.Text = ""
        TxtZusatz1.Text = ""
        TxtZusatz2.Text = ""
        TxtTel1B.Text = ""
        TxtTel1.Text = ""
        TxtTel2B.Text = ""
        TxtTel2.Text = ""
        TxtTel3B.Text = ""
        TxtTel3.Text = ""
        TxtTel4B.Text = ""
        TxtTel4.Text = ""

        'Geburtsdatum
        UmeGebDat.Value = Nothing
        TxtStrasse.Text = ""
        TxtHausnummer.Text = ""

        UmeAHV.Text = ""
        UmeAHVN.Text = ""
        TxtPostfach.Text = ""
        TxtLand.Text = ""
        TxtPLZ.Text = ""
        TxtOrt.Text = ""
        ' The language defaults to "deutsch" instead of being left empty.
        CmbSprache.Text = "deutsch"
        TxtBriefanrede1.Text = ""
        TxtBriefanrede2.Text = ""
        TxtKurzadresse.Text = ""
        TxtBemerkung1.Text = ""
        TxtBemerkung2.Text = ""
        TxtBemerkung3.Text = ""
        TxtBemerkung4.Text = ""
        TxtEmail1.Text = ""
        TxtEmail2.Text = ""
        TxtEmail3.Text = ""
        TxtEmail4.Text = ""
        TxtHomepage.Text = ""
        LbAdressgruppen.Items.Clear()

        TxtFName.Text = ""
        TxtFVorname.Text = ""
        'Geburtsdatum
        UmeGebDatF.Value = Nothing

        UmeAHVF.Text = ""
        UmeAHVFN.Text = ""
        TxtUID.Text = ""
        CbAnschrift.Checked = False
        CbAdresseGesperrt.Checked = False
        ' Returns the key field's background to the system window color.
        TxtSuchschluessel.BackColor = System.Drawing.Color.FromName("Window")
        TxtFAdressId.Text = ""
        intAdressenId = -1
        UmeUpdatedDate.Value = Nothing
        TxtUpdatedBy.Text = ""
        LbWeitereInfos.Items.Clear()
        bolChange = True

    End Sub

End Class
