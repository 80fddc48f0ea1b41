Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten

Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the search form: the filter fields on top, the result panel (the grid is added to
    ''' PanelSuche on the first search) and the status bar below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New ToolTip(components)
        StatusBar1 = New StatusBar()
        StatusBarPanel1 = New StatusBarPanel()
        StatusBarPanel2 = New StatusBarPanel()
        StatusBarPanel3 = New StatusBarPanel()
        PanelSuche = New Panel()
        LblKurzz = New Label()
        CmbKurzzeichen = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        LblProjekt = New Label()
        CmbProjekteCode = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        LblProjektNr = New Label()
        CmbProjekteNummer = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        btnProSuchen = New Button()
        Label10 = New Label()
        DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Label11 = New Label()
        DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Label1 = New Label()
        CmbVonLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Label4 = New Label()
        CmbBisLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        lblRapJahr = New Label()
        TxtRapJahr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        LblAnzahl = New Label()
        UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Label2 = New Label()
        uneRapId = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        LblKommentar = New Label()
        TxtKommentar = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        LblBemerkung = New Label()
        TxtBemerkung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        GroupBox1 = New GroupBox()
        rbRapport = New RadioButton()
        RbAufgaben = New RadioButton()
        RbBudget = New RadioButton()
        CbnurStd = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        lblResult = New Label()
        btnSuchen = New Infragistics.Win.Misc.UltraButton()
        BtnWahl = New Infragistics.Win.Misc.UltraButton()
        btnChange = New Infragistics.Win.Misc.UltraButton()
        BtnCopy = New Infragistics.Win.Misc.UltraButton()
        BtnDelete = New Infragistics.Win.Misc.UltraButton()
        BtnDrucken = New Button()
        BtnClose = New Infragistics.Win.Misc.UltraButton()
        SuspendLayout()

        ' The filter fields, in rows of label and field.
        Dim lbl() As Label = {LblKurzz, LblProjekt, LblProjektNr, Label10, Label11, Label1, Label4, lblRapJahr, LblAnzahl, Label2, LblKommentar, LblBemerkung}
        Dim txt() As String = {"Kurzzeichen", "Projekt", "Projekt-Nr.", "von Datum", "bis Datum", "von Leistung", "bis Leistung", "Jahr", "Anzahl", "Rapport-ID", "Kommentar", "Bemerkung"}
        Dim fld() As Control = {CmbKurzzeichen, CmbProjekteCode, CmbProjekteNummer, DtpVonDat, DtpBisDat, CmbVonLst, CmbBisLst, TxtRapJahr, UneAnzahl, uneRapId, TxtKommentar, TxtBemerkung}
        For i As Integer = 0 To lbl.Length - 1
            Dim intCol As Integer = i Mod 3
            Dim intRow As Integer = i \ 3
            lbl(i).Text = txt(i)
            lbl(i).Location = New Point(8 + intCol * 300, 12 + intRow * 28)
            lbl(i).Size = New Size(95, 20)
            fld(i).Location = New Point(105 + intCol * 300, 10 + intRow * 28)
            fld(i).Size = New Size(185, 21)
            fld(i).TabIndex = i
            Controls.Add(lbl(i))
            Controls.Add(fld(i))
        Next
        CmbProjekteCode.Size = New Size(160, 21)
        btnProSuchen.Text = "..."
        btnProSuchen.Location = New Point(267 + 300, 38)
        btnProSuchen.Size = New Size(24, 21)
        btnProSuchen.TabIndex = 20
        Controls.Add(btnProSuchen)

        GroupBox1.Text = "Art"
        GroupBox1.Location = New Point(905, 4)
        GroupBox1.Size = New Size(120, 90)
        rbRapport.Text = "Rapport"
        rbRapport.Checked = True
        rbRapport.Location = New Point(8, 16)
        rbRapport.Size = New Size(100, 20)
        RbAufgaben.Text = "Aufgaben"
        RbAufgaben.Location = New Point(8, 38)
        RbAufgaben.Size = New Size(100, 20)
        RbBudget.Text = "Budget"
        RbBudget.Location = New Point(8, 60)
        RbBudget.Size = New Size(100, 20)
        GroupBox1.Controls.AddRange(New Control() {rbRapport, RbAufgaben, RbBudget})
        Controls.Add(GroupBox1)
        CbnurStd.Text = "nur Stunden"
        CbnurStd.Location = New Point(905, 100)
        CbnurStd.Size = New Size(120, 20)
        Controls.Add(CbnurStd)

        ' The buttons in one row below the fields.
        Dim btn() As Control = {btnSuchen, BtnWahl, btnChange, BtnCopy, BtnDelete, BtnDrucken, BtnClose}
        Dim btnTxt() As String = {"&Suchen", "&Wählen", "&Ändern", "&Kopieren", "&Löschen", "&Export", "&Schliessen"}
        For i As Integer = 0 To btn.Length - 1
            btn(i).Text = btnTxt(i)
            btn(i).Location = New Point(8 + i * 100, 128)
            btn(i).Size = New Size(92, 25)
            btn(i).TabIndex = 30 + i
            Controls.Add(btn(i))
        Next
        lblResult.Location = New Point(720, 132)
        lblResult.Size = New Size(180, 20)
        Controls.Add(lblResult)

        PanelSuche.Location = New Point(0, 160)
        PanelSuche.Size = New Size(1040, 400)
        PanelSuche.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(PanelSuche)

        StatusBar1.ShowPanels = True
        StatusBar1.Panels.AddRange(New StatusBarPanel() {StatusBarPanel1, StatusBarPanel2, StatusBarPanel3})
        StatusBarPanel1.Text = "Rapporte suchen"
        StatusBarPanel2.AutoSize = StatusBarPanelAutoSize.Spring
        Controls.Add(StatusBar1)

        AcceptButton = btnSuchen
        ClientSize = New Size(1040, 590)
        Name = "FrmRapporteSuchen"
        Text = "Rapporte suchen"
        StartPosition = FormStartPosition.Manual
        ResumeLayout(False)
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Fills both project combos with the firm's projects, each item keyed by ProjekteId.
    ''' </summary>
    Private Sub PopulateProjekte()
        ' Loads the projects of the firm in gFirma, ordered by code, into both project combos.
        ' Each item in both lists uses ProjekteId as its DataValue, so SetProjekteCodeItem and
        ' SetProjekteNummerItem can pair a code with its number by comparing ids.
        Dim MyConnection As New SqlConnection(myConnectionString)
        Dim MyCommand As New SqlCommand("SELECT ProjekteId, ProjekteCode, ProjekteNummer FROM mProjekte WHERE FirmaId = @FirmaId ORDER BY ProjekteCode", MyConnection)
        MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        Try
            MyConnection.Open()
            Dim MyReader As SqlDataReader = MyCommand.ExecuteReader()
            CmbProjekteCode.Items.Clear()
            CmbProjekteNummer.Items.Clear()
            Do While MyReader.Read()
                ' A row with no code is left out of both combos, so both lists hold the same
                ' projects in the same order. A missing number becomes an empty entry rather than
                ' being skipped.
                If Not MyReader.IsDBNull(1) Then
                    CmbProjekteCode.Items.Add(MyReader.GetValue(0), MyReader.GetString(1))
                    If MyReader.IsDBNull(2) Then
                        CmbProjekteNummer.Items.Add(MyReader.GetValue(0), "")
                    Else
                        CmbProjekteNummer.Items.Add(MyReader.GetValue(0), MyReader.GetString(2))
                    End If
                End If
            Loop
            MyReader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        ' These lines run after the Try block, so they also run after a SqlException has been
        ' shown.
        MyCommand.Dispose()
        MyConnection.Close()
        MyConnection.Dispose()
    End Sub

    ''' <summary>
    ''' The ids of the selected rows as a comma list, or the active row's id; "" for none.
    ''' </summary>
    Private Function GewaehlteRapporteIds() As String
        ' Selected rows take precedence over the active row, and cell 0 holds the id. For example,
        ' selected rows with ids 12 and 15 give "12,15"; with no selection but an active row of id
        ' 7, the result is "7".
        Dim strIds As String = ""
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In DataGridRapport.Selected.Rows
            ' IIf puts a comma before each id except the first.
            strIds &= IIf(strIds = "", "", ",") & CInt(row.Cells(0).Value)
        Next
        If strIds = "" AndAlso DataGridRapport.ActiveRow IsNot Nothing Then
            strIds = CStr(CInt(DataGridRapport.ActiveRow.Cells(0).Value))
        End If
        Return strIds
    End Function

    Private Sub BtnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        Dim strIds As String = GewaehlteRapporteIds()
        ' An empty list means there is neither a selection nor an active row.
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' The copy dialog starts from the report number and employee of the active row.
        Dim objAktiv As Infragistics.Win.UltraWinGrid.UltraGridRow = DataGridRapport.ActiveRow
        ' Selected rows exist whenever strIds is non-empty and there is no active row, so Rows(0)
        ' is always present here.
        If objAktiv Is Nothing Then objAktiv = DataGridRapport.Selected.Rows(0)
        ' Cells 4 and 17 of that row, and its FakturenArt, are stored in shared globals before the
        ' dialog is created.
        gRapporteKurzzF = CStr(objAktiv.Cells(4).Value).Trim
        gRapporteNrF = CStr(objAktiv.Cells(17).Value)
        gFakturenArt = RapportFakturenArt(CInt(objAktiv.Cells(0).Value))
        Dim frmKopieren As New FrmRapporteAuswahlKopieren
        frmKopieren.strRapporteIds = strIds
        ' The kind code is 2 for Aufgaben, 3 for Budget, and otherwise 1 for Rapport.
        frmKopieren.intArt = If(RbAufgaben.Checked, 2, If(RbBudget.Checked, 3, 1))
        ' PopulateDaten is called only after strRapporteIds and intArt have been set.
        frmKopieren.PopulateDaten()
        If frmKopieren.ShowDialog(Me) = DialogResult.OK Then
            ' The grid is reloaded first, so the row with the returned intRapporteId exists when
            ' ZeileMarkierenID marks it.
            PopulateDataGrid()
            ZeileMarkierenID(frmKopieren.intRapporteId)
        End If
        frmKopieren.Dispose()
        ' Resetting DialogResult to None keeps this form open after the child dialog closes.
        DialogResult = DialogResult.None
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim strIds As String = GewaehlteRapporteIds()
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' Only open entries (FakturenArt 0, 8 or 9) that may be changed are deleted.
        For Each strId As String In strIds.Split(","c)
            Dim strArt As String = RapportFakturenArt(CInt(strId))
            If Not (strArt = "0" Or strArt = "8" Or strArt = "9") Then
                MsgBox("Nur offene Leistungen können gelöscht werden! (ID " & strId & ")", MsgBoxStyle.Information, "SIEMI")
                Exit Sub
            End If
            ' DatenMutierenOK returning False for any single id also cancels the delete for all
            ' ids.
            If Not DatenMutierenOK(CInt(strId)) Then Exit Sub
        Next
        ' The confirmation message lists all the ids, exactly as they are passed to
        ' RapporteLoeschen.
        If MsgBox("Wollen Sie die Leistung(en) mit der ID ' " & strIds & " ' löschen?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub
        RapporteLoeschen(strIds)
        PopulateDataGrid()
        DialogResult = DialogResult.None
    End Sub

    Private Sub On_RapportArt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRapport.CheckedChanged, RbAufgaben.CheckedChanged, RbBudget.CheckedChanged, CbnurStd.CheckedChanged
        ' After a first search the result follows the chosen kind of entry at once.
        If bolChange AndAlso bolFormatDataGrid AndAlso (Not TypeOf sender Is RadioButton OrElse CType(sender, RadioButton).Checked) Then
            PopulateDataGrid()
        End If
    End Sub

    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave, CmbBisLst.Leave
        Dim cmb As Infragistics.Win.UltraWinEditors.UltraComboEditor = CType(sender, Infragistics.Win.UltraWinEditors.UltraComboEditor)
        ' An empty field leaves the service range open; an entry must be in the list.
        If cmb.Text.Trim.Length > 0 Then
            ' Typed text that matches no item leaves SelectedIndex at -1. The text is kept and
            ' focus returns to the combo.
            If cmb.SelectedIndex < 0 Then
                MsgBox("Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                cmb.Focus()
            Else
                ' A matched entry is replaced by the item's display text.
                cmb.Text = cmb.Items(cmb.SelectedIndex).DisplayText
            End If
        End If
        ' intLastField records the TabIndex of the field just left.
        intLastField = cmb.TabIndex
    End Sub

    Private Sub CmbProjekteCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.Leave
        ' An empty project searches all projects; an entry must be in the list.
        If CmbProjekteCode.Text.Trim.Length > 0 AndAlso CmbProjekteCode.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbProjekteCode.Text = ""
            CmbProjekteCode.Focus()
        Else
            SetProjekteNummerItem()
        End If
        intLastField = CmbProjekteCode.TabIndex
    End Sub

    Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
        ' The Focused check limits syncing to changes the user makes in this combo. When
        ' SetProjekteCodeItem selects a code while the number combo has focus, this handler does
        ' nothing, so the selection does not bounce back.
        If bolChange AndAlso CmbProjekteCode.Focused Then SetProjekteNummerItem()
    End Sub

    Private Sub CmbProjekteNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.Leave
        If CmbProjekteNummer.Text.Trim.Length > 0 AndAlso CmbProjekteNummer.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
            CmbProjekteNummer.Text = ""
            CmbProjekteNummer.Focus()
        Else
            SetProjekteCodeItem()
        End If
        intLastField = CmbProjekteNummer.TabIndex
    End Sub

    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged
        If bolChange AndAlso CmbProjekteNummer.Focused Then SetProjekteCodeItem()
    End Sub

    ''' <summary>
    ''' Selects the project code with the ProjekteId of the chosen project number.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        ' With no project number chosen, the code selection is cleared as well.
        If CmbProjekteNummer.SelectedItem Is Nothing Then
            CmbProjekteCode.SelectedIndex = -1
            Exit Sub
        End If
        For i As Integer = 0 To CmbProjekteCode.Items.Count - 1
            ' Items are paired by ProjekteId. If no code has that id, the code selection is left
            ' unchanged.
            If CmbProjekteCode.Items(i).DataValue = CmbProjekteNummer.SelectedItem.DataValue Then
                CmbProjekteCode.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub btnProSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProSuchen.Click
        Dim frm As New FrmProjekteSuchen
        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' The code chosen in the search dialog is written as text, and SetProjekteNummerItem
            ' is then called to align the number combo.
            CmbProjekteCode.Text = frm.strProjekteCode
            SetProjekteNummerItem()
            CmbProjekteCode.Focus()
        End If
        frm.Dispose()
        DialogResult = DialogResult.None
    End Sub

    Private Sub FrmRapporteSuchen_HelpRequested(ByVal sender As Object, ByVal hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' Opens the help file at the topic that AktivesFensterHilfe returns for this form's name.
        Help.ShowHelp(Parent, HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Name, 0))
    End Sub

End Class
