' Handles the range fields of the invoicing form. Leaving a project, project-number, employee or
' service-code combo box checks the entry and normalizes it. Buttons open a project search and
' load or store named invoice number ranges. Helpers write the report year to projects and keep
' the code and number combos in sync. Leave handlers store the sender's tab index in intLastField,
' which TextMarkieren reads before selecting text. A range is kept as the text "von-bis" in table
' mFunktionen: BtnSaveFunk writes it, and BtnWahl reads it back, splits it and fetches the next
' invoice number inside it.
Imports system.Drawing.Printing
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common

Partial Public Class FrmFakturenFakturieren
    Inherits System.Windows.Forms.Form

#Region "Variablen"
#End Region

#Region "Setzen der Formatierungen, wenn Felder den Focus bekommen"
    ''' <summary>
    ''' Selects the whole content of a numeric editor only when the sender's tab index differs from
    ''' intLastField, so focus coming back to the field that was just left keeps the caret where it
    ''' was; other control types only update intLastField.
    ''' </summary>
    Private Sub TextMarkieren(ByVal sender As Object)
        If intLastField <> sender.tabindex Then
            'Textfelder makrieren, wenn Focus bekommen
            If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
                With CType(sender, Infragistics.Win.UltraWinEditors.UltraNumericEditor)
                    .Editor.SelectionStart = 0
                    .Editor.SelectionLength = .Editor.TextLength
                End With
            End If
            ' Recording the index here means a second call for the same field does nothing until
            ' another field has been left.
            intLastField = sender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Only TxtKommRech is wired to this handler; the combo boxes record their tab index at the end
    ''' of their own leave handlers.
    ''' </summary>
    Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtKommRech.Leave
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex
    End Sub

#End Region

#Region "Zusatzfunktionen"

    ''' <summary>
    ''' An empty Von project with items present is reported and forced to the first item. Text that
    ''' matches no item only triggers a message and stays in the box. A matched item has its text
    ''' replaced by the item's DisplayText, so the typed spelling is normalized to the list entry.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave

        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Unlike the Von box, an empty or unmatched Bis project falls back to the index selected in
    ''' CmbVonPro, giving a one-project range by default; if CmbVonPro has no selection, that index
    ''' is -1.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave

        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Both branches act on SelectedIndex. With text but no match, only a message appears; with
    ''' empty text and no match, the first item is selected if there is one. Either way, a matched
    ''' item gets its DisplayText written back.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave

        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An unmatched typed number falls back to the Von number's index, but an empty box falls back
    ''' to the last item, so an untouched Bis end reaches the end of the list, e.g. index 39 with 40
    ''' items.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave

        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same rule as the Von project box: empty text picks the first employee, unmatched text only
    ''' warns and is left as typed.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave

        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' An empty Bis employee copies the Von employee's index; unmatched text is only reported and
    ''' left in the box.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave

        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' An empty Von service code defaults to index 0, the start of the list.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave

        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' An empty Bis service code defaults to the last item (Items.Count - 1), so a Von at the first
    ''' item and a Bis at the last together span every code in the list.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave

        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        'Einstellung abspeichern (tabindex)
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Opens the project search as a modal dialog. The returned code is accepted only if FindString
    ''' finds an item in CmbVonPro that starts with it; then both range ends get the same code, so
    ''' the range holds just that project.
    ''' </summary>
    Private Sub BtnProSuchen_Click(sender As Object, e As EventArgs) Handles BtnProSuchen.Click

        'Cursor auf Sanduhr
        Cursor.Current = Cursors.AppStarting

        Dim strCode As String

        Dim frmProSuchen = New FrmProjekteSuchen

        'Form anzeigen
        If frmProSuchen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            strCode = frmProSuchen.strProjekteCode
            If CmbVonPro.FindString(strCode) >= 0 Then
                CmbVonPro.Text = strCode
                CmbBisPro.Text = strCode
                CmbVonPro.Focus()
            Else
                MsgBox(strCode & " hat keine offenen Leistungen!", MsgBoxStyle.Information, "SIEMI")
            End If

        End If

        ' Reached on both the OK and the cancel path, so the dialog is disposed either way.
        frmProSuchen.Dispose()
    End Sub

    ''' <summary>
    ''' Stores the current number range under a name the user chooses. It updates the row whose id
    ''' FunktionenIdLesen finds for that name and window, or inserts a new row; in both cases the
    ''' name must not already be used by another row of this window.
    ''' </summary>
    Private Sub BtnSaveFunk_Click(sender As Object, e As EventArgs) Handles BtnSaveFunk.Click

        'Cursor auf Sanduhr
        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim strCode As String
        Dim Zeit As String
        Dim intId As Integer

        Zeit = DateTime.Now()

        Dim strText As String

        'Kriterien aus Textfeld übernehmen (alle Suchkritrien eines Fensters werden abgespeichert)
        If UneFakNrKreisVon.Value > 0 And UneFakNrKreisBis.Value > 0 Then
            ' Both bounds must be positive; e.g. 1000 and 1999 give the text "1000-1999", the same
            ' format BtnWahl splits on the hyphen.
            strText = UneFakNrKreisVon.Value & "-" & UneFakNrKreisBis.Value
        Else
            MsgBox("Bitte zuerst einen Bereich definieren.", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        'Bezeichnung Dialogfeld definieren
        strCode = FunktionenBezLesen(strText, Name)

        'Bezeichnung Dialogfeld Eingabehilfe
        strCode = InputBox("Bitte eine Bezeichnung zum Speichern des Nummernkreises eingeben:", "Bezeichnung", strCode)

        'Abfragen ob Bezeichnung eingegeben wurde
        strCode = FncText2(strCode)
        ' An empty name at this point ends the save with a message, and nothing is written to the
        ' table.
        If strCode Is "" Then
            MsgBox("Speichern abgebrochen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If


        '*************************************** FunktionenId definieren ************************************************

        'Id Dialogfeld definieren
        intId = FunktionenIdLesen(strCode, Name)
        ' An id above 99999 ends the save here without any message.
        If intId > 99999 Then Exit Sub

        'Id Dialogfeld definieren
        intId = FunktionenIdLesen(strCode, Name)

        'SQL-String SELECT (Check ob Dialogfeld schon vorhanden)
        If intId > 0 Then
            ' Duplicate check for the update path: another row of this window with the same name
            ' but a different id blocks the rename. ExecuteScalar returns the first column, which
            ' is that row's FunktionenId.
            strSQL = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bez AND"
            strSQL = strSQL & " Fenster = 'FrmFakturenFakturieren' "
            strSQL = strSQL & " AND FunktionenId <> @FunkId "

            'Verbindung zur DB
            Dim MyConnection As New SqlClient.SqlConnection
            Dim MyCommand1 As New SqlClient.SqlCommand
            Dim MyCommand2 As New SqlClient.SqlCommand

            MyConnection.ConnectionString = myConnectionString
            MyConnection.Open()
            MyCommand2.Connection = MyConnection

            'Einfügebefehl (SQL)
            MyCommand2.CommandText = strSQL
            MyCommand2.Parameters.Add("@Bez", SqlDbType.VarChar, 100, "Bezeichnung").Value = strCode
            MyCommand2.Parameters.Add("@FunkId", SqlDbType.Int, 4, "FunktionenId").Value = intId
            ' A positive id from the check means the name is taken; the commands and connection
            ' are released before leaving.
            If MyCommand2.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical)
                MyCommand1.Dispose()
                MyCommand2.Dispose()
                MyConnection.Close()
                Exit Sub

            Else
                'SQL-String UPDATE
                strSQL = "UPDATE mFunktionen Set Bezeichnung = @Bezeichnung, "
                strSQL = strSQL & " FirmaId = @FirmaId, "
                strSQL = strSQL & " Text = @Text, "
                strSQL = strSQL & " UpdatedBy = @Updatedby, "
                strSQL = strSQL & " UpdatedDate = @UpdatedDate "
                strSQL = strSQL & " Where FunktionenId = @FunktionenId "

                ' Only a SqlException is caught and shown; after it, the cleanup below still
                ' releases the commands and the connection.
                Try
                    MyCommand1.Connection = MyConnection

                    'Einfügebefehl (SQL)
                    MyCommand1.CommandText = strSQL
                    MyCommand1.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Bezeichnung").Value = strCode
                    MyCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    MyCommand1.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = strText
                    MyCommand1.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    MyCommand1.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Zeit
                    MyCommand1.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId").Value = intId

                    'Die Werte in Tabelle speichern
                    MyCommand1.ExecuteNonQuery()

                Catch sqlE As SqlClient.SqlException
                    MsgBox(sqlE.Message)
                End Try
                MyCommand1.Dispose()
                MyCommand2.Dispose()
                MyConnection.Close()
            End If

        Else
            'SQL-String SELECT
            strSQL = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bez AND"
            ' The check uses the fixed window name 'FrmFakturenFakturieren', while the INSERT
            ' writes the form's Name, so both refer to the same rows only when Name has that
            ' value.
            strSQL = strSQL & " Fenster = 'FrmFakturenFakturieren' "


            'Verbindung zur DB
            Dim MyConnection As New SqlClient.SqlConnection
            Dim MyCommand1 As New SqlClient.SqlCommand
            Dim MyCommand2 As New SqlClient.SqlCommand

            MyConnection.ConnectionString = myConnectionString
            MyConnection.Open()
            MyCommand2.Connection = MyConnection

            'Einfügebefehl (SQL)
            MyCommand2.CommandText = strSQL
            MyCommand2.Parameters.Add("@Bez", SqlDbType.VarChar, 100, "Bezeichnung").Value = strCode
            ' For a new entry, any existing row with this name in this window blocks the insert,
            ' since there is no own id to exclude.
            If MyCommand2.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                MyCommand1.Dispose()
                MyCommand2.Dispose()
                MyConnection.Close()
                Exit Sub

            Else
                'SQL-String INSERT
                strSQL = "Insert Into mFunktionen (FirmaId, Bezeichnung, Text, Fenster, UpdatedBy, UpdatedDate)"
                strSQL = strSQL & " Values (@FirmaId, @Bezeichnung, @Text, @Fenster, @UpdatedBy, @UpdatedDate) "

                Try
                    MyCommand1.Connection = MyConnection

                    'Einfügebefehl (SQL)
                    MyCommand1.CommandText = strSQL
                    MyCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    MyCommand1.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Code").Value = strCode
                    MyCommand1.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = strText
                    ' Fenster stores the form's Name, the same value passed to FunktionenIdLesen
                    ' and handed to the selection dialog in BtnWahl.
                    MyCommand1.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Text").Value = Name
                    MyCommand1.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    MyCommand1.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Zeit

                    'Die Werte in Tabelle speichern
                    MyCommand1.ExecuteNonQuery()

                Catch sqlE As SqlClient.SqlException
                    MsgBox("Fehler beim Speichern der Funktion: " & sqlE.Message, MsgBoxStyle.Critical)
                End Try

                MyCommand1.Dispose()
                MyCommand2.Dispose()
                MyConnection.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a stored range, writes its bounds into the range editors and derives the
    ''' next invoice number from that range.
    ''' </summary>
    Private Sub BtnWahl_Click(sender As Object, e As EventArgs) Handles BtnWahl.Click

        'Cursor auf Sanduhr
        Cursor.Current = Cursors.AppStarting

        Dim frmFakSuchen = New FrmAdressenWahlSQLSuchen

        frmFakSuchen.Text = "Nummernkreise"

        ' Passes the form's Name, the value BtnSaveFunk writes into the Fenster column.
        frmFakSuchen.strFenster = Name

        Dim strKreis() As String
        With frmFakSuchen
            .Refresh()
            Cursor.Current = Cursors.Default

            'Form anzeigen
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                ' Both bounds are cleared first, so a text that does not split into exactly two
                ' parts leaves them at 0 instead of keeping the old range; a non-numeric part also
                ' leaves its bound at 0.
                UneFakNrKreisVon.Value = 0
                UneFakNrKreisBis.Value = 0

                ' E.g. "1000-1999" splits into "1000" and "1999"; a text with a second hyphen
                ' gives three parts and is ignored.
                strKreis = Split(.strSQLText, "-")
                If strKreis.Length = 2 Then
                    If IsNumeric(strKreis(0)) Then UneFakNrKreisVon.Value = CInt(strKreis(0))
                    If IsNumeric(strKreis(1)) Then UneFakNrKreisBis.Value = CInt(strKreis(1))
                End If

            End If
            ' Runs after a cancelled dialog as well, and then uses whatever bounds the editors
            ' already hold.
            UneFakNr.Value = LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)

            ' Lifts the number to the lower bound when it lies below it; e.g. with the range
            ' 5000-5999 and a result of 0, the number becomes 5000.
            If UneFakNr.Value < UneFakNrKreisVon.Value Then
                UneFakNr.Value = UneFakNrKreisVon.Value
            End If
            ' The adjusted value, not the raw result of LetzteFakturaLesenNeu, is kept in
            ' intLetzteFakturaNr.
            intLetzteFakturaNr = UneFakNr.Value

            frmFakSuchen.Dispose()
        End With

    End Sub


    ''' <summary>
    ''' SelectAll is called late-bound on sender, so each control wired to this handler must expose
    ''' a SelectAll method.
    ''' </summary>
    Private Sub On_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneFakNrKreisVon.Enter, UneFakNrKreisBis.Enter
        'Text in Feld anklicken
        sender.selectall()
    End Sub

