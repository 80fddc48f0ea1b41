Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Stammdaten

Partial Public Class FrmFakturenBearbeiten
    Inherits Form

#Region " Daten "

    ''' <summary>
    ''' The SQL of the lines of invoice strFakNr for the invoice document: the reports with their
    ''' service, VAT rate, currency, employee, project and invoice, and the invoice address
    ''' intAdressenId. strArt "" lists by service code; "proTag" and "proTag2" list by day and
    ''' are limited by strWhere (a service-code filter). The VAT rate is Satz2 from its start
    ''' date on (dMWST.vonDatumSatz2, the date datSatz2 that the callers read), Satz before.
    ''' </summary>
    Private Function SQLFakturaDetail(ByVal strArt As String, ByVal strFakNr As String, ByVal datSatz2 As Date, ByVal intAdressenId As Integer, ByVal strWhere As String) As String
        ' The callers run the text without parameters; both numbers pass through CLng/CInt.
        Dim strSQL As String = "SELECT mRapporte.RapporteId, mRapporte.RapporteDatum, mRapporte.Anzahl, mRapporte.ProAnzahl, mRapporte.Rabatt, " _
            & "mRapporte.LeistungenFaktor, mRapporte.AnsatzBetrag, mRapporte.AnzahlFW, mRapporte.WaehrungFaktor, mRapporte.Kommentar, mRapporte.FakturenArt, mRapporte.FakturenNummer, " _
            & "mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, mLeistungen.Deutsch, mLeistungen.Franzoesisch, mLeistungen.Italienisch, mLeistungen.Englisch, " _
            & "dMWST.MWSTCode, dMWST.InklExkl, CASE WHEN dMWST.vonDatumSatz2 IS NOT NULL AND mRapporte.RapporteDatum >= dMWST.vonDatumSatz2 THEN dMWST.Satz2 ELSE dMWST.Satz END AS Satz, " _
            & "mWaehrung.Code, mMitarbeiter.Kurzzeichen, " _
            & "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTberechnen, mProjekte.Bemerkungen1, mProjekte.Bemerkungen2, mProjekte.Bemerkungen3, " _
            & "mProjekte.Bemerkungen4, mProjekte.Bemerkungen5, mProjekte.Bemerkungen6, " _
            & "mRechnung.FakturenDatum, mRechnung.FakturenBetrag, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.DatumVon, mRechnung.DatumBis, " _
            & "mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Strasse, mAdressen.Hausnummer, " _
            & "mAdressen.Postfach, mAdressen.PLZ, mAdressen.Ort, mAdressen.Land, mAdressen.FrauName, mAdressen.FrauVorname, mAdressen.FrauVerwenden, " _
            & "mAdressen.Briefanrede1, mAdressen.Briefanrede2 " _
            & "FROM mRapporte INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
            & "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " _
            & "LEFT OUTER JOIN dMWST ON mRapporte.MWSTId = dMWST.MWSTId " _
            & "LEFT OUTER JOIN mWaehrung ON mRapporte.WaehrungId = mWaehrung.WaehrungId " _
            & "LEFT OUTER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " _
            & "LEFT OUTER JOIN mRechnung ON mRechnung.FakturenNummer = mRapporte.FakturenNummer AND mRechnung.FakturenArt = mRapporte.FakturenArt " _
            & "LEFT OUTER JOIN mAdressen ON mAdressen.AdressenId = " & CInt(intAdressenId) & " " _
            & "WHERE mRapporte.FakturenNummer = " & CLng(strFakNr) & " AND (mRapporte.FakturenArt = '1' OR mRapporte.FakturenArt = '2')"
        If strWhere.Trim.Length > 0 Then strSQL &= " AND " & strWhere
        If strArt = "proTag" Or strArt = "proTag2" Then
            strSQL &= " ORDER BY mRapporte.RapporteDatum, mLeistungen.LeistungenCode, mRapporte.RapporteId"
        Else
            strSQL &= " ORDER BY mLeistungen.LeistungenCode, mRapporte.RapporteDatum, mRapporte.RapporteId"
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Stores the chosen invoice address on the invoice, and the ESR bank when one is given.
    ''' </summary>
    Private Sub RechnungsAdresseInDBSchreiben(ByVal intAdressenId As Integer, ByVal intBankId As Integer, ByVal strFakNr As String)
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand("UPDATE mRechnung SET AdressenId = @AdressenId" & If(intBankId > 0, ", BankId = @BankId", "") & " WHERE FakturenNummer = @FakturenNummer", myConnection)
        myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
        myCommand.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intBankId
        myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = CInt(strFakNr)
        Try
            myConnection.Open()
            myCommand.ExecuteNonQuery()
        Catch ex As SqlException
            MsgBox("Fehler beim Speichern der Rechnungsadresse: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' The text of the QR code as the UTF-8 bytes read one character per byte, as the Word field
    ''' ESR_QR_UTF8 takes it.
    ''' </summary>
    Private Function StringToUTF8(ByVal strText As String) As String
        Return System.Text.Encoding.GetEncoding(28591).GetString(System.Text.Encoding.UTF8.GetBytes(strText))
    End Function

#End Region

#Region " Anzeige "

    ''' <summary>
    ''' Shows the attachment button of the invoice only when it has an attachment.
    ''' </summary>
    Private Sub AnzeigeAnhang(ByVal intFakturaNr As Integer)
        BtnAnhang.Visible = AnhangDatenLesen(intFakturaNr, "F").Trim <> ";0"
    End Sub

    ''' <summary>
    ''' A Word document offers the Word options, a report the direct print.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        CbDirektDoc.Enabled = URbWord.Checked
        CbDetailWord.Enabled = URbWord.Checked
        BtnWordPDF.Enabled = URbWord.Checked
        CbDirektReport.Enabled = URbReport.Checked
    End Sub

    Private Sub SetProjekteCodeItem()
        If CmbProjekteNummer.SelectedItem Is Nothing Then Exit Sub
        For i As Integer = 0 To CmbProjekteCode.Items.Count - 1
            If CmbProjekteCode.Items(i).DataValue = CmbProjekteNummer.SelectedItem.DataValue Then
                CmbProjekteCode.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub SetProjekteNummerItem()
        If CmbProjekteCode.SelectedItem Is Nothing Then
            CmbProjekteNummer.SelectedIndex = -1
            Exit Sub
        End If
        For i As Integer = 0 To CmbProjekteNummer.Items.Count - 1
            If CmbProjekteNummer.Items(i).DataValue = CmbProjekteCode.SelectedItem.DataValue Then
                CmbProjekteNummer.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub CbDirektReport_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CbDirektReport.CheckedChanged
        ' Printing a report directly replaces the invoice document, as on loading.
        If CbDirektReport.Checked Then CbReplace.Checked = True
    End Sub

    Private Sub LbAdressen_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LbAdressen.SelectedIndexChanged
        ' The chosen address ("type >> code" or a bare code) gives the language and the address
        ' shown; it is stored on the invoice when the document is made.
        If Not bolReAdrSelChange OrElse LbAdressen.SelectedIndex < 0 Then Exit Sub
        Dim arrAdresse() As String = Split(LbAdressen.Text, " >> ")
        Dim strCode As String = arrAdresse(arrAdresse.Length - 1)
        UneSprache.Text = SpracheAdresseLesen(strCode)
        LblReAdresseNeu.Text = AdressenLesen(AdressenIdLesen(strCode), False, False, True, True)
    End Sub

    Private Sub FrmFakturenBearbeiten_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Back from another window (an address, project or payment changed there), the invoice
        ' address and its attachment are shown anew.
        If IsNumeric(UneVonFakNr.Text) AndAlso CInt(UneVonFakNr.Text) > 0 Then
            bolReAdrSelChange = False
            ReAdresseAktualisieren(CInt(UneVonFakNr.Text))
            AnzeigeAnhang(CInt(UneVonFakNr.Text))
            bolReAdrSelChange = True
        End If
    End Sub

#End Region

#Region " Buttons "

    Private Function GewaehlteFaktura() As Integer
        If IsNumeric(UneVonFakNr.Text) AndAlso CInt(UneVonFakNr.Text) > 0 Then Return CInt(UneVonFakNr.Text)
        MsgBox("Bitte zuerst eine Faktura wählen!", MsgBoxStyle.Information, "SIEMI")
        Return 0
    End Function

    Private Sub BtnAnhang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAnhang.Click
        Dim intFakturaNr As Integer = GewaehlteFaktura()
        If intFakturaNr = 0 Then Exit Sub
        ' "name;id" of the attachment of the invoice.
        Dim arrDaten() As String = Split(AnhangDatenLesen(intFakturaNr, "F"), ";")
        Dim strDateiname As String = arrDaten(0)
        Dim intId As Integer = If(arrDaten.Length > 1 AndAlso IsNumeric(arrDaten(1)), CInt(arrDaten(1)), 0)
        If strDateiname.Trim.Length = 0 Or intId = 0 Then
            MsgBox("Kein Anhang zur Faktura " & intFakturaNr & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
        ElseIf gBelegeFileStream Then
            SqlBlobRead(intId, GetUserDataPath() & "Temp\" & strDateiname, True)
        ElseIf File.Exists(LesenPfadBelege() & strDateiname) Then
            Process.Start(LesenPfadBelege() & strDateiname)
        Else
            MsgBox("Kein Beleg zur Faktura " & intFakturaNr & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

    Private Sub BtnAnhangNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAnhangNeu.Click
        Dim intFakturaNr As Integer = GewaehlteFaktura()
        If intFakturaNr = 0 Then Exit Sub
        Dim arrDaten() As String = Split(AnhangDatenLesen(intFakturaNr, "F"), ";")
        Dim intId As Integer = If(arrDaten.Length > 1 AndAlso IsNumeric(arrDaten(1)), CInt(arrDaten(1)), 0)
        ' An invoice has one attachment: an existing one is replaced.
        If intId > 0 Then
            If MsgBox("Als Anhang wurde die Datei " & arrDaten(0) & " eingelesen." & vbCr & "Soll dieser Anhang ersetzt werden?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub
            Dim myConnection As New SqlConnection(myConnectionString)
            Dim myCommand As New SqlCommand(If(gBelegeFileStream, "DELETE FROM mAnhang WHERE AnhangDatenId = @Id DELETE FROM mAnhangDaten WHERE AnhangDatenId = @Id", "DELETE FROM mBelege WHERE BelegeId = @Id"), myConnection)
            myCommand.Parameters.Add("@Id", SqlDbType.Int, 4, "AnhangDatenId").Value = intId
            Try
                myConnection.Open()
                myCommand.ExecuteNonQuery()
                If Not gBelegeFileStream AndAlso File.Exists(LesenPfadBelege() & arrDaten(0)) Then File.Delete(LesenPfadBelege() & arrDaten(0))
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            myConnection.Dispose()
        End If
        Dim fdiDialog As New OpenFileDialog With {.CheckFileExists = True, .Multiselect = False, .InitialDirectory = Path.GetTempPath()}
        If fdiDialog.ShowDialog(Me) = DialogResult.OK Then
            If gBelegeFileStream Then
                SqlBlobWrite(fdiDialog.FileName, intFakturaNr, "", "F")
            Else
                DateiKopieren(fdiDialog.FileName, intFakturaNr, LesenPfadBelege() & "Faktura_" & intFakturaNr & Path.GetExtension(fdiDialog.FileName), "F")
            End If
        End If
        fdiDialog.Dispose()
        AnzeigeAnhang(intFakturaNr)
    End Sub

    Private Sub BtnOrdner_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOrdner.Click
        ' The folder of the invoice documents of the invoice address.
        Dim intFakturaNr As Integer = GewaehlteFaktura()
        If intFakturaNr = 0 Then Exit Sub
        Dim arrAdresse() As String = Split(If(LbAdressen.Text.Length > 0, LbAdressen.Text, AdressenLesenZuFakNr(intFakturaNr, "R")), " >> ")
        Dim strOrdner As String = TxtOrdner.Text & arrAdresse(arrAdresse.Length - 1) & "\Fakturen\"
        If Not Directory.Exists(strOrdner) Then Directory.CreateDirectory(strOrdner)
        Process.Start(strOrdner)
    End Sub

    Private Sub BtnProjekte_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnProjekte.Click
        ' The project form opens with the project of the invoice (gWoher, gUeProjekt).
        gWoher = Name
        gUeProjekt = LblProjekt.Text.Trim
        Dim frmProjekt As New FrmProjekte With {.MdiParent = MdiParent}
        frmProjekt.Show()
    End Sub

    Private Sub BtnZahlungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnZahlungen.Click
        ' The payments of the invoice's project.
        gUeProjekt = If(LblProjekt.Text.Trim.Length > 0, LblProjekt.Text.Trim, " ")
        Dim frmZahlungen As New FrmFakturenZahlungenUe With {.MdiParent = MdiParent}
        frmZahlungen.Show()
        frmZahlungen.FormatDataGridZa()
    End Sub

#End Region

End Class
