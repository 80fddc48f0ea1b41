' Deletes data behind the address form's tabs and the document explorer: a whole address, all its
' details, all its remarks, a folder, a link to a sub-address, and an address group code. Each
' delete handler confirms with the user, then opens its own SqlConnection from myConnectionString,
' runs parameterised SQL scoped to the current firm gFirma where the table has a FirmaId, and
' closes the connection again. Afterwards the handler refills the affected grid or fields through
' the form's Populate, FelderNeu and DatenLesen routines and selects a neighbouring row. Deleting
' an address or a group code first checks for rows that still refer to it and stops with a message
' when any are found.
Imports System.Data.SqlClient
Imports ExpTreeLib
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected main address after the user confirms. It refuses while tax data,
    ''' employees, projects, remarks, details, documents, sub-address links or contact persons still
    ''' refer to it. It then moves the form to the nearest remaining address.
    ''' </summary>
    Private Sub BtnDelete1_Click(sender As Object, e As EventArgs) Handles BtnDelete1.Click
        ' Resetting DialogResult keeps the form open after the button click.
        DialogResult = Windows.Forms.DialogResult.None
        Dim deleteString As String
        Dim strAdressName As String
        Dim strSSchluessel As String
        Dim intZeilennummer As Integer
        ' On page one the search key comes from the grid; from any other page it comes from the
        ' key text box, trimmed and upper-cased.
        If strTabWoher = "Seite1" Then
            gfIntAnzahl = DataGridAdressen.Rows.Count
            ' When no row is active, intZeilennummer keeps its default of 0, so the first grid row
            ' supplies the key whenever the grid is not empty.
            If DataGridAdressen.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridAdressen.ActiveRow) Then
                intZeilennummer = DataGridAdressen.ActiveRow.Index
            End If
            ' An empty grid makes gfIntAnzahl 0, which fails this range test and leaves an empty
            ' key, so the user is asked to choose an address.
            If intZeilennummer >= 0 And intZeilennummer < gfIntAnzahl Then
                ' Cell 1 of the chosen row holds the search key used in every lookup below.
                strSSchluessel = DataGridAdressen.DisplayLayout.Rows(intZeilennummer).Cells(1).Value
            Else
                strSSchluessel = ""
            End If
        Else
            strSSchluessel = TxtSuchschluessel.Text.Trim.ToUpper
        End If
        If strSSchluessel.Trim.Length = 0 Then
            MsgBox("Bitte eine Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        Else
            strAdressName = strSSchluessel
            If MsgBox("Soll die Adresse '" & strAdressName & "' definitiv gelöscht werden?", vbYesNo, gSoftwareText) = vbYes Then
                Dim AdressIDLoesch As Integer
                ' The tax-data check only runs for an id greater than zero; for any other id the
                ' code goes straight on to the table checks.
                AdressIDLoesch = AdressenIdLesen(strSSchluessel)
                If AdressIDLoesch > 0 Then
                    'TAX SOFTware seit V9
                    'Prüfen ob Steuerdaten vorhanden --> Fehlermeldung
                    If TaxDatenVorhanden(AdressIDLoesch) Then
                        MsgBox($"Die Adresse wird noch in TAX SOFTware benötigt!{vbCr}" +
                               $"Bitte zuerst Steuerdaten bzw. Vertreteradressen löschen!",
                               vbExclamation, gSoftwareText)
                        Exit Sub
                    End If
                End If
                DialogResult = Windows.Forms.DialogResult.None
                System.Windows.Forms.Cursor.Current = Cursors.AppStarting
                ' The id is stored in the form-level intAdressenId, which every check and the
                ' final DELETE below use.
                intAdressenId = AdressenIdLesen(strSSchluessel)

                Dim myConnection As New SqlConnection
                Dim mySelectQuery As String
                Dim myCheckCommand As New SqlCommand
                Dim myCheckAdapter As New SqlDataAdapter
                Dim myDeleteCommand As New SqlCommand

                ' This one connection serves all the dependency checks, the delete and the
                ' neighbour lookup. Each early exit closes it before returning.
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                'Mitarbeiter Adresse
                mySelectQuery = "SELECT MitarbeiterId, AdressenId from mMitarbeiter where AdressenId " &
                " = @AdressenId "
                mySelectQuery = mySelectQuery & " AND FirmaId = @FirmaId "
                ' The same command object is reused for every check, and the code never clears its
                ' Parameters collection. Each later query therefore gets its own numbered
                ' parameter names, such as @AdressenId1 and @FirmaId1, so they do not clash with
                ' names already added.
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCheckCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                ' ExecuteScalar returns the first column of the first matching row, here a
                ' MitarbeiterId, or Nothing when no row matches. Nothing does not compare greater
                ' than 0, so the delete only continues when there is no match.
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse wird in den Mitarbeitern noch verwendet und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                myCheckCommand.Dispose()
                'Projekte
                mySelectQuery = "SELECT ProjekteId, AdressenId from mProjekte where AdressenId " &
                " = @AdressenId1 "
                mySelectQuery = mySelectQuery & " AND FirmaId = @FirmaId1"
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCheckCommand.Parameters.Add("@AdressenId1", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse wird in den " & gProjektBezeichnungMZ & " noch verwendet und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    ' Only this exit locks page one again; the other early exits leave the page as
                    ' it is.
                    Seite1Sperren()
                    Exit Sub
                End If
                myCheckCommand.Dispose()
                'Bemerkungen
                mySelectQuery = "SELECT AdressenId from mAdressenBemerkung where AdressenId " &
                " = @AdressenId2 "
                mySelectQuery = mySelectQuery & " AND FirmaId = @FirmaId2 "
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCheckCommand.Parameters.Add("@AdressenId2", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse hat noch Bemerkungen und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                myCheckCommand.Dispose()

                'Details
                mySelectQuery = "SELECT AdressenId from mAdressenDetail where AdressenId " &
                " = @AdressenId3 "
                ' The detail and document checks filter only by AdressenId, without the firm
                ' filter used by the earlier checks.
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@AdressenId3", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse hat noch Details und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                myCheckCommand.Dispose()
                'Dokumente
                mySelectQuery = "SELECT AdressenId from mAdressenDokumente where AdressenId " &
                " = @AdressenId4 "
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@AdressenId4", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse hat noch Dokumente und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                'Folgeadressen
                myCheckCommand.Dispose()
                ' The address blocks deletion both when it is the main address of a link (HauptId)
                ' and when it is the sub-address (UnterId). The same id is bound to both
                ' parameters.
                mySelectQuery = "SELECT UnterAdressenId from mAdressenUnterAdressen where HauptId " &
                " = @HauptId "
                mySelectQuery = mySelectQuery & " Or UnterId = @UnterId "
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intAdressenId
                myCheckCommand.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse hat noch Unteradressen und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                'Ansprechperson/en
                myCheckCommand.Dispose()
                mySelectQuery = "SELECT AdressenId from mAdressenAnsprechpersonen where AdressenId " &
                " = @AdressenId5 "
                myCheckCommand.Connection = myConnection
                myCheckCommand.CommandText = mySelectQuery
                myCheckCommand.Parameters.Add("@AdressenId5", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                If myCheckCommand.ExecuteScalar > 0 Then
                    Refresh()
                    MsgBox("Adresse hat noch Ansprechperson(en) und kann nicht gelöscht werden!", vbExclamation, gSoftwareText)
                    myCheckCommand.Dispose()
                    myConnection.Close()
                    Exit Sub
                End If
                myCheckCommand.Dispose()
                ' The main row is deleted only within the current firm. By this point every
                ' dependent-table check above has found no match.
                deleteString = "DELETE FROM mAdressen Where AdressenId = @AdressenId6 "
                deleteString = deleteString & " AND FirmaId = @FirmaId6 "

                Try
                    myDeleteCommand.Connection = myConnection
                    myDeleteCommand.CommandText = deleteString
                    myDeleteCommand.Parameters.Add("@FirmaId6", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myDeleteCommand.Parameters.Add("@AdressenId6", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    myDeleteCommand.ExecuteNonQuery()
                Catch eDelete As DataException
                    MsgBox(eDelete.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
                Catch eSql As SqlException
                    MsgBox(eSql.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
                End Try
                myDeleteCommand.Dispose()
                FelderNeu()
                PopulateAdressen()
                ' The id is clamped at 0, so later code never sees a negative value.
                If intAdressenId < 0 Then intAdressenId = 0
                Try
                    Dim myReader As SqlDataReader
                    Dim myFlag As Boolean
                    ' Finds the nearest remaining key alphabetically before the deleted one. For
                    ' example, with keys A, B and C, deleting B selects A. Blocked addresses are
                    ' skipped unless CbMitGesp is ticked.
                    deleteString = "SELECT Suchschluessel From mAdressen Where Suchschluessel < @Suchschluessel10 "
                    If CbMitGesp.Checked = False Then
                        deleteString = deleteString & " AND Gesperrt <> '1' "
                    End If
                    deleteString = deleteString & " AND FirmaId = @FirmaId10 order by Suchschluessel desc"
                    myDeleteCommand.Connection = myConnection
                    myDeleteCommand.CommandText = deleteString
                    myDeleteCommand.Parameters.Add("@FirmaId10", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' strSSchluessel still holds the deleted key at this point, so both neighbour
                    ' queries compare against it.
                    myDeleteCommand.Parameters.Add("@Suchschluessel10", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSSchluessel
                    myReader = myDeleteCommand.ExecuteReader()
                    If myReader.HasRows Then
                        myFlag = False
                        ' Only the first row is read, which is the greatest key below the deleted
                        ' one because of the descending order.
                        While myReader.Read()
                            strSSchluessel = myReader.GetString(0)
                            myFlag = True
                            Exit While
                        End While
                        If myFlag Then
                            DatenLesen(strSSchluessel)
                        End If
                    Else
                        ' The first reader is closed before the second query runs on the same
                        ' connection, which by default allows only one open data reader at a time.
                        myReader.Close()
                        Dim myOtherCommand As New SqlCommand
                        ' This fallback runs when no earlier key exists. For example, deleting A
                        ' from A, B and C selects B, the smallest key after A.
                        deleteString = "SELECT Suchschluessel From mAdressen Where Suchschluessel > @Suchschluessel11 "
                        If CbMitGesp.Checked = False Then
                            deleteString = deleteString & " AND Gesperrt <> '1' "
                        End If
                        deleteString = deleteString & " AND FirmaId = @FirmaId11 order by Suchschluessel asc"
                        myOtherCommand.Connection = myConnection
                        myOtherCommand.CommandText = deleteString
                        myOtherCommand.Parameters.Add("@FirmaId11", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                        myOtherCommand.Parameters.Add("@Suchschluessel11", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSSchluessel
                        myReader = myOtherCommand.ExecuteReader()
                        myFlag = False
                        ' The flag ends the loop after the first row, which is the smallest key
                        ' above the deleted one.
                        While Not myFlag And myReader.Read()
                            strSSchluessel = myReader.GetString(0)
                            myFlag = True
                        End While
                        If myFlag Then
                            DatenLesen(strSSchluessel)
                        End If
                    End If
                    PopulateAdressen()
                    ' If neither query found a neighbour, strSSchluessel still holds the deleted
                    ' key when the row is marked.
                    ZeileMarkierenAdresse(strSSchluessel)
                Catch eTemp As DataException
                    MsgBox(eTemp.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
                End Try
                myConnection.Close()
                myConnection.Dispose()
                Seite1Sperren()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes every detail row of the address named in LblSuchschluessel2 after confirmation, then
    ''' clears and reloads the detail page for that key.
    ''' </summary>
    Private Sub BtnDelete2_Click(sender As Object, e As EventArgs) Handles BtnDelete2.Click
        Dim deleteString As String
        Dim strSSchluessel As String = LblSuchschluessel2.Text.Trim.ToUpper
        If MsgBox("Sollen alle Zusätze der Adresse '" & strSSchluessel & "' gelöscht werden?", vbYesNo, gSoftwareText) = vbYes Then
            ' The subquery turns the search key into the AdressenId within the current firm. An
            ' unknown key yields NULL, so no row matches and nothing is deleted.
            deleteString = "Delete From mAdressenDetail"
            deleteString = deleteString & " Where mAdressenDetail.AdressenId = ("
            deleteString = deleteString & " Select AdressenId From mAdressen where Suchschluessel = @Suchschluessel AND FirmaId = @FirmaId)"
            Dim myConnection As New SqlConnection
            Dim myDeleteAdapter As New SqlDataAdapter
            Dim myDeleteCommand As New SqlCommand
            ' Parameters can be added before the connection is opened; they are only sent when
            ' ExecuteNonQuery runs.
            myDeleteCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myDeleteCommand.Connection = myConnection
                myDeleteCommand.CommandText = deleteString
                myDeleteCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSSchluessel
                myDeleteCommand.ExecuteNonQuery()
            Catch eDelete As DataException
                MsgBox(eDelete.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
            End Try
            myConnection.Close()
            myConnection.Dispose()
            ' The detail fields are cleared first and then refilled for the same key, so the page
            ' shows what is left in the database.
            FelderNeu2()
            DatenLesen2(strSSchluessel)
        End If
    End Sub

    ''' <summary>
    ''' Deletes all remarks of the address named in LblSuchschluessel3 after confirmation, then
    ''' clears and reloads the remarks page.
    ''' </summary>
    Private Sub BtnDelete3_Click(sender As Object, e As EventArgs) Handles BtnDelete3.Click
        Dim deleteString As String
        Dim strSSchluessel As String = LblSuchschluessel3.Text.Trim.ToUpper

        If MsgBox("Sollen die Bemerkungen für " & strSSchluessel & " gelöscht werden?", vbYesNo, gSoftwareText) = vbYes Then


            ' As on the details page, the subquery resolves the search key to an AdressenId within
            ' the current firm before the delete.
            deleteString = "Delete From mAdressenBemerkung"
            deleteString = deleteString & " Where mAdressenBemerkung.AdressenId = ("
            deleteString = deleteString & " Select AdressenId From mAdressen where Suchschluessel = @Suchschluessel AND FirmaId = @FirmaId) "
            Dim myConnection As New SqlConnection
            Dim myDeleteAdapter As New SqlDataAdapter
            Dim myDeleteCommand As New SqlCommand
            myDeleteCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myDeleteCommand.Connection = myConnection
                myDeleteCommand.CommandText = deleteString
                myDeleteCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSSchluessel
                myDeleteCommand.ExecuteNonQuery()
            Catch eDelete As DataException
                MsgBox(eDelete.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
            End Try
            myConnection.Close()
            myConnection.Dispose()
            FelderNeu3()
            DatenLesen3(strSSchluessel)
        End If
    End Sub

    ''' <summary>
    ''' Deletes a folder, with all its subfolders and files, through DelTree. The folder is taken
    ''' from the list view selection when one exists, otherwise from the explorer tree selection.
    ''' </summary>
    Private Sub BtnDelete4_Click(sender As Object, e As EventArgs) Handles BtnDelete4.Click

        Try
            Dim MyNode As CShItem
            Dim pOrdner As String

            If Lv1.SelectedItems.Count > 0 Then
                ' The Tag of a list view item carries its CShItem, which supplies the path and the
                ' folder flag.
                MyNode = CType(Lv1.SelectedItems(0).Tag, CShItem)
                ' A backslash is appended so the path can be compared with gstrHauptPfad. That
                ' guard only matches when the main path is stored in the same form, including the
                ' trailing backslash.
                pOrdner = MyNode.Path & "\"
                ' Only the list view branch rejects items that are not folders; the tree branch
                ' deletes whatever node is selected.
                If MyNode.IsFolder = False Then
                    MsgBox("Bitte zuerst ein Verzeichnis wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Exit Sub

                End If
                If MsgBox("Verzeichnis " & pOrdner & " löschen?" & vbLf & "Verzeichnis mit allen Unterverzeichnissen und Dateien wird gelöscht!", vbYesNo, gSoftwareText) = vbYes Then
                    ' The configured main folder is never handed to DelTree from either branch.
                    If pOrdner = gstrHauptPfad Then
                        MsgBox("Hauptordner kann nicht über SIEMI gelöscht werden!!!", MsgBoxStyle.Exclamation, gSoftwareText)
                        Exit Sub

                    End If
                    DelTree(pOrdner)

                End If

            Else
                pOrdner = ExpTree1.SelectedItem.Path & "\"
                If MsgBox("Verzeichnis " & pOrdner & " löschen?" & vbLf & "Verzeichnis mit allen Unterverzeichnissen und Dateien wird gelöscht!", vbYesNo, gSoftwareText) = vbYes Then
                    If pOrdner = gstrHauptPfad Then
                        MsgBox("Hauptordner kann nicht über SIEMI gelöscht werden!!!", MsgBoxStyle.Exclamation, gSoftwareText)
                        Exit Sub

                    End If
                    DelTree(pOrdner)


                End If

            End If
        Catch eTemp As NotImplementedException
            MsgBox("Fehler in Explorer! Fehler: " & eTemp.Message, MsgBoxStyle.Critical, gSoftwareText)

        End Try
        ' This line is reached only on paths that did not leave through Exit Sub. The explorer
        ' view is then re-read for the still selected tree path and redrawn.
        AfterNodeSelect(ExpTree1.SelectedItem.Path, LastSelectedCSI)
        ExpTree1.Refresh()


    End Sub

    ''' <summary>
    ''' Removes the link between the current address and the sub-address in the current grid row. It
    ''' then reselects the row above, or the new first row, and loads its data.
    ''' </summary>
    Private Sub BtnDelete5_Click(sender As Object, e As EventArgs) Handles BtnDelete5.Click
        Dim gfIntAnzahl As Integer
        Dim strAdressName As String
        Dim strSSchluessel As String
        Dim intZeilennummer As Integer
        'Verknüpfung löschen
        gfIntAnzahl = DataGridUnterAdressen.Rows.Count
        ' CurrentCellAddress.Y is -1 when there is no current cell, which fails the range test and
        ' shows the selection message.
        intZeilennummer = DataGridUnterAdressen.CurrentCellAddress.Y
        If intZeilennummer >= 0 And intZeilennummer < gfIntAnzahl Then
            ' Column 2 holds the link's UnterAdressenId, which the DELETE is bound to; column 0 is
            ' only shown in the prompt.
            strAdressName = CStr(DataGridUnterAdressen.Item(2, intZeilennummer).Value)
            strSSchluessel = CStr(DataGridUnterAdressen.Item(0, intZeilennummer).Value)
            ' strSSchluessel is reused here to hold the prompt text.
            strSSchluessel = "Soll die Verknüpfung zur Unteradresse " & strSSchluessel & " gelöscht werden?"
            If MsgBox(strSSchluessel, vbYesNo, gSoftwareText) = vbYes Then
                SqlString = "Delete From mAdressenUnterAdressen"
                ' The link is removed by its own id only, so the address rows on both sides
                ' remain.
                SqlString += " Where UnterAdressenId = @UnterAdressenId "
                Dim myConnection As New SqlConnection
                Dim myDeleteAdapter As New SqlDataAdapter
                Dim myDeleteCommand As New SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                Try
                    myDeleteCommand.Connection = myConnection
                    myDeleteCommand.CommandText = SqlString
                    myDeleteCommand.Parameters.Add("@UnterAdressenId", SqlDbType.Int, 4, "UnterAdressenId").Value = strAdressName
                    myDeleteCommand.ExecuteNonQuery()
                Catch eDelete As DataException
                    MsgBox(eDelete.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
                End Try
                myConnection.Close()
                myConnection.Dispose()
                PopulateUnterAdressen()
                ' gfIntAnzahl still holds the row count from before the delete. For example, with
                ' 3 rows, deleting row 2 selects row 1 and loads it. Deleting row 0 selects the
                ' new row 0, and that only happens when more than one row existed before.
                If intZeilennummer > 0 Then
                    DataGridUnterAdressen.CurrentCell = DataGridUnterAdressen.Rows(intZeilennummer - 1).Cells(1)
                    DataGridUnterAdressen.Rows(intZeilennummer - 1).Selected = True
                    strAdressName = CStr(DataGridUnterAdressen.Item(2, intZeilennummer - 1).Value)
                    ' Column 2 of the newly selected row is converted to Integer and passed to
                    ' DatenLesen5 to load that link.
                    DatenLesen5(CType(strAdressName, Integer))
                Else
                    If gfIntAnzahl > 1 Then
                        DataGridUnterAdressen.CurrentCell = DataGridUnterAdressen.Rows(0).Cells(1)
                        DataGridUnterAdressen.Rows(0).Selected = True
                        strAdressName = CStr(DataGridUnterAdressen.Item(2, 0).Value)
                        DatenLesen5(CType(strAdressName, Integer))
                    End If
                End If
            End If
        Else
            MsgBox("Bitte Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Deletes an address group code after checking that no address of the current firm still lists
    ''' it, then refills the group grid.
    ''' </summary>
    Private Sub BtnDelete6_Click(sender As Object, e As EventArgs) Handles BtnDelete6.Click
        Dim gfIntAnzahl As Integer
        Dim strCode As String
        Dim intZeilennummer As Integer

        gfIntAnzahl = DataGridAdressenGruppen.Rows.Count
        intZeilennummer = DataGridAdressenGruppen.CurrentCellAddress.Y
        If intZeilennummer >= 0 And intZeilennummer < gfIntAnzahl Then
            'nothing
        Else
            ' When no cell is current but the grid has rows, the first row is used. Only an empty
            ' grid makes the method stop with a message.
            If intZeilennummer < 0 And gfIntAnzahl > 0 Then
                intZeilennummer = 0
            Else
                MsgBox("Bitte eine Adressgruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
                Exit Sub
            End If
        End If


        If intZeilennummer >= 0 And intZeilennummer < gfIntAnzahl Then
            ' Column 1 of the chosen row holds the group code that is checked and deleted.
            strCode = CStr(DataGridAdressenGruppen.Item(1, intZeilennummer).Value)

            'Gruppen in Stammdaten suchen
            Dim tempConnection As New SqlConnection
            Dim tempAdapter As New SqlDataAdapter
            Dim tempValue As String
            Dim tempReader As SqlDataReader
            Dim allCodesArray As String()
            Dim intCounter As Integer
            Dim intFlag As Boolean = True
            Dim strResult As String

            ' Every address of the firm is read so that each one's AdressenGruppen value can be
            ' searched for the code.
            SqlString = "Select AdressenGruppen From mAdressen where FirmaID = @FirmaId"
            tempConnection.ConnectionString = myConnectionString
            tempConnection.Open()

            Dim tempCommand As New SqlCommand
            tempCommand.Connection = tempConnection
            tempCommand.CommandText = SqlString
            tempCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            tempReader = tempCommand.ExecuteReader()

            While tempReader.Read()
                ' The stored value is passed through AdressGruppenReturn. The result is then
                ' treated as a list whose items are separated by a comma and a space.
                tempValue = AdressGruppenReturn(tempReader(0).Trim)
                If tempValue <> "" Then
                    allCodesArray = Split(tempValue.Trim, ", ")
                    For intCounter = 0 To allCodesArray.Length - 1 Step 1
                        ' These two steps strip the first and last character of each item, so an
                        ' item written as xABCy becomes ABC before it is compared with the code.
                        strResult = Strings.Right(allCodesArray(intCounter).Trim, Len(allCodesArray(intCounter).Trim) - 1)
                        strResult = Strings.Left(strResult.Trim, Len(strResult.Trim) - 1)
                        ' String.Compare returns 0 only on an exact, case-sensitive match. The
                        ' first match closes the reader and the connection and leaves the method
                        ' without deleting.
                        If String.Compare(strResult.Trim, strCode.Trim) = 0 Then
                            intFlag = False
                            MsgBox("Code wird noch verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, gSoftwareText)
                            tempReader.Close()
                            tempConnection.Close()
                            Exit Sub
                        End If
                    Next
                End If
            End While
            tempReader.Close()

            ' The delete reuses tempCommand, which still carries the earlier @FirmaId parameter,
            ' so new parameter names with the suffix 1 are used.
            SqlString = "Delete from mAdressenGruppen Where FirmaId = @FirmaId1 "
            SqlString &= " and Code = @Code1 "

            ' intFlag is set to False only just before an Exit Sub, so reaching this line means no
            ' address uses the code.
            If intFlag Then
                Try
                    tempCommand.Connection = tempConnection
                    tempCommand.CommandText = SqlString
                    tempCommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' The code parameter is declared with a size of 3 characters.
                    tempCommand.Parameters.Add("@Code1", SqlDbType.VarChar, 3, "Code").Value = strCode.Trim
                    tempCommand.ExecuteNonQuery()
                Catch eTemp As DataException
                    MsgBox(eTemp.Message, vbOKOnly + MsgBoxStyle.Critical, gSoftwareText)
                End Try
                tempConnection.Close()
            End If
        Else
            MsgBox("Bitte zuerst eine Gruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ' After refilling the grid, the row above the deleted one is selected. When the first row
        ' was deleted, the grid keeps its own default selection.
        PopulateAdressengruppen()
        If intZeilennummer > 0 Then
            DataGridAdressenGruppen.CurrentCell = DataGridAdressenGruppen.Rows(intZeilennummer - 1).Cells(1)
            DataGridAdressenGruppen.Rows(intZeilennummer - 1).Selected = True
            Exit Sub
        End If
    End Sub

End Class