#Region "IM NORMALFALL in Rapporte.vb"
    ''' <summary>
    ''' Speichert das Rapportjahr der übergebenen Projekte
    ''' </summary>
    ''' <param name="strJahr">Das Jahr</param>
    ''' <param name="strProjekte">Die betroffenen ProjekteIds</param>
    ''' <returns>True wenn das Speichern erfolgreich war, False bei Fehler.</returns>
    ''' <remarks></remarks>
    Private Function SchreibenRapportJahrInProjekt(ByVal strJahr As String, ByVal strProjekte As String) As Boolean
        Dim Erfolgreich As Boolean = True
        Dim strSQL As String
        Dim Zeit As String = Date.Now

        Cursor.Current = Cursors.AppStarting

        Dim MyConnection As New SqlClient.SqlConnection
        Dim MyCommand As New SqlClient.SqlCommand

        MyConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so a failure to open leaves the function with
        ' an exception instead of returning False.
        MyConnection.Open()

        'SQL-String UPDATE
        strSQL = "UPDATE mProjekte Set Rapportjahr = @Rapportjahr,"
        strSQL = strSQL & " UpdatedBy = @UpdatedBy,"
        strSQL = strSQL & " UpdatedDate = @UpdatedDate"
        ' strProjekte is a comma-separated id list, and each id becomes its own parameter. E.g.
        ' "12, 15" gives @Id0 = "12" and @Id1 = "15" and the clause ProjekteId in (@Id0,@Id1), so
        ' the id text itself never enters the SQL string.
        Dim strIds() As String = Split(strProjekte, ",")
        ' The upper bound Length - 1 gives exactly one parameter name per id.
        Dim strParams(strIds.Length - 1) As String
        For intI As Integer = 0 To strIds.Length - 1
            strParams(intI) = "@Id" & intI
            MyCommand.Parameters.AddWithValue(strParams(intI), strIds(intI).Trim)
        Next
        strSQL = strSQL & " Where ProjekteId in (" & Join(strParams, ",") & ")"
        Try
            'Verbindung zur Datenquelle
            MyCommand.Connection = MyConnection

            'Einfügebefehl (SQL)
            MyCommand.CommandText = strSQL
            MyCommand.Parameters.AddWithValue("@Rapportjahr", strJahr.Trim)
            MyCommand.Parameters.AddWithValue("@UpdatedBy", gUserId)
            MyCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime).Value = Zeit

            ' The result stays True unless a SqlException occurs; other exception types are not
            ' caught here.
            MyCommand.ExecuteNonQuery()
            MyCommand.Dispose()
        Catch sqlE As Data.SqlClient.SqlException
            MsgBox("Fehler beim Speichern des Rapportjahres: " & sqlE.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Erfolgreich = False
        End Try

        'Verbindung schliessen
        MyCommand.Dispose()
        MyConnection.Close()
        MyConnection.Dispose()

        'Return
        Return Erfolgreich
    End Function

    ''' <summary>
    ''' Selects the CmbVonPro item whose DataValue equals that of the selected project number, so
    ''' both combos point at the same project. It requires a selected number and a matching item,
    ''' because the scan has no upper limit.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        Dim intCode As Integer = CmbVonProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        Do While CmbVonPro.Items(intIndex).DataValue <> intCode
            intIndex = intIndex + 1
        Loop
        CmbVonPro.SelectedItem = CmbVonPro.Items(intIndex)
    End Sub

    ''' <summary>
    ''' The reverse direction: scans CmbVonProNr from index 0 to the first item whose DataValue
    ''' matches the selected Von project.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        Dim intCode As Integer = CmbVonPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        Do While CmbVonProNr.Items(intIndex).DataValue <> intCode
            intIndex = intIndex + 1
        Loop
        CmbVonProNr.SelectedItem = CmbVonProNr.Items(intIndex)
    End Sub

    ''' <summary>
    ''' On closing, asks the IFormAction found from the MDI parent to update its window display
    ''' using this form's Text. A NotImplementedException from that call is shown as information
    ''' instead of propagating; the form is expected to have an MDI parent.
    ''' </summary>
    Private Sub FrmFakturenFakturieren_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, vbInformation, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. A match at a lower level is overwritten by the
    ''' recursive result, so the value comes from the outermost control: that control if it
    ''' implements IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim ret As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            ret = CType(ctrl, IFormAction)
        End If
        If Not ctrl.Parent Is Nothing Then
            ret = GetMIDParent(ctrl.Parent)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Same search as SetVonProjekteCodeItem for the Bis pair: the selected Bis number's DataValue
    ''' picks the CmbBisPro item, which must exist.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        Dim intCode As Integer = CmbBisProNr.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        Do While CmbBisPro.Items(intIndex).DataValue <> intCode
            intIndex = intIndex + 1
        Loop
        CmbBisPro.SelectedItem = CmbBisPro.Items(intIndex)
    End Sub

    ''' <summary>
    ''' Selects the Bis project number whose DataValue matches the selected Bis project, scanning
    ''' from the first item.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        Dim intCode As Integer = CmbBisPro.SelectedItem.DataValue
        Dim intIndex As Integer = 0
        Do While CmbBisProNr.Items(intIndex).DataValue <> intCode
            intIndex = intIndex + 1
        Loop
        CmbBisProNr.SelectedItem = CmbBisProNr.Items(intIndex)
    End Sub

#End Region


#End Region

End Class
