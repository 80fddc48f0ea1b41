Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Private Shared Function Wert(rdr As SqlDataReader, strFeld As String) As String
        Dim i As Integer = rdr.GetOrdinal(strFeld)
        If rdr.IsDBNull(i) Then Return ""
        Return CStr(rdr.GetValue(i))
    End Function

    ''' <summary>
    ''' Loads the address with this search key (of the company) into the detail page. Without a
    ''' row the fields stay empty and intAdressenId is -1.
    ''' </summary>
    Public Sub DatenLesen(ByVal strSuche As String)
        FelderNeu()
        ' Clearing comes first, and bolChange stays False while the fields are filled. Every exit
        ' path, including the early return for a blank key, sets it back to True.
        bolChange = False
        ' A null or blank key returns before any database access, so no query runs and the page
        ' stays as FelderNeu left it.
        If strSuche Is Nothing OrElse strSuche.Trim.Length = 0 Then
            bolChange = True
            Exit Sub
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The LEFT JOIN keeps the address even when UpdatedBy matches no user. BenutzerName is
            ' then DBNull, and Wert turns it into an empty text. Because of the company filter,
            ' the same key in another company is never loaded.
            Using cmd As New SqlCommand("SELECT mAdressen.*, mBenutzer.BenutzerName FROM mAdressen LEFT JOIN mBenutzer ON mAdressen.UpdatedBy = mBenutzer.MitarbeiterId " &
                                        "WHERE mAdressen.FirmaId = @FirmaId AND mAdressen.Suchschluessel = @Suchschluessel", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuche.Trim
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    ' Only the first row is read. DatenSpeichern refuses a second row with the
                    ' same key in one company.
                    If rdr.Read Then
                        ' intAdressenId is set only here when a row exists. It decides below
                        ' whether the language, groups and title are loaded, and in DatenSpeichern
                        ' whether a save inserts or updates.
                        intAdressenId = CInt(rdr("AdressenId"))
                        strSuchschluessel = Wert(rdr, "Suchschluessel")
                        TxtSuchschluessel.Text = strSuchschluessel
                        TxtAnrede.Text = Wert(rdr, "Anrede")
                        TxtName.Text = Wert(rdr, "Name")
                        TxtVorName.Text = Wert(rdr, "VorName")
                        TxtZusatz1.Text = Wert(rdr, "Zusatz1")
                        TxtZusatz2.Text = Wert(rdr, "Zusatz2")
                        TxtTel1B.Text = Wert(rdr, "Tel1B")
                        TxtTel1.Text = Wert(rdr, "Tel1")
                        TxtTel2B.Text = Wert(rdr, "Tel2B")
                        TxtTel2.Text = Wert(rdr, "Tel2")
                        TxtTel3B.Text = Wert(rdr, "Tel3B")
                        TxtTel3.Text = Wert(rdr, "Tel3")
                        TxtTel4B.Text = Wert(rdr, "Tel4B")
                        TxtTel4.Text = Wert(rdr, "Tel4")
                        TxtStrasse.Text = Wert(rdr, "Strasse")
                        TxtHausnummer.Text = Wert(rdr, "Hausnummer")
                        TxtPostfach.Text = Wert(rdr, "PostFach")
                        TxtLand.Text = Wert(rdr, "Land")
                        TxtPLZ.Text = Wert(rdr, "PLZ")
                        TxtOrt.Text = Wert(rdr, "Ort")
                        UmeAHV.Text = Wert(rdr, "AHV")
                        UmeAHVN.Text = Wert(rdr, "AHVN")
                        UmeAHVF.Text = Wert(rdr, "AHVF")
                        UmeAHVFN.Text = Wert(rdr, "AHVFN")
                        ' A birthday is shown only if its text parses as a date later than
                        ' dtpLeer. NULL gives "", which fails IsDate, and a date equal to dtpLeer
                        ' counts as empty, so the control keeps its cleared value.
                        If IsDate(Wert(rdr, "Geburtstag")) AndAlso CDate(Wert(rdr, "Geburtstag")) > dtpLeer Then UmeGebDat.Value = CDate(Wert(rdr, "Geburtstag"))
                        If IsDate(Wert(rdr, "FrauGeburtstag")) AndAlso CDate(Wert(rdr, "FrauGeburtstag")) > dtpLeer Then UmeGebDatF.Value = CDate(Wert(rdr, "FrauGeburtstag"))
                        TxtFName.Text = Wert(rdr, "FrauName")
                        TxtFVorname.Text = Wert(rdr, "FrauVorname")
                        ' The flag counts as set for "1" or for "True" in any letter case. So it
                        ' reads both a character column holding "1"/"0" and a bit column, which
                        ' CStr turns into "True" or "False". DatenSpeichern writes "1" or "0".
                        CbAnschrift.Checked = Wert(rdr, "FrauVerwenden") = "1" Or Wert(rdr, "FrauVerwenden").ToUpper = "TRUE"
                        ' A NULL or non-numeric language id becomes 0. The combo text is filled
                        ' from this id only after the connection is closed.
                        intSpracheId = If(IsNumeric(Wert(rdr, "SpracheId")), CInt(Wert(rdr, "SpracheId")), 0)
                        TxtBriefanrede1.Text = Wert(rdr, "Briefanrede1")
                        TxtBriefanrede2.Text = Wert(rdr, "Briefanrede2")
                        TxtKurzadresse.Text = Wert(rdr, "Kurzadresse")
                        TxtBemerkung1.Text = Wert(rdr, "Bemerkung1")
                        TxtBemerkung2.Text = Wert(rdr, "Bemerkung2")
                        TxtBemerkung3.Text = Wert(rdr, "Bemerkung3")
                        TxtBemerkung4.Text = Wert(rdr, "Bemerkung4")
                        TxtEmail1.Text = Wert(rdr, "EMail1")
                        TxtEmail2.Text = Wert(rdr, "EMail2")
                        TxtEmail3.Text = Wert(rdr, "EMail3")
                        TxtEmail4.Text = Wert(rdr, "EMail4")
                        TxtHomepage.Text = Wert(rdr, "Homepage")
                        TxtUID.Text = Wert(rdr, "UID")
                        TxtFAdressId.Text = Wert(rdr, "FAdressenId")
                        ' The raw group text is only kept here. AdressenGruppenLesen turns it into
                        ' the group selection after the reader and connection are closed.
                        strAdressGruppen = Wert(rdr, "AdressenGruppen")
                        CbAdresseGesperrt.Checked = Wert(rdr, "Gesperrt") = "1"
                        If IsDate(Wert(rdr, "UpdatedDate")) Then UmeUpdatedDate.Value = CDate(Wert(rdr, "UpdatedDate"))
                        TxtUpdatedBy.Text = Wert(rdr, "BenutzerName")
                    End If
                End Using
            End Using
        End Using
        ' This runs only when a row set a positive id. Without a row, intAdressenId keeps the
        ' value left by FelderNeu, and the title, language and groups are not touched.
        If intAdressenId > 0 Then
            CmbSprache.Text = SpracheLesen(intSpracheId)
            AdressenGruppenLesen(strAdressGruppen)
            Text = "Adressen bearbeiten - " & strSuchschluessel
        End If
        bolChange = True
    End Sub

    ''' <summary>
    ''' Saves the detail page: an insert in mode "Neu", else an update of intAdressenId. The fields
    ''' pass DatenUeberpruefung first, and the search key may stand only once in the company.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        ' The key is trimmed, passed through FncText and written back to the text box first. This
        ' way the validation, the duplicate check, the stored value and the reload at the end all
        ' use the same text.
        TxtSuchschluessel.Text = FncText(TxtSuchschluessel.Text.Trim)
        If Not DatenUeberpruefung() Then Return False
        ' The save inserts when the mode is "Neu" or no address is loaded (an id of 0 or less, as
        ' after DatenLesen found no row). Otherwise it updates the loaded row.
        Dim bolNeu As Boolean = (strModeA = "Neu" Or intAdressenId <= 0)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The duplicate check runs within the company and leaves out the row being saved. For
            ' an insert the excluded id is 0. For example, saving address 17 under a key that only
            ' address 17 holds passes, while a new address with that key is refused.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mAdressen WHERE FirmaId = @FirmaId AND Suchschluessel = @Suchschluessel AND AdressenId <> @AdressenId", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = TxtSuchschluessel.Text
                cmd.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = If(bolNeu, 0, intAdressenId)
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Suchschlüssel bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    TxtSuchschluessel.Focus()
                    Return False
                End If
            End Using

            ' Each name is used both as a column name and as a parameter name in the SQL built
            ' below. So every entry needs a matching "@" parameter in the list that follows and a
            ' column of that name in mAdressen.
            Dim strFelder() As String = {"Suchschluessel", "Anrede", "Name", "VorName", "Zusatz1", "Zusatz2", "Tel1B", "Tel1", "Tel2B", "Tel2", "Tel3B", "Tel3",
                "Tel4B", "Tel4", "Geburtstag", "FrauGeburtstag", "Strasse", "Hausnummer", "AHV", "AHVN", "AHVF", "AHVFN", "PostFach", "Land", "PLZ", "Ort",
                "SpracheId", "Briefanrede1", "Briefanrede2", "Kurzadresse", "Bemerkung1", "Bemerkung2", "Bemerkung3", "Bemerkung4", "EMail1", "EMail2",
                "EMail3", "EMail4", "Homepage", "UID", "AdressenGruppen", "FrauName", "FrauVorname", "FrauVerwenden", "Gesperrt", "UpdatedBy", "UpdatedDate"}
            Dim strSql As String
            If bolNeu Then
                ' The statement becomes "INSERT INTO mAdressen (FirmaId, Status, Suchschluessel,
                ' Anrede, ...) VALUES (@FirmaId, '0', @Suchschluessel, @Anrede, ...)". New rows
                ' start with Status '0', and an update never writes Status.
                strSql = "INSERT INTO mAdressen (FirmaId, Status, " & String.Join(", ", strFelder) & ") VALUES (@FirmaId, '0', @" & String.Join(", @", strFelder) & ")"
            Else
                Dim lstSet As New List(Of String)
                For Each f As String In strFelder
                    lstSet.Add(f & " = @" & f)
                Next
                ' Each field becomes "Name = @Name", giving "UPDATE mAdressen SET Suchschluessel =
                ' @Suchschluessel, Anrede = @Anrede, ... WHERE AdressenId = @AdressenId AND
                ' FirmaId = @FirmaId". The FirmaId condition limits the update to a row of the
                ' current company.
                strSql = "UPDATE mAdressen SET " & String.Join(", ", lstSet) & " WHERE AdressenId = @AdressenId AND FirmaId = @FirmaId"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                ' The same parameters are added for both statements. Parameters are bound by name,
                ' so their order here need not follow strFelder, and the insert text simply does
                ' not refer to @AdressenId.
                With cmd.Parameters
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    .Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = TxtSuchschluessel.Text
                    ' For these VarChar parameters the declared size caps what SqlClient sends, so
                    ' a longer text is cut to that length instead of being rejected.
                    .Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = FncText(TxtAnrede.Text.Trim)
                    .Add("@Name", SqlDbType.VarChar, 50, "Name").Value = FncText(TxtName.Text.Trim)
                    .Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = FncText(TxtVorName.Text.Trim)
                    .Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = FncText(TxtZusatz1.Text.Trim)
                    .Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = FncText(TxtZusatz2.Text.Trim)
                    ' Phone numbers, e-mail addresses, postcodes and similar fields are only
                    ' trimmed, while name and address texts also go through FncText.
                    .Add("@Tel1B", SqlDbType.VarChar, 1, "Tel1B").Value = TxtTel1B.Text.Trim
                    .Add("@Tel1", SqlDbType.VarChar, 20, "Tel1").Value = TxtTel1.Text.Trim
                    .Add("@Tel2B", SqlDbType.VarChar, 1, "Tel2B").Value = TxtTel2B.Text.Trim
                    .Add("@Tel2", SqlDbType.VarChar, 20, "Tel2").Value = TxtTel2.Text.Trim
                    .Add("@Tel3B", SqlDbType.VarChar, 1, "Tel3B").Value = TxtTel3B.Text.Trim
                    .Add("@Tel3", SqlDbType.VarChar, 20, "Tel3").Value = TxtTel3.Text.Trim
                    .Add("@Tel4B", SqlDbType.VarChar, 1, "Tel4B").Value = TxtTel4B.Text.Trim
                    .Add("@Tel4", SqlDbType.VarChar, 20, "Tel4").Value = TxtTel4.Text.Trim
                    ' A birthday whose control value is not a date is stored as NULL. CObj gives
                    ' both branches of If the type Object, so a date and DBNull can share one
                    ' expression.
                    .Add("@Geburtstag", SqlDbType.DateTime, 8, "Geburtstag").Value = If(IsDate(UmeGebDat.Value), CObj(CDate(UmeGebDat.Value)), DBNull.Value)
                    .Add("@FrauGeburtstag", SqlDbType.DateTime, 8, "FrauGeburtstag").Value = If(IsDate(UmeGebDatF.Value), CObj(CDate(UmeGebDatF.Value)), DBNull.Value)
                    .Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(TxtStrasse.Text.Trim)
                    .Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = TxtHausnummer.Text.Trim
                    .Add("@AHV", SqlDbType.VarChar, 14, "AHV").Value = UmeAHV.Text.Trim
                    .Add("@AHVN", SqlDbType.VarChar, 16, "AHVN").Value = UmeAHVN.Text.Trim
                    .Add("@AHVF", SqlDbType.VarChar, 14, "AHVF").Value = UmeAHVF.Text.Trim
                    .Add("@AHVFN", SqlDbType.VarChar, 16, "AHVFN").Value = UmeAHVFN.Text.Trim
                    .Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = FncText(TxtPostfach.Text.Trim)
                    .Add("@Land", SqlDbType.VarChar, 5, "Land").Value = TxtLand.Text.Trim
                    .Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtPLZ.Text.Trim
                    .Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim)
                    ' The language is stored as the id SpracheIdLesen returns for the combo text,
                    ' the reverse of the SpracheLesen call in DatenLesen.
                    .Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = SpracheIdLesen(CmbSprache.Text.Trim)
                    .Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = FncText(TxtBriefanrede1.Text.Trim)
                    .Add("@Briefanrede2", SqlDbType.VarChar, 50, "Briefanrede2").Value = FncText(TxtBriefanrede2.Text.Trim)
                    .Add("@Kurzadresse", SqlDbType.VarChar, 100, "Kurzadresse").Value = FncText(TxtKurzadresse.Text.Trim)
                    .Add("@Bemerkung1", SqlDbType.VarChar, 50, "Bemerkung1").Value = FncText(TxtBemerkung1.Text.Trim)
                    .Add("@Bemerkung2", SqlDbType.VarChar, 50, "Bemerkung2").Value = FncText(TxtBemerkung2.Text.Trim)
                    .Add("@Bemerkung3", SqlDbType.VarChar, 50, "Bemerkung3").Value = FncText(TxtBemerkung3.Text.Trim)
                    .Add("@Bemerkung4", SqlDbType.VarChar, 50, "Bemerkung4").Value = FncText(TxtBemerkung4.Text.Trim)
                    .Add("@EMail1", SqlDbType.VarChar, 100, "EMail1").Value = TxtEmail1.Text.Trim
                    .Add("@EMail2", SqlDbType.VarChar, 100, "EMail2").Value = TxtEmail2.Text.Trim
                    .Add("@EMail3", SqlDbType.VarChar, 100, "EMail3").Value = TxtEmail3.Text.Trim
                    .Add("@EMail4", SqlDbType.VarChar, 100, "EMail4").Value = TxtEmail4.Text.Trim
                    .Add("@Homepage", SqlDbType.VarChar, 100, "Homepage").Value = TxtHomepage.Text.Trim
                    .Add("@UID", SqlDbType.VarChar, 30, "UID").Value = TxtUID.Text.Trim
                    ' AdressGruppenZuString builds the group selection into one text, and
                    ' DatenLesen later hands that text back to AdressenGruppenLesen.
                    .Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = AdressGruppenZuString()
                    .Add("@FrauName", SqlDbType.VarChar, 50, "FrauName").Value = FncText(TxtFName.Text.Trim)
                    .Add("@FrauVorname", SqlDbType.VarChar, 30, "FrauVorname").Value = FncText(TxtFVorname.Text.Trim)
                    .Add("@FrauVerwenden", SqlDbType.VarChar, 1, "FrauVerwenden").Value = If(CbAnschrift.Checked, "1", "0")
                    .Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = If(CbAdresseGesperrt.Checked, "1", "0")
                    ' Every save records the current user and the local time of this machine, and
                    ' the reload at the end shows them in TxtUpdatedBy and UmeUpdatedDate.
                    .Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    .Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                End With
                ' Nothing is caught here, so a database error propagates to the caller and the
                ' steps after this line do not run.
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' Kept here: refilling the list may read its first row into the form (and strSuchschluessel).
        Dim strGespeichert As String = TxtSuchschluessel.Text
        strSuchschluessel = strGespeichert
        ' The id is read back by key after the write because the insert does not return the new
        ' AdressenId. For an update it yields the same id again.
        intAdressenId = AdressenIdLesen(strGespeichert)
        ' Clearing the mode makes the next save of this address an update.
        strModeA = ""
        ' The order matters. The list is refilled, the saved key is selected in it, and only then
        ' is the form reloaded from the database, so the page shows the stored values of the saved
        ' key.
        PopulateAdressen()
        ZeileMarkierenAdresse(strGespeichert)
        DatenLesen(strGespeichert)
        Return True
    End Function

    ''' <summary>
    ''' Reads the extra-field definitions (mAdressenZusatz) into LblZusatz1.. and ArrZusatzID, and
    ''' the values the address strSuche holds for them (mAdressenDetail) into TxtZus/TxtZusN.
    ''' </summary>
    Private Sub DatenLesen2(ByVal strSuche As String)
        bolChange = False
        ' Both lists are emptied and refilled with the same ids in the same order. Position i-1 in
        ' ArrZusatzID belongs to the controls numbered i, and DatenSpeichern2 relies on that
        ' pairing.
        ArrZusatzID.Clear()
        ArrZusatzDefID.Clear()
        LblSuchschluessel2.Text = strSuche
        ' A blank key gives id 0 without a lookup, and the labels are still filled from the
        ' definitions.
        Dim intAdrId As Integer = If(strSuche.Trim.Length > 0, AdressenIdLesen(strSuche.Trim), 0)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The LEFT JOIN returns every definition, with DetailText and DetailText2 NULL where
            ' this address has no value. Ordering by AdressenZusatzId keeps slot numbers the same
            ' between reading and saving.
            Using cmd As New SqlCommand("SELECT mAdressenZusatz.AdressenZusatzId, mAdressenZusatz.Bezeichnung, mAdressenDetail.DetailText, mAdressenDetail.DetailText2 " &
                                        "FROM mAdressenZusatz LEFT JOIN mAdressenDetail ON mAdressenDetail.AdressenZusatzId = mAdressenZusatz.AdressenZusatzId " &
                                        "AND mAdressenDetail.AdressenId = @AdressenId ORDER BY mAdressenZusatz.AdressenZusatzId", cnn)
                cmd.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    Dim i As Integer = 0
                    ' At most 20 definitions fill slots 1 to 20. Any definition after the
                    ' twentieth is neither shown nor saved.
                    While rdr.Read And i < 20
                        i += 1
                        ArrZusatzID.Add(rdr.GetInt32(0))
                        ArrZusatzDefID.Add(rdr.GetInt32(0))
                        ' Slot i takes the i-th definition, so the third row fills LblZusatz3,
                        ' TxtZus3 and TxtZusN3. A NULL gives an empty text.
                        ZusatzFeld("LblZusatz", i).Text = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                        ZusatzFeld("TxtZus", i).Text = If(rdr.IsDBNull(2), "", rdr.GetString(2))
                        ZusatzFeld("TxtZusN", i).Text = If(rdr.IsDBNull(3), "", rdr.GetString(3))
                    End While
                End Using
            End Using
        End Using
        FelderEinblenden2()
        bolChange = True
    End Sub

    ''' <summary>
    ''' The lookup is by name among the direct children of TabPage3, so ("TxtZus", 3) looks up
    ''' "TxtZus3". ControlCollection returns Nothing when no child has that name.
    ''' </summary>
    Private Function ZusatzFeld(strName As String, i As Integer) As Control
        Return TabPage3.Controls(strName & i)
    End Function

    ''' <summary>
    ''' Saves the extra fields of the address shown on the page (LblSuchschluessel2).
    ''' </summary>
    Private Sub DatenSpeichern2()
        ' The address is found by the key in LblSuchschluessel2, which DatenLesen2 set, not by
        ' intAdressenId, so the values go to the address the page was loaded for.
        Dim intAdrId As Integer = AdressenIdLesen(LblSuchschluessel2.Text.Trim)
        If intAdrId <= 0 Then
            MsgBox("Bitte zuerst eine Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' Each slot is replaced, not updated. Its detail row is deleted, and a new one is
            ' inserted only if at least one of the two boxes has text, so clearing both boxes
            ' removes the value. Each statement runs on its own.
            For i As Integer = 1 To ArrZusatzID.Count
                Dim intZusatzId As Integer = CInt(ArrZusatzID(i - 1))
                Using cmd As New SqlCommand("DELETE FROM mAdressenDetail WHERE AdressenId = @AdressenId AND AdressenZusatzId = @AdressenZusatzId", cnn)
                    cmd.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    cmd.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intZusatzId
                    cmd.ExecuteNonQuery()
                    If ZusatzFeld("TxtZus", i).Text.Trim.Length > 0 Or ZusatzFeld("TxtZusN", i).Text.Trim.Length > 0 Then
                        ' The same command is reused for the insert. Its text is swapped and four
                        ' parameters are added, while @AdressenId and @AdressenZusatzId from the
                        ' delete stay in place.
                        cmd.CommandText = "INSERT INTO mAdressenDetail (AdressenId, AdressenZusatzId, DetailText, DetailText2, UpdatedBy, UpdatedDate) " &
                            "VALUES (@AdressenId, @AdressenZusatzId, @DetailText, @DetailText2, @UpdatedBy, @UpdatedDate)"
                        cmd.Parameters.Add("@DetailText", SqlDbType.VarChar, 100, "DetailText").Value = FncText(ZusatzFeld("TxtZus", i).Text.Trim)
                        cmd.Parameters.Add("@DetailText2", SqlDbType.VarChar, 100, "DetailText2").Value = FncText(ZusatzFeld("TxtZusN", i).Text.Trim)
                        cmd.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        cmd.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                        cmd.ExecuteNonQuery()
                    End If
                End Using
            Next
        End Using
    End Sub

    Private Function BemerkungLesen(strSuche As String) As String
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The remark is reached through the key within the current company, with the join to
            ' mAdressen supplying the AdressenId.
            Using cmd As New SqlCommand("SELECT mAdressenBemerkung.Bemerkung FROM mAdressenBemerkung INNER JOIN mAdressen ON mAdressen.AdressenId = mAdressenBemerkung.AdressenId " &
                                        "WHERE mAdressen.Suchschluessel = @Suchschluessel AND mAdressen.FirmaId = @FirmaId", cnn)
                cmd.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuche.Trim
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' ExecuteScalar gives Nothing when no row matches and DBNull when the remark is
                ' NULL, and both become an empty text. With several remark rows for one address,
                ' only the first returned row is used.
                Dim obj As Object = cmd.ExecuteScalar
                If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
                Return CStr(obj)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Loads the remark of the address strSuche into the remark page.
    ''' </summary>
    Private Sub DatenLesen3(ByVal strSuche As String)
        bolChange = False
        LblSuchschluessel3.Text = strSuche
        ' A blank key gives an empty remark without a query.
        TxtBemerkung.Text = If(strSuche.Trim.Length > 0, BemerkungLesen(strSuche), "")
        bolChange = True
    End Sub

    ''' <summary>
    ''' Shows the remark of the address found by the remark search.
    ''' </summary>
    Private Sub DatenLesen3Suche(ByVal strSuche As String)
        ' Unlike DatenLesen3, this calls BemerkungLesen even for a blank key, which then queries
        ' with the empty trimmed key.
        TxtBemerkungSuche.Text = BemerkungLesen(strSuche)
    End Sub

    ''' <summary>
    ''' Loads the sub-address link intId (mAdressenUnterAdressen) into the sub-address page.
    ''' </summary>
    Private Sub DatenLesen5(ByVal intId As Integer)
        FelderNeu5()
        bolChange = False
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT UnterId, UnterAdressenCode FROM mAdressenUnterAdressen WHERE UnterAdressenId = @UnterAdressenId", cnn)
                cmd.Parameters.Add("@UnterAdressenId", SqlDbType.Int, 4, "UnterAdressenId").Value = intId
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    ' intUnterAdressenId, intUnterId and CmbCode5 are set only when a row exists.
                    ' Otherwise they keep what FelderNeu5 left.
                    If rdr.Read Then
                        intUnterAdressenId = intId
                        ' A NULL UnterId becomes 0, which skips the address lookup below.
                        intUnterId = If(rdr.IsDBNull(0), 0, rdr.GetInt32(0))
                        CmbCode5.Text = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                    End If
                End Using
            End Using
        End Using
        ' LbAdresse is filled from AdressenLesen only for a positive UnterId, after the connection
        ' is closed.
        If intUnterId > 0 Then LbAdresse.Text = AdressenLesen(intUnterId, False, False, False, False)
        bolChange = True
    End Sub

End Class
