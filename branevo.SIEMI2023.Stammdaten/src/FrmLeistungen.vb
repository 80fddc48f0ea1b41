Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Maintains the services (mLeistungen) of the company in gFirma: the overview lists them, the
''' detail page edits the chosen one or a new one. The pages "Textkonserven" and "Währung" list
''' the text snippets and currencies and open FrmTextKons and FrmWaehrung to edit them.
''' </summary>
Public Class FrmLeistungen

    ''' <summary>0 while a new service is entered, else the LeistungenId of the service edited.</summary>
    Public intLeistungenId As Integer

    Private Sub FrmLeistungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' The VAT codes are loaded before any service is read, so the VAT box already has its
        ' items when DatenLesen sets its text.
        MWSTLesen()
        PopulateDataGrid()
        PopulateTextKons()
        PopulateWaehrung()
    End Sub

    Private Sub MWSTLesen()
        CmbMWST.Items.Clear()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT MWSTCode FROM dMWST ORDER BY MWSTCode", cnn)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        If Not rdr.IsDBNull(0) Then CmbMWST.Items.Add(CStr(rdr.GetValue(0)))
                    End While
                End Using
            End Using
        End Using
    End Sub

    Private Shared Function TabelleLesen(strSql As String, intFirma As Integer, Optional strSuche As String = "") As DataTable
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(strSql, myConnectionString)
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = intFirma
            da.SelectCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 60, "Suche").Value = strSuche & "%"
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Public Sub PopulateDataGrid()
        Dim dt As DataTable = TabelleLesen("SELECT mLeistungen.LeistungenId, mLeistungen.LeistungenCode AS Code, mLeistungen.Bezeichnung, mLeistungen.Gruppe, " &
                                           "mLeistungen.Einheit, dMWST.MWSTCode AS MWST, mLeistungen.Gesperrt FROM mLeistungen " &
                                           "LEFT JOIN dMWST ON mLeistungen.MWSTId = dMWST.MWSTId WHERE mLeistungen.FirmaId = @FirmaId " &
                                           "AND (CAST(mLeistungen.LeistungenCode AS VARCHAR(10)) LIKE @Suche OR mLeistungen.Bezeichnung LIKE @Suche) " &
                                           "ORDER BY mLeistungen.LeistungenCode", gFirma, TxtSuche.Text.Trim)
        DataGridLeistungen.DataSource = dt
        ' The grid may not have its columns yet when it is bound. The guard avoids indexing
        ' missing columns, and Gitter_DataBindingComplete applies the same layout once the columns
        ' exist.
        If DataGridLeistungen.ColumnCount > 2 Then
            DataGridLeistungen.Columns(0).Visible = False
            DataGridLeistungen.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
        ' The count covers only the rows that match the current search, not all services of the
        ' company.
        ToolStripStatusLabel1.Text = dt.Rows.Count & " Leistungen"
    End Sub

    Public Sub PopulateTextKons()
        DataGridTextKons.DataSource = TabelleLesen("SELECT TextKonservenId, Code, Text FROM mTextkonserven WHERE FirmaId = @FirmaId ORDER BY Code", gFirma)
        If DataGridTextKons.ColumnCount > 2 Then
            DataGridTextKons.Columns(0).Visible = False
            DataGridTextKons.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    Public Sub PopulateWaehrung()
        DataGridWaehrung.DataSource = TabelleLesen("SELECT WaehrungId, Code, Faktor FROM mWaehrung WHERE FirmaId = @FirmaId ORDER BY Code", gFirma)
        If DataGridWaehrung.ColumnCount > 2 Then
            DataGridWaehrung.Columns(0).Visible = False
            DataGridWaehrung.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    ''' <summary>
    ''' A grid on a page not yet shown gets its columns only when it is bound (Mono); the id column
    ''' is hidden then as well.
    ''' </summary>
    Private Sub Gitter_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridLeistungen.DataBindingComplete, DataGridTextKons.DataBindingComplete, DataGridWaehrung.DataBindingComplete
        Dim dg As DataGridView = CType(sender, DataGridView)
        If dg.ColumnCount > 2 Then
            dg.Columns(0).Visible = False
            dg.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If
    End Sub

    Private Sub TxtSuche_TextChanged(sender As Object, e As EventArgs) Handles TxtSuche.TextChanged
        ' Every keystroke in the search box queries the database again and rebinds the overview.
        PopulateDataGrid()
    End Sub

    Public Sub FelderNeu()
        ' Resetting the id to 0 is what makes the next DatenSpeichern insert a new row rather than
        ' update one.
        intLeistungenId = 0
        UneCode.Value = 0
        TxtBezeichnung.Text = ""
        TxtGruppe.Text = ""
        TxtEinheit.Text = ""
        CmbMWST.Text = ""
        TxtFibuKonto.Text = ""
        ' A factor of 1 is the default here and in DatenLesen, where a NULL factor also gives 1.
        UneFaktor.Value = 1
        CbIntern.Checked = False
        CbGesperrt.Checked = False
    End Sub

    ''' <summary>
    ''' Loads the service intId into the detail page.
    ''' </summary>
    Public Sub DatenLesen(intId As Integer)
        ' The fields and the id are cleared first. If intId finds no row, the form is left in the
        ' new-service state and a save inserts.
        FelderNeu()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Gruppe, mLeistungen.Einheit, dMWST.MWSTCode, " &
                                        "mLeistungen.FibuKonto, mLeistungen.Faktor, mLeistungen.Intern, mLeistungen.Gesperrt FROM mLeistungen " &
                                        "LEFT JOIN dMWST ON mLeistungen.MWSTId = dMWST.MWSTId WHERE mLeistungen.LeistungenId = @LeistungenId", cnn)
                cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intId
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        ' The id is taken over only when the row exists.
                        intLeistungenId = intId
                        UneCode.Value = If(rdr.IsDBNull(0), 0, CInt(rdr.GetValue(0)))
                        TxtBezeichnung.Text = If(rdr.IsDBNull(1), "", CStr(rdr.GetValue(1)))
                        TxtGruppe.Text = If(rdr.IsDBNull(2), "", CStr(rdr.GetValue(2)))
                        TxtEinheit.Text = If(rdr.IsDBNull(3), "", CStr(rdr.GetValue(3)))
                        CmbMWST.Text = If(rdr.IsDBNull(4), "", CStr(rdr.GetValue(4)))
                        TxtFibuKonto.Text = If(rdr.IsDBNull(5), "", CStr(rdr.GetValue(5)))
                        UneFaktor.Value = If(rdr.IsDBNull(6), 1, CDbl(rdr.GetValue(6)))
                        ' Intern is read through Val, so any non-zero number checks the box.
                        ' Gesperrt below counts only the exact text "1", which is what
                        ' DatenSpeichern writes.
                        CbIntern.Checked = Not rdr.IsDBNull(7) AndAlso Val(CStr(rdr.GetValue(7))) <> 0
                        CbGesperrt.Checked = Not rdr.IsDBNull(8) AndAlso CStr(rdr.GetValue(8)) = "1"
                    End If
                End Using
            End Using
        End Using
        ' When no row was found, the title shows code 0 and an empty description.
        Text = "Leistungen bearbeiten - " & UneCode.Value & " " & TxtBezeichnung.Text
    End Sub

    ''' <summary>
    ''' Saves the detail page: an insert when intLeistungenId is 0, else an update. Code and
    ''' description are required, and a code may stand only once in the company. The code has six
    ''' digits, as the reports, projects and evaluations read it (Left(text, 6)).
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim intCode As Integer = CInt(UneCode.Value)
        ' The range admits exactly the six-digit codes. 99999 is rejected, while 100000 and 999999
        ' pass.
        If intCode < 100000 Or intCode > 999999 Then
            MsgBox("Bitte Leistungscode von 100000 bis 999999 eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        If TxtBezeichnung.Text.Trim.Length = 0 Then
            MsgBox("Bitte Bezeichnung eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The count leaves out the row being edited, so saving a service with its own
            ' unchanged code is not a duplicate. The same code in another company is not counted
            ' either.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mLeistungen WHERE FirmaId = @FirmaId AND LeistungenCode = @LeistungenCode AND LeistungenId <> @LeistungenId", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intCode
                cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Leistungscode bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            Dim strSql As String
            ' A positive id means the row exists and is updated. 0 means a new row is inserted,
            ' with StundenAnsatzNr and Status fixed at 0.
            If intLeistungenId > 0 Then
                strSql = "UPDATE mLeistungen SET LeistungenCode = @LeistungenCode, MWSTId = @MWSTId, Bezeichnung = @Bezeichnung, Gruppe = @Gruppe, " &
                    "Einheit = @Einheit, FibuKonto = @FibuKonto, Faktor = @Faktor, Intern = @Intern, Gesperrt = @Gesperrt, " &
                    "UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate WHERE LeistungenId = @LeistungenId"
            Else
                strSql = "INSERT INTO mLeistungen (LeistungenCode, FirmaId, MWSTId, Bezeichnung, Gruppe, Einheit, FibuKonto, Faktor, Intern, Gesperrt, " &
                    "StundenAnsatzNr, UpdatedBy, UpdatedDate, Status) VALUES (@LeistungenCode, @FirmaId, @MWSTId, @Bezeichnung, @Gruppe, @Einheit, " &
                    "@FibuKonto, @Faktor, @Intern, @Gesperrt, 0, @UpdatedBy, @UpdatedDate, 0)"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                ' Each parameter is added for both statements. The insert ignores @LeistungenId,
                ' and the update ignores @FirmaId, so FirmaId never changes on update.
                With cmd.Parameters
                    .Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = intCode
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' An empty VAT box stores 0. Otherwise the id is looked up from the code text
                    ' by MWSTIdLesen.
                    .Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = If(CmbMWST.Text.Trim.Length > 0, MWSTIdLesen(CmbMWST.Text.Trim), 0)
                    .Add("@Bezeichnung", SqlDbType.VarChar, 50, "Bezeichnung").Value = FncText(TxtBezeichnung.Text.Trim)
                    .Add("@Gruppe", SqlDbType.VarChar, 1, "Gruppe").Value = FncText(TxtGruppe.Text.Trim)
                    .Add("@Einheit", SqlDbType.VarChar, 10, "Einheit").Value = FncText(TxtEinheit.Text.Trim)
                    ' Val reads only the leading number of the text, so "3200x" stores 3200 and
                    ' text without digits stores 0.
                    .Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = CInt(Val(TxtFibuKonto.Text.Trim))
                    .Add("@Faktor", SqlDbType.Float, 8, "Faktor").Value = CDbl(UneFaktor.Value)
                    .Add("@Intern", SqlDbType.Float, 8, "Intern").Value = If(CbIntern.Checked, 1, 0)
                    .Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = If(CbGesperrt.Checked, "1", "0")
                    .Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    .Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                    .Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                End With
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' After an insert, the new row's id is found by its code, which the duplicate check has
        ' just made unique in the company. The form then edits that row, so a second save updates
        ' instead of inserting again.
        If intLeistungenId = 0 Then intLeistungenId = LeistungenIdLesen(intCode)
        Return True
    End Function

    ''' <summary>
    ''' Deletes the service intLeistungenId; refused while time reports use it.
    ''' </summary>
    Public Function DatenLoeschen() As Boolean
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The usage check in mRapporte looks only at the service id.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mRapporte WHERE LeistungenId = @LeistungenId", cnn)
                cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Leistung wird in Rapporten verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            ' The delete is also bound to the current company, so an id from another company
            ' deletes nothing.
            Using cmd As New SqlCommand("DELETE FROM mLeistungen WHERE LeistungenId = @LeistungenId AND FirmaId = @FirmaId", cnn)
                cmd.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "LeistungenId").Value = intLeistungenId
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The form is cleared after deleting, so a following save would insert a new service, not
        ' update the deleted one.
        FelderNeu()
        Return True
    End Function

    Private Function GewaehlteId(dg As DataGridView) As Integer
        If dg.CurrentRow Is Nothing Then Return 0
        ' Cell 0 is the hidden id column of each grid.
        Return CInt(dg.CurrentRow.Cells(0).Value)
    End Function

    ''' <summary>
    ''' Double-clicking the overview and the OK button both open the selected service on the detail
    ''' page.
    ''' </summary>
    Private Sub DataGridLeistungen_DoubleClick(sender As Object, e As EventArgs) Handles DataGridLeistungen.DoubleClick, BtnOK.Click
        Dim intId As Integer = GewaehlteId(DataGridLeistungen)
        If intId = 0 Then
            MsgBox("Bitte eine Leistung wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        DatenLesen(intId)
        TabControl1.SelectedTab = TabPage2
    End Sub

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click, BtnNeu1.Click
        FelderNeu()
        Text = "Leistungen bearbeiten - neu"
        TabControl1.SelectedTab = TabPage2
        UneCode.Focus()
    End Sub

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            If DatenSpeichern() Then
                PopulateDataGrid()
                ' Reading the row again after saving shows the stored values, for example the
                ' trimmed texts, and sets the title. After an insert, intLeistungenId already
                ' holds the new id.
                DatenLesen(intLeistungenId)
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click, BtnDelete1.Click
        ' The overview's delete button takes the id from the selected grid row. The detail page's
        ' button deletes the service loaded there, or stops at id 0 while a new one is being
        ' entered.
        If sender Is BtnDel Then intLeistungenId = GewaehlteId(DataGridLeistungen)
        If intLeistungenId <= 0 Then
            MsgBox("Bitte eine Leistung wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        If MsgBox("Leistung löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            Try
                If DatenLoeschen() Then
                    PopulateDataGrid()
                    TabControl1.SelectedTab = TabPage1
                End If
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
            End Try
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click, BtnClose1.Click, BtnClose3.Click, BtnClose4.Click
        Close()
    End Sub

    ' ---- Textkonserven: FrmTextKons edits one snippet, found by its code (strSuche).
    Private Sub TextKonsBearbeiten(strCode As String)
        Dim frm As New FrmTextKons
        frm.strSuche = strCode
        ' With an empty code, the new FrmTextKons gets DatenLoeschen instead of DatenLesen.
        If strCode.Length > 0 Then frm.DatenLesen() Else frm.DatenLoeschen()
        ' The snippet list is reloaded only when the dialog ends with OK.
        If frm.ShowDialog(Me) = DialogResult.OK Then PopulateTextKons()
        ' A form shown with ShowDialog is not disposed on closing, so it is disposed here.
        frm.Dispose()
    End Sub

    Private Sub BtnNeuText_Click(sender As Object, e As EventArgs) Handles BtnNeuText.Click
        TextKonsBearbeiten("")
    End Sub

    Private Sub BtnChangeText_Click(sender As Object, e As EventArgs) Handles BtnChangeText.Click, DataGridTextKons.DoubleClick
        If DataGridTextKons.CurrentRow Is Nothing Then
            MsgBox("Bitte eine Textkonserve wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ' Cell 1 is the Code column, which FrmTextKons uses to find the snippet.
        TextKonsBearbeiten(CStr(DataGridTextKons.CurrentRow.Cells(1).Value))
    End Sub

    Private Sub BtnDeleteText_Click(sender As Object, e As EventArgs) Handles BtnDeleteText.Click
        Dim intId As Integer = GewaehlteId(DataGridTextKons)
        ' Nothing is deleted unless a row is selected (id > 0) and the user confirms.
        If intId > 0 AndAlso MsgBox("Textkonserve löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            ZeileLoeschen("DELETE FROM mTextkonserven WHERE TextKonservenId = @Id", intId)
            PopulateTextKons()
        End If
    End Sub

    ' ---- Währung: FrmWaehrung edits one currency, found by its code (strSuche).
    Private Sub WaehrungBearbeiten(strCode As String)
        Dim frm As New FrmWaehrung
        frm.strSuche = strCode
        ' With an empty code, the new FrmWaehrung gets DatenLoeschen instead of DatenLesen.
        If strCode.Length > 0 Then frm.DatenLesen() Else frm.DatenLoeschen()
        If frm.ShowDialog(Me) = DialogResult.OK Then PopulateWaehrung()
        frm.Dispose()
    End Sub

    Private Sub BtnNeuW_Click(sender As Object, e As EventArgs) Handles BtnNeuW.Click
        WaehrungBearbeiten("")
    End Sub

    Private Sub BtnChangeW_Click(sender As Object, e As EventArgs) Handles BtnChangeW.Click, DataGridWaehrung.DoubleClick
        If DataGridWaehrung.CurrentRow Is Nothing Then
            MsgBox("Bitte eine Währung wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Exit Sub
        End If
        ' Cell 1 is the Code column, which FrmWaehrung uses to find the currency.
        WaehrungBearbeiten(CStr(DataGridWaehrung.CurrentRow.Cells(1).Value))
    End Sub

    Private Sub BtnDeleteW_Click(sender As Object, e As EventArgs) Handles BtnDeleteW.Click
        Dim intId As Integer = GewaehlteId(DataGridWaehrung)
        If intId > 0 AndAlso MsgBox("Währung löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gSoftwareText) = MsgBoxResult.Yes Then
            ' The currency is deleted by its id alone, with no further check on its use.
            ZeileLoeschen("DELETE FROM mWaehrung WHERE WaehrungId = @Id", intId)
            PopulateWaehrung()
        End If
    End Sub

    Private Sub ZeileLoeschen(strSql As String, intId As Integer)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "Id").Value = intId
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub FrmLeistungen_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' The help pages are numbered as the original tabs: Textkonserven 3, Währung 4.
        Dim intRegister As Short = CShort(TabControl1.SelectedIndex)
        ' Tab indexes 0 and 1 keep their help numbers, while 2 and 3 are shifted up by one.
        If intRegister >= 2 Then intRegister += 1S
        Help.ShowHelp(Me, HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Me.Name, intRegister))
    End Sub

End Class
