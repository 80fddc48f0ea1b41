' Handles part of the address maintenance form: a remark search, creating and opening projects for
' the current address, and the buttons that open or edit contacts, sub-addresses and address
' groups. Most handlers read the current row of a grid or the key in TxtSuchschluessel, then query
' SQL Server through a fresh SqlConnection built from myConnectionString, or open another form.
' Shared state passes between them: intAdressenId and intUnterId for the loaded records, and the
' globals gIntRow, gstrProjekteId and gAdressenIdProjekt for the project form. BtnProjekte_Click
' loads the selected address before it calls BtnProBearbeiten_Click, which reads the loaded search
' key.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports System.Math
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.Misc

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Searches remarks of all addresses of the current company for the text in TxtSuchBem and
    ''' shows the matching addresses in DataGridBemerkung. The grid's layout and event handlers are
    ''' set up only on the first call, guarded by bolFormatBemerkung. If the handlers were added
    ''' again on later calls, each click would run them more than once.
    ''' </summary>
    Private Sub PopulateBemerkung()
        Dim myConnection2 As SqlConnection = New SqlConnection
        Dim myReader2 As SqlDataReader

        Cursor.Current = Cursors.AppStarting
        If bolFormatBemerkung = False Then
            TabPage4.Select()
            TabPage4.Controls.Add(DataGridBemerkung)
            ' The remark box takes a third of the tab height less 70 pixels. For example, a tab
            ' 600 high gives 600 / 3 - 70 = 130. The search row, the grid and the lower text box
            ' are then stacked below it, each 30 pixels apart, and the grid and lower box copy the
            ' remark box's size.
            TxtBemerkung.Height = ((TabPage4.Height) / 3) - 70
            LblSuchBem.Location = New System.Drawing.Point(LblSuchschluessel3.Location.X, TxtBemerkung.Location.Y + TxtBemerkung.Height + 30)
            TxtSuchBem.Location = New System.Drawing.Point(TxtBemerkung.Location.X, TxtBemerkung.Location.Y + TxtBemerkung.Height + 30)
            BtnDelSucheBem.Location = New System.Drawing.Point(TxtBemerkung.Location.X + TxtSuchBem.Width + 8, TxtBemerkung.Location.Y + TxtBemerkung.Height + 30)
            DataGridBemerkung.Width = TxtBemerkung.Width
            DataGridBemerkung.Height = TxtBemerkung.Height
            DataGridBemerkung.Location = New System.Drawing.Point(TxtBemerkung.Location.X, TxtSuchBem.Location.Y + TxtSuchBem.Height + 30)
            TxtBemerkungSuche.Width = TxtBemerkung.Width
            TxtBemerkungSuche.Height = TxtBemerkung.Height
            TxtBemerkungSuche.Location = New System.Drawing.Point(TxtBemerkung.Location.X, DataGridBemerkung.Location.Y + DataGridBemerkung.Height + 30)
            LblSuchschluesselSuche.Location = New System.Drawing.Point(LblSuchschluessel3.Location.X, DataGridBemerkung.Location.Y + DataGridBemerkung.Height + 30)
            DataGridFormatieren(DataGridBemerkung)
            AddHandler DataGridBemerkung.Click, AddressOf DataGridBemerkung_Click
            AddHandler DataGridBemerkung.DoubleClick, AddressOf DataGridBemerkung_DoubleClick
            DataGridBemerkung.Show()
            bolFormatBemerkung = True
        End If

        ' A blank or whitespace-only search clears the grid in the Else branch instead of listing
        ' every remark.
        If TxtSuchBem.Text.Trim.Length > 0 Then
            myConnection2.ConnectionString = myConnectionString
            myConnection2.Open()

            SqlString = "Select mAdressen.AdressenId, mAdressen.Suchschluessel, mAdressenBemerkung.Bemerkung "
            SqlString += " FROM mAdressenBemerkung INNER JOIN mAdressen ON mAdressen.AdressenId = mAdressenBemerkung.AdressenId"
            SqlString += " Where mAdressenBemerkung.Bemerkung Like @Bemerkung "
            SqlString += " And mAdressenBemerkung.FirmaID = @FirmaId "
            SqlString += " Order By mAdressen.Suchschluessel"

            Dim myAdapter As SqlDataAdapter

            myAdapter = New SqlDataAdapter
            myAdapter = CreateSqlDataAdapter(myConnection2)

            myAdapter.SelectCommand.CommandText = SqlString

            ' The search text is wrapped in % so it matches anywhere in a remark. For example,
            ' "Dach" becomes "%Dach%". Any % or _ the user types also acts as a wildcard.
            myAdapter.SelectCommand.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 8000, "Bemerkung").Value = "%" & TxtSuchBem.Text & "%"
            myAdapter.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            myReader2 = myAdapter.SelectCommand.ExecuteReader()

            ' The select command's connection is closed before Fill. Fill opens a closed
            ' connection for the query and closes it again afterwards.
            myAdapter.SelectCommand.Connection.Close()

            ' Create a new DataTable
            Dim t As New DataTable
            ' The invariant culture keeps the table's sorting and comparisons the same whatever
            ' the user's regional settings are.
            t.Locale = System.Globalization.CultureInfo.InvariantCulture
            ' Fill the DataTable
            Dim r As Integer = myAdapter.Fill(t)
            ' Bound once filled: Mono's grid makes no columns for a table that gets them after binding.
            DataGridBemerkung.DataSource = t
            ' Fill returns the row count, which picks the status wording: 0 gives "Keine Einträge
            ' gefunden", 1 gives the singular "Eintrag" and 2 or more give the plural.
            If r = 0 Then
                ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
            ElseIf r > 1 Then
                ToolStripStatusLabel2.Text = r & " Einträge gefunden"
            Else
                ToolStripStatusLabel2.Text = r & " Eintrag gefunden"
            End If

            myConnection2.Close()
            FormatDataGridBemerkung()
        Else
            DataGridBemerkung.DataSource = Nothing
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resets the window title and clears all six address search filters, then reloads the address
    ''' list with no filter. Focus goes back to the search key box.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click

        Text = "Adressen bearbeiten"
        TxtSucheSuchschluessel.Text = ""
        TxtSucheOrt.Text = ""
        TxtSuchePLZ.Text = ""
        TxtSucheDiv.Text = ""
        TxtSucheTel.Text = ""
        TxtSucheEmail.Text = ""

        PopulateAdressen()
        TxtSucheSuchschluessel.Focus()
    End Sub

    ''' <summary>
    ''' Creates a new project for the loaded address, using the address's search key as the project
    ''' code and default values for every other column. Nothing is inserted unless the address has
    ''' been saved (intAdressenId not negative) and DatenUeberpruefung returns True.
    ''' </summary>
    Private Sub BtnProErstellen_Click(sender As Object, e As EventArgs) Handles BtnProErstellen.Click
        Dim strSqlDate As String = DateTime.Now
        If intAdressenId < 0 Then
            MsgBox("Bitte zuerst Adresse speichern!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End If
        If DatenUeberpruefung() = True Then
            Dim myCommand2 As SqlCommand = New SqlCommand()
            Dim myCommand3 As SqlCommand = New SqlCommand()
            Dim SqlString As String
            Dim SqlString2 As String
            ' With an empty search key nothing happens and no message is shown.
            If TxtSuchschluessel.Text.ToUpper.Trim.Length > 0 Then
                SqlString2 = "SELECT ProjekteId, ProjekteCode from mProjekte where ProjekteCode = @ProjekteCode"

                ' Open the Connection.
                Dim myConnection3 As SqlConnection = New SqlConnection
                myConnection3.ConnectionString = myConnectionString
                myConnection3.Open()
                myCommand3.Connection = myConnection3
                myCommand3.CommandText = SqlString2

                ' The code goes through FncText2 here and again at the insert, so the duplicate
                ' check compares the same value that will be stored.
                myCommand3.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = FncText2(TxtSuchschluessel.Text.Trim.ToUpper)

                ' ExecuteScalar returns ProjekteId from the first matching row. A positive id
                ' means a project with this code already exists, so the connection is closed and
                ' the insert is skipped.
                If myCommand3.ExecuteScalar() > 0 Then
                    Me.Refresh() ' damit man die ID der adressen sieht
                    MsgBox(gProjektBezeichnungEZ & " mit diesem Suchschlüssel bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    myConnection3.Close()
                    Exit Sub
                End If
                Dim Waehrung As Integer
                Dim intPNummer As Integer
                ' The project number is drawn automatically only when gProjektNrAktiv is set;
                ' otherwise 0 is kept, which becomes an empty number at the insert.
                If gProjektNrAktiv Then
                    intPNummer = NeueProjektNummerBestimmen()
                Else
                    intPNummer = 0
                End If
                Waehrung = WaehrungIdLesen(gLeitWaehrung)
                SqlString = "Insert Into mProjekte (FirmaId,ProjekteCode,AdressenId,ProjekteNummer,PersonenKonto,FibuKonto,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,Bemerkungen5,Bemerkungen6,RapportJahr,ProjekteGruppen,"
                SqlString += "AnsatzNummer,AnsatzBetrag,Budget,BudgetStd,Limite,LimiteStd,"
                SqlString += "MWSTBerechnen,Gesperrt,RabattRechnungen,RabattLeistungen,LeistungenGruppenId, WaehrungId, UpdatedBy,UpdatedDate,Status,Versandart)"
                SqlString += " Values (@FirmaId,@ProjekteCode,@AdressenId,@ProjekteNummer,@PersonenKonto,@FibuKonto,@Bemerkungen1,@Bemerkungen2,@Bemerkungen3,@Bemerkungen4,@Bemerkungen5,@Bemerkungen6,@RapportJahr,@ProjekteGruppen,"
                SqlString += "@AnsatzNummer,@AnsatzBetrag,@Budget,@BudgetStd,@Limite,@LimiteStd,"
                SqlString += "@MWSTBerechnen,@Gesperrt,@RabattRechnungen,@RabattLeistungen,@LeistungenGruppenId,@WaehrungId,@UpdatedBy,@UpdatedDate,@Status,@Versandart)"

                ' Create the CommandText and the CommandConnection.
                Try
                    myCommand2.Connection = myConnection3
                    myCommand2.CommandText = SqlString

                    myCommand2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommand2.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = FncText2(TxtSuchschluessel.Text.Trim.ToUpper)
                    myCommand2.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    ' Only a positive number is stored, as text. For example, 1234 becomes "1234",
                    ' while 0 stores an empty string.
                    If intPNummer > 0 Then 'nicht ='* wg automatischer ProjektNr 
                        myCommand2.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 10, "ProjekteNummer").Value = CStr(intPNummer)
                    Else
                        myCommand2.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 10, "ProjekteNummer").Value = ""
                    End If

                    ' The remaining columns get fixed defaults: zero amounts, budgets and
                    ' discounts, empty remark fields, rate number 1, shipping type 1, and the
                    ' flags and status set to "0". The project group comes from LeereProjektgruppe
                    ' and the currency from the lead currency.
                    myCommand2.Parameters.Add("@PersonenKonto", SqlDbType.Int, 4, "PersonenKonto").Value = 0
                    myCommand2.Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = 0
                    myCommand2.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 50, "Bemerkungen1").Value = ""
                    myCommand2.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 50, "Bemerkungen2").Value = ""
                    myCommand2.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 50, "Bemerkungen3").Value = ""
                    myCommand2.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 50, "Bemerkungen4").Value = ""
                    myCommand2.Parameters.Add("@Bemerkungen5", SqlDbType.VarChar, 50, "Bemerkungen5").Value = ""
                    myCommand2.Parameters.Add("@Bemerkungen6", SqlDbType.VarChar, 50, "Bemerkungen6").Value = ""
                    myCommand2.Parameters.Add("@RapportJahr", SqlDbType.VarChar, 4, "RapportJahr").Value = ""
                    myCommand2.Parameters.Add("@ProjekteGruppen", SqlDbType.VarChar, 40, "ProjekteGruppen").Value = LeereProjektgruppe()

                    myCommand2.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = 1
                    myCommand2.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 8, "AnsatzBetrag").Value = 0
                    myCommand2.Parameters.Add("@Budget", SqlDbType.Float, 8, "Budget").Value = 0
                    myCommand2.Parameters.Add("@BudgetStd", SqlDbType.Float, 8, "BudgetStd").Value = 0
                    myCommand2.Parameters.Add("@Limite", SqlDbType.Float, 8, "Limite").Value = 0.0
                    myCommand2.Parameters.Add("@LimiteStd", SqlDbType.Float, 8, "LimiteStd").Value = 0
                    myCommand2.Parameters.Add("@MWSTberechnen", SqlDbType.VarChar, 1, "MWSTberechnen").Value = "0"
                    myCommand2.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"
                    myCommand2.Parameters.Add("@RabattRechnungen", SqlDbType.Float, 8, "RabattRechnungen").Value = 0
                    myCommand2.Parameters.Add("@RabattLeistungen", SqlDbType.Float, 8, "RabattLeistungen").Value = 0
                    myCommand2.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = 0
                    myCommand2.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = Waehrung
                    myCommand2.Parameters.Add("@Versandart", SqlDbType.Int, 4, "Versandart").Value = 1
                    myCommand2.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    ' strSqlDate holds the time of the click as text, and it is converted back
                    ' when it is assigned to this DateTime parameter.
                    myCommand2.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strSqlDate
                    myCommand2.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"

                    myCommand2.ExecuteNonQuery()
                    MsgBox(gProjektBezeichnungEZ & " wurde erstellt!", MsgBoxStyle.Information, gSoftwareText)
                Catch ex As DataException
                    MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                Catch ex As SqlException
                    MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try

                ' The connection is closed here after the insert, whether it succeeded or a
                ' DataException or SqlException was shown.
                myConnection3.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collects all projects of the address whose search key is in TxtSuchschluessel, then opens
    ''' the project form filtered on them. gstrProjekteId receives every ProjekteId found, joined by
    ''' commas, and gAdressenIdProjekt receives the address id for that form.
    ''' </summary>
    Private Sub BtnProBearbeiten_Click(sender As Object, e As EventArgs) Handles BtnProBearbeiten.Click
        Cursor.Current = Cursors.AppStarting
        Dim i As Integer = 0
        Dim strCode As String = ""
        Dim stCode As String = ""
        Dim SqlString2 As String
        SqlString2 = "Select mProjekte.ProjekteCode, mProjekte.ProjekteId, mAdressen.AdressenId From mProjekte inner join mAdressen on mAdressen.AdressenID = mProjekte.AdressenID "
        SqlString2 += "where mAdressen.Suchschluessel = @Suchschluessel "
        Dim myReader2 As SqlDataReader

        Dim myConnection3 As SqlConnection = New SqlConnection
        Dim myCommand3 As SqlCommand = New SqlCommand()
        myConnection3.ConnectionString = myConnectionString
        myConnection3.Open()
        myCommand3.Connection = myConnection3
        myCommand3.CommandText = SqlString2

        myCommand3.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = TxtSuchschluessel.Text.Trim().ToUpper

        myReader2 = myCommand3.ExecuteReader()
        gstrProjekteId = ""
        ' i counts projects with a non-null code. stCode keeps the first code, and strCode lists
        ' at most six codes, one per line, then "..." once. For example, with 8 projects the
        ' message lists the first six codes, then "...", and reports 8.
        Do While myReader2.Read
            If Not IsDBNull(myReader2.Item(0)) Then
                If i <= 0 Then
                    stCode = myReader2.Item(0)
                End If
                If i < 6 Then
                    strCode += "- " & myReader2.Item(0)
                    strCode += Chr(13)
                ElseIf i = 6 Then
                    strCode += "..."
                End If
                i += 1
            End If
            If Not IsDBNull(myReader2.Item(1)) Then
                gstrProjekteId = gstrProjekteId & myReader2.Item(1) & ","
            End If
        Loop
        ' The trailing comma is trimmed. For example, ids 5 and 9 build "5,9," and end as "5,9".
        If gstrProjekteId.Trim.Length > 0 Then
            gstrProjekteId = Strings.Left(gstrProjekteId, gstrProjekteId.Length - 1)
        End If
        myReader2.Close()
        myConnection3.Close()
        ' The list of projects is shown only when there is more than one; a single project opens
        ' directly.
        If i > 1 Then
            MsgBox(i & " " & gProjektBezeichnungMZ & " zur Adresse gefunden: " & Chr(13) & strCode, MsgBoxStyle.Exclamation, gSoftwareText)
        End If
        gAdressenIdProjekt = AdressenIdLesen(TxtSuchschluessel.Text.Trim.ToUpper)

        ' The project form opens as a sibling MDI child of this form's MDI parent before its code
        ' box is set. GitterFormatieren is called after the code is filled in.
        Dim FrmProjekte As New FrmProjekte
        FrmProjekte.MdiParent = MdiParent
        FrmProjekte.Show()
        ' When more than one project was found, the project form opens with "**DIVERSE**"; otherwise
        ' the single project's code is shown, or none when no project exists.
        If i > 1 Then
            FrmProjekte.TxtProjektCode.Text = "**DIVERSE**"
        ElseIf stCode.Trim() Is "" Then   '=""
            MsgBox("Keine " & gProjektBezeichnungMZ & " zu dieser Adresse definiert!", MsgBoxStyle.Information, gSoftwareText)
            FrmProjekte.TxtProjektCode.Text = ""
        Else
            FrmProjekte.TxtProjektCode.Text = stCode
        End If
        FrmProjekte.GitterFormatieren()
        Try
            ' A NotImplementedException from arranging the MDI windows is shown as a message
            ' instead of ending the handler.
            GetMIDParent(Me.Parent).MdiFensterDarstellen("")
        Catch nie As NotImplementedException
            MsgBox(nie.Message, MsgBoxStyle.Information, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the contact persons dialog modally for the loaded address and disposes of it once it
    ''' closes. The wait cursor is reset before ShowDialog, so it does not stay on while the dialog
    ''' is open.
    ''' </summary>
    Private Sub BtnAnsprechpersonen_Click(sender As Object, e As EventArgs) Handles BtnAnsprechpersonen.Click
        Cursor.Current = Cursors.AppStarting
        Dim AnsprechForm = New FrmAdressenAnsprechpersonen
        AnsprechForm.intAdressenId = intAdressenId
        Cursor.Current = Cursors.Default
        AnsprechForm.ShowDialog(Me)
        AnsprechForm.Dispose()

    End Sub

    ''' <summary>
    ''' Loads the address selected in the grid into the form, then opens its projects through
    ''' BtnProBearbeiten_Click. That handler reads TxtSuchschluessel, so DatenLesen must run first.
    ''' </summary>
    Private Sub BtnProjekte_Click(sender As Object, e As EventArgs) Handles BtnProjekte.Click
        Dim strSuchschluessel As String = ""

        ' gIntRow keeps its earlier value when no row is selected. A negative index is replaced by
        ' row 0 if the grid has rows. For example, with 12 rows and gIntRow = -1, the first row is
        ' used.
        gfIntAnzahl = DataGridAdressen.Rows.Count
        If DataGridAdressen.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridAdressen.ActiveRow) Then
                gIntRow = DataGridAdressen.ActiveRow.Index
            End If
        End If
        If gfIntAnzahl > 0 And gIntRow < 0 Then gIntRow = 0
        If gIntRow >= 0 And gIntRow < gfIntAnzahl Then
            ' Column 1 of the grid row holds the search key passed to DatenLesen.
            strSuchschluessel = DataGridAdressen.DisplayLayout.Rows(gIntRow).Cells(1).Value
        Else
            gIntRow = 0
        End If
        DatenLesen(strSuchschluessel)

        BtnProBearbeiten_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Picks a related address in a modal selection dialog. Only on OK is page 5 marked changed,
    ''' the chosen id stored in intUnterId and its text shown in LbAdresse.
    ''' </summary>
    Private Sub BtnAdresse5_Click(sender As Object, e As EventArgs) Handles BtnAdresse5.Click
        ' Adresse Suchen
        Cursor.Current = Cursors.AppStarting
        Dim AdressenWahlForm = New FrmAdressenWahl
        AdressenWahlForm.TopMost = True
        Cursor.Current = Cursors.Default
        If AdressenWahlForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Seite5Geaendert()

            intUnterId = AdressenWahlForm.intAdrWahlId

            LbAdresse.Text = AdressenLesen(intUnterId, False, False, False, False)
        End If
        AdressenWahlForm.Dispose()
    End Sub

    ''' <summary>
    ''' Confirms the address in the grid by running the same code as a double click. intRowIndex
    ''' starts at 0 when no row is selected, so the first row is used as long as the grid has rows.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim intRowIndex As Integer
        Dim intRowCount As Integer = DataGridAdressen.Rows.Count
        If DataGridAdressen.Selected.Rows.Count > 0 Then
            If Not IsNothing(DataGridAdressen.ActiveRow) Then
                intRowIndex = DataGridAdressen.ActiveRow.Index
            End If
        End If
        ' A negative active index with rows present also falls back to the first row, which is
        ' scrolled into view and selected before the double-click handler reads it.
        If intRowIndex < 0 And intRowCount > 0 Then
            intRowIndex = 0
            DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(0))
            DataGridAdressen.Rows(0).Selected = True
        End If
        ' With an empty grid, 0 is not below a row count of 0, so the user is asked to choose an
        ' address.
        If intRowIndex >= 0 And intRowIndex < intRowCount Then
            DataGridAdressen_DoubleClick(sender, e)
        Else
            MsgBox("Bitte eine Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Loads the current sub-address into the page 5 fields and switches that page to edit mode.
    ''' CurrentCellAddress.Y is -1 when the grid has no current cell, which leads to the message
    ''' instead.
    ''' </summary>
    Private Sub BtnChange5_Click(sender As Object, e As EventArgs) Handles BtnChange5.Click
        Cursor.Current = Cursors.AppStarting
        Dim intUnterAdrId As Integer
        Dim intRowCount As Integer = DataGridUnterAdressen.Rows.Count
        Dim intRowIndex As Integer = DataGridUnterAdressen.CurrentCellAddress.Y
        If intRowIndex >= 0 And intRowIndex < intRowCount Then
            ' Column 2 of the sub-address grid holds the sub-address id.
            intUnterAdrId = DataGridUnterAdressen.Item(2, intRowIndex).Value
            ' Daten in Felder lesen
            DatenLesen5(intUnterAdrId)
            ' The code of the loaded sub-address is remembered in upper case right after
            ' DatenLesen5 has filled CmbCode5.
            strUnterAdressenCode = CmbCode5.Text.Trim.ToUpper
            Seite5Geaendert()
            strModeA = "Edit"
        Else
            MsgBox("Bitte Adresse wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the current address group. It uses the first row when no cell is
    ''' current, and shows a message and stops when the grid is empty.
    ''' </summary>
    Private Sub BtnChange6_Click(sender As Object, e As EventArgs) Handles BtnChange6.Click
        '  Adressengruppe Change
        '----------------------
        'Records wurden bereits geladen
        Dim strIndex As String
        Dim intRowIndex As Integer
        Dim intRowCount As Integer = DataGridAdressenGruppen.Rows.Count
        intRowIndex = DataGridAdressenGruppen.CurrentCellAddress.Y
        If intRowIndex >= 0 And intRowIndex < intRowCount Then
        ElseIf intRowIndex < 0 And intRowCount > 0 Then
            intRowIndex = 0
        Else
            MsgBox("Bitte eine Adressgruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If

        If intRowIndex >= 0 And intRowIndex < intRowCount Then
            Cursor.Current = Cursors.AppStarting
            strIndex = DataGridAdressenGruppen.Item(1, intRowIndex).Value 'Codespalte wird nicht gezeigt, d.h. Familiennamenspalte !!!!

            ' Setting this form's DialogResult to None, both before and after the child dialog,
            ' means it is not closed if it is itself shown modally, since any other value would
            ' close it.
            DialogResult = DialogResult.None
            Dim AdresseGruppeForm As New FrmAdressenGruppen
            AdresseGruppeForm.strCode = strIndex
            AdresseGruppeForm.ToolStripStatusLabel1.Text = "Ändern"
            AdresseGruppeForm.DatenLesen()
            Cursor.Current = Cursors.Default
            ' Only on OK is the group list reloaded and the edited group selected again by its
            ' code.
            If AdresseGruppeForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PopulateAdressengruppen()
                ZeileMarkierenAdressenGruppen(strIndex)
            End If
            AdresseGruppeForm.Dispose()
            DialogResult = DialogResult.None
        Else
            MsgBox("Bitte zuerst eine Gruppe wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Clears the group code and text filters; no requery is started here.
    ''' </summary>
    Private Sub BtnAlle6_Click(sender As Object, e As EventArgs) Handles BtnAlle6.Click
        TxtSucheCode.Text = ""
        TxtSucheText.Text = ""
    End Sub

    ''' <summary>
    ''' Edits the address's group membership in a dialog. The current groups are turned into a
    ''' string, passed in, and read back on OK. The list box is then refreshed and page 1 is marked
    ''' changed.
    ''' </summary>
    Private Sub BtnAdresse_Click(sender As Object, e As EventArgs) Handles BtnAdresse.Click
        Cursor.Current = Cursors.AppStarting
        strAdressGruppen = AdressGruppenZuString()
        Dim Form = New FrmAdressgruppen
        Form.strPAdrgru = strAdressGruppen
        Form.strPSuchschluessel = ""
        Cursor.Current = Cursors.Default
        If Form.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAdressGruppen = Form.strPAdrgru
            AdressenGruppenLesen(strAdressGruppen)
            LbAdressgruppen.Refresh()
            Seite1Geaendert()
        End If
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the clicked sub-address into the page 5 fields without entering edit mode. The id in
    ''' column 2 is read as text, and an empty value is ignored.
    ''' </summary>
    Private Sub DataGridUnterAdressen_Click(sender As Object, e As EventArgs)
        Dim strIndex As String
        Dim intUnterAdrId As Integer
        Dim intRowCount As Integer = DataGridUnterAdressen.Rows.Count
        Dim intRowIndex As Integer = DataGridUnterAdressen.CurrentCellAddress.Y
        If intRowIndex >= 0 And intRowIndex < intRowCount Then
            strIndex = DataGridUnterAdressen.Item(2, intRowIndex).Value
            If strIndex.Trim.Length > 0 Then
                intUnterAdrId = CInt(strIndex)
                ' Daten in Felder lesen
                DatenLesen5(intUnterAdrId)
            End If
        End If
    End Sub


    ''' <summary>
    ''' A double click does the same as the change button, so it also switches page 5 to edit mode.
    ''' </summary>
    Private Sub DataGridUnterAdressen_DoubleClick(sender As Object, e As EventArgs)
        BtnChange5_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Saves page 2 first and locks its fields afterwards. Locking first would leave the user
    ''' unable to correct the data if saving needed input.
    ''' </summary>
    Private Sub BtnSpeichern2_Click(sender As Object, e As EventArgs) Handles BtnSpeichern2.Click
        DatenSpeichern2()
        Seite2Sperren()
    End Sub

    ''' <summary>
    ''' Same order as page 2: DatenSpeichern3 runs before Seite3Sperren locks the fields.
    ''' </summary>
    Private Sub BtnSpeichern3_Click(sender As Object, e As EventArgs) Handles BtnSpeichern3.Click
        DatenSpeichern3()
        Seite3Sperren()
    End Sub
End Class
