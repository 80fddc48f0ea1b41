Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

#Region " Aufbau "

    ''' <summary>
    ''' Builds the form: three tabs (tasks by employee, by project, by department) with their
    ''' filters and buttons on top, the task fields below them and the status bar. The grids are
    ''' put on their tab when first filled.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New ToolTip(components)
        UltraSpellChecker = New Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker(components)
        CmTop = New ContextMenuStrip(components)
        ' TabControl1 is assigned last: its Resize handler (GitterFormatieren) needs all controls.
        Dim tabRegister As New TabControl()
        TabPage1 = New TabPage()
        TabPage2 = New TabPage()
        TabPage3 = New TabPage()
        PanelBearbeiten = New Panel()
        PanelInfo = New Panel()
        LblProInfo = New ListBox()
        StatusStrip1 = New StatusStrip()
        ToolStripStatusLabel1 = New ToolStripStatusLabel()
        ToolStripStatusLabel2 = New ToolStripStatusLabel()
        ToolStripStatusLabel3 = New ToolStripStatusLabel()
        SuspendLayout()

        ' Menu of the optional grid columns and fields.
        CmDatumEingang = New ToolStripMenuItem("Datum Eingang")
        CmDatumErfasst = New ToolStripMenuItem("Datum erfasst")
        CmMonat1 = New ToolStripMenuItem("Monat 1")
        CmMonat2 = New ToolStripMenuItem("Monat 2")
        CmFallNr = New ToolStripMenuItem("Fall-Nr.")
        CmJahr = New ToolStripMenuItem("Jahr")
        CmWiederholungAnzMte = New ToolStripMenuItem("Wiederholung Monate")
        CmUpdatedDate = New ToolStripMenuItem("Datum geändert")
        CmDatumNeu = New ToolStripMenuItem("Datum neu")
        CmAusblendenNachTage = New ToolStripMenuItem("Ausblenden nach Tagen")
        CmAbteilung = New ToolStripMenuItem("Abteilung")
        CmProzentErledigt = New ToolStripMenuItem("% erledigt")
        CmVerantwortlicher = New ToolStripMenuItem("Verantwortlicher")
        CmFristIntern = New ToolStripMenuItem("Frist intern")
        CmDauer = New ToolStripMenuItem("Dauer")
        CmTop.Items.AddRange(New ToolStripItem() {CmDatumEingang, CmDatumErfasst, CmMonat1, CmMonat2, CmFallNr, CmJahr, CmWiederholungAnzMte, CmUpdatedDate, CmDatumNeu, CmAusblendenNachTage, CmAbteilung, CmProzentErledigt, CmVerantwortlicher, CmFristIntern, CmDauer})
        For Each objItem As ToolStripMenuItem In CmTop.Items
            objItem.CheckOnClick = True
        Next

        ' Tab 1: tasks of an employee.
        TabPage1.Text = "Mitarbeiter"
        LblKurzz = NeuesLabel(TabPage1, "Kurzzeichen", 8, 10)
        CmbKurzzeichen = NeueCombo(TabPage1, 110, 8, 120)
        CmbWelchePendenzen = NeueCombo(TabPage1, 240, 8, 150)
        CbFensterPendenzenAus = New UltraCheckEditor() With {.Text = "Fenster beim Start aus", .Location = New Point(400, 8), .Size = New Size(170, 21)}
        TabPage1.Controls.Add(CbFensterPendenzenAus)
        BtnQuit1 = NeuerButton(TabPage1, "&Schliessen", 0)
        BtnCopy1 = NeuerButton(TabPage1, "&Kopieren", 1)
        BtnDelete1 = NeuerButton(TabPage1, "&Löschen", 2)
        BtnPrint1 = New Button() With {.Text = "&Drucken"}
        PlatziereButton(TabPage1, BtnPrint1, 3)

        ' Tab 2: tasks of a project.
        TabPage2.Text = gProjektBezeichnungEZ
        LbProSuche = NeuesLabel(TabPage2, "Projekt", 8, 10)
        CmbProjektCodeSuche = NeueCombo(TabPage2, 110, 8, 160)
        LbProNrSuche = NeuesLabel(TabPage2, "Projekt-Nr.", 280, 10)
        CmbProjektNummerSuche = NeueCombo(TabPage2, 380, 8, 120)
        CmbWelchePendenzen2 = NeueCombo(TabPage2, 510, 8, 150)
        BtnQuit2 = NeuerButton(TabPage2, "&Schliessen", 0)
        BtnCopy2 = NeuerButton(TabPage2, "&Kopieren", 1)
        BtnDelete2 = NeuerButton(TabPage2, "&Löschen", 2)
        BtnPrint2 = New Button() With {.Text = "&Drucken"}
        PlatziereButton(TabPage2, BtnPrint2, 3)

        ' Tab 3: tasks of a department.
        TabPage3.Text = "Abteilung"
        LbAbtSuche = NeuesLabel(TabPage3, "Abteilung", 8, 10)
        CmbAbteilung3 = NeueCombo(TabPage3, 110, 8, 160)
        CmbWelchePendenzen3 = NeueCombo(TabPage3, 280, 8, 150)
        BtnQuit3 = NeuerButton(TabPage3, "&Schliessen", 0)
        BtnCopy3 = NeuerButton(TabPage3, "&Kopieren", 1)
        BtnDelete3 = NeuerButton(TabPage3, "&Löschen", 2)
        BtnPrint3 = New Button() With {.Text = "&Drucken"}
        PlatziereButton(TabPage3, BtnPrint3, 3)

        ' Which tasks are listed: all, open, or open and due.
        For Each cmb As UltraComboEditor In New UltraComboEditor() {CmbWelchePendenzen, CmbWelchePendenzen2, CmbWelchePendenzen3}
            cmb.Items.Add("alle Pendenzen")
            cmb.Items.Add("offene Pendenzen")
            cmb.Items.Add("fällige Pendenzen")
            cmb.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Next

        tabRegister.TabPages.AddRange(New TabPage() {TabPage1, TabPage2, TabPage3})
        tabRegister.Location = New Point(0, 0)
        tabRegister.Size = New Size(1000, 330)
        tabRegister.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        tabRegister.ContextMenuStrip = CmTop

        ' The fields of one task.
        PanelBearbeiten.Location = New Point(0, 332)
        PanelBearbeiten.Size = New Size(1000, 330)
        PanelBearbeiten.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Label1 = NeuesLabel(PanelBearbeiten, "Sachbearbeiter", 8, 10)
        CmbSachbearbeiter = NeueCombo(PanelBearbeiten, 110, 8, 120)
        LbBezeichnung = NeuesLabel(PanelBearbeiten, "Pendenz-Art", 240, 10)
        CmbArt = NeueCombo(PanelBearbeiten, 340, 8, 180)
        LbPrioritaet = NeuesLabel(PanelBearbeiten, "Priorität", 530, 10)
        CmbPrioritaet = NeueCombo(PanelBearbeiten, 610, 8, 60)
        Label6 = NeuesLabel(PanelBearbeiten, "Verantwortlich", 680, 10)
        CmbVerantwortlicher = NeueCombo(PanelBearbeiten, 780, 8, 100)
        LblProjekt = NeuesLabel(PanelBearbeiten, "Projekt", 8, 38)
        CmbProjekteCode = NeueCombo(PanelBearbeiten, 110, 36, 160)
        LblProjektNr = NeuesLabel(PanelBearbeiten, "Projekt-Nr.", 280, 38)
        CmbProjekteNummer = NeueCombo(PanelBearbeiten, 380, 36, 120)
        Label7 = NeuesLabel(PanelBearbeiten, "Abteilung", 530, 38)
        CmbAbteilung = NeueCombo(PanelBearbeiten, 610, 36, 160)
        LbJahr = NeuesLabel(PanelBearbeiten, "Jahr", 8, 66)
        UneJahr = NeueZahl(PanelBearbeiten, 110, 64)
        LbFallNr = NeuesLabel(PanelBearbeiten, "Fall-Nr.", 240, 66)
        UneFallNr = NeueZahl(PanelBearbeiten, 340, 64)
        LbProzentErledigt = NeuesLabel(PanelBearbeiten, "% erledigt", 530, 66)
        UneProzentErledigt = NeueZahl(PanelBearbeiten, 610, 64)
        LblDauer = NeuesLabel(PanelBearbeiten, "Dauer", 680, 66)
        UneDauer = NeueZahl(PanelBearbeiten, 780, 64)
        UneDauer.NumericType = NumericType.Double
        LbDatEingang = NeuesLabel(PanelBearbeiten, "Eingang", 8, 94)
        DtpDatEingang = NeuesDatum(PanelBearbeiten, 110, 92)
        BtnEingang = New Button() With {.Text = "heute", .Location = New Point(232, 92), .Size = New Size(50, 21)}
        LbDatErfasst = NeuesLabel(PanelBearbeiten, "Erfasst", 290, 94)
        DtpDatErfasst = NeuesDatum(PanelBearbeiten, 380, 92)
        BtnErfassung = New Button() With {.Text = "heute", .Location = New Point(502, 92), .Size = New Size(50, 21)}
        LbDatFrist = NeuesLabel(PanelBearbeiten, "Frist", 560, 94)
        DtpDatFrist = NeuesDatum(PanelBearbeiten, 640, 92)
        LblFristIntern = NeuesLabel(PanelBearbeiten, "Frist intern", 770, 94)
        DtpDatFristIntern = NeuesDatum(PanelBearbeiten, 860, 92)
        LbDatErledigt = NeuesLabel(PanelBearbeiten, "Erledigt", 8, 122)
        DtpDatErledigt = NeuesDatum(PanelBearbeiten, 110, 120)
        BtnErledigt = New Button() With {.Text = "erledigt", .Location = New Point(232, 120), .Size = New Size(60, 21)}
        BtnErledigtNein = New Button() With {.Text = "offen", .Location = New Point(295, 120), .Size = New Size(50, 21)}
        Label8 = NeuesLabel(PanelBearbeiten, "Neu", 380, 122)
        DtpDatNeu = NeuesDatum(PanelBearbeiten, 420, 120)
        TxtNeu = New UltraTextEditor() With {.Location = New Point(542, 120), .Size = New Size(20, 21)}
        Label9 = NeuesLabel(PanelBearbeiten, "Geändert", 570, 122)
        DtpDatMut = NeuesDatum(PanelBearbeiten, 640, 120)
        Label2 = NeuesLabel(PanelBearbeiten, "von", 770, 122)
        TxtUpdatedBy = New UltraTextEditor() With {.Location = New Point(860, 120), .Size = New Size(80, 21), .ReadOnly = True}
        Label3 = NeuesLabel(PanelBearbeiten, "Eingang bis", 8, 150)
        CmbEingangBis = NeueCombo(PanelBearbeiten, 110, 148, 100)
        LbEingangBis = NeuesLabel(PanelBearbeiten, "", 215, 150)
        LbErfasstBis = NeuesLabel(PanelBearbeiten, "Erfasst bis", 290, 150)
        CmbErfasstBis = NeueCombo(PanelBearbeiten, 380, 148, 100)
        LbWiederholung = NeuesLabel(PanelBearbeiten, "Wiederholung", 490, 150)
        UneWiederholung = NeueZahl(PanelBearbeiten, 580, 148)
        LbWiederholungMte = NeuesLabel(PanelBearbeiten, "Monate", 705, 150)
        LbAusbAnzTage = NeuesLabel(PanelBearbeiten, "Ausblenden nach", 8, 178)
        UneAusbAnzTage = NeueZahl(PanelBearbeiten, 110, 176)
        LbAnzeigeTageVorher = NeuesLabel(PanelBearbeiten, "Tage vorher", 240, 178)
        UneAnzeigeTageVorher = NeueZahl(PanelBearbeiten, 340, 176)
        Cbgelesen = New UltraCheckEditor() With {.Text = "gelesen", .Location = New Point(490, 176), .Size = New Size(80, 21)}
        LblKommentar = NeuesLabel(PanelBearbeiten, "Beschreibung", 8, 206)
        TxtKommentar = New RichTextBox() With {.Location = New Point(110, 204), .Size = New Size(400, 60)}
        Label5 = NeuesLabel(PanelBearbeiten, "Bemerkung", 520, 206)
        TxtBemerkung = New RichTextBox() With {.Location = New Point(600, 204), .Size = New Size(340, 60)}
        BtnTextKons = New Button() With {.Text = "T", .Location = New Point(80, 230), .Size = New Size(24, 21)}
        BtnValidieren = New Button() With {.Text = "V", .Location = New Point(80, 254), .Size = New Size(24, 21)}
        BtnTextKonsBem = New Button() With {.Text = "T", .Location = New Point(945, 204), .Size = New Size(24, 21)}
        BtnValidieren2 = New Button() With {.Text = "V", .Location = New Point(945, 228), .Size = New Size(24, 21)}
        BtnAdresse = New Button() With {.Text = "Adresse", .Location = New Point(8, 272), .Size = New Size(90, 25)}
        BtnAdresseVerzeichnis = New Button() With {.Text = "Verzeichnis", .Location = New Point(100, 272), .Size = New Size(90, 25)}
        BtnAnhang = New Button() With {.Text = "Anhang", .Location = New Point(192, 272), .Size = New Size(90, 25)}
        BtnAnhangNeu = New Button() With {.Text = "Anhang neu", .Location = New Point(284, 272), .Size = New Size(90, 25)}
        BtnNeuSave = New Infragistics.Win.Misc.UltraButton() With {.Text = "&Neu", .Location = New Point(600, 272), .Size = New Size(90, 25)}
        BtnQuit = New Infragistics.Win.Misc.UltraButton() With {.Text = "&Abbrechen", .Location = New Point(695, 272), .Size = New Size(90, 25)}
        BtnSuchen = New Infragistics.Win.Misc.UltraButton() With {.Text = "S&uchen", .Location = New Point(790, 272), .Size = New Size(90, 25)}
        PanelBearbeiten.Controls.AddRange(New Control() {BtnEingang, BtnErfassung, BtnErledigt, BtnErledigtNein, TxtNeu, TxtUpdatedBy, Cbgelesen, TxtKommentar, TxtBemerkung, BtnTextKons, BtnValidieren, BtnTextKonsBem, BtnValidieren2, BtnAdresse, BtnAdresseVerzeichnis, BtnAnhang, BtnAnhangNeu, BtnNeuSave, BtnQuit, BtnSuchen})

        PanelInfo.Location = New Point(1002, 0)
        PanelInfo.Size = New Size(230, 662)
        PanelInfo.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        LblProInfo.Dock = DockStyle.Fill
        PanelInfo.Controls.Add(LblProInfo)

        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel1, ToolStripStatusLabel2, ToolStripStatusLabel3})
        ToolStripStatusLabel2.Spring = True

        Controls.AddRange(New Control() {tabRegister, PanelBearbeiten, PanelInfo, StatusStrip1})
        ClientSize = New Size(1234, 690)
        Name = "FrmRapportePendenzenListe"
        Text = "Pendenzenliste bearbeiten"
        StartPosition = FormStartPosition.Manual
        TabControl1 = tabRegister
        ResumeLayout(False)
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Creates a label of fixed size 98 x 18 at the given position and adds it to objParent. The
    ''' label is returned so the caller can keep it in its field. Labels are placed 2 px below their
    ''' field's y, so text lines up with the 21 px high editors on the 28 px row grid (8, 36, 64,
    ''' …).
    ''' </summary>
    Private Function NeuesLabel(ByVal objParent As Control, ByVal strText As String, ByVal intX As Integer, ByVal intY As Integer) As Label
        Dim lbl As New Label() With {.Text = strText, .Location = New Point(intX, intY), .Size = New Size(98, 18)}
        objParent.Controls.Add(lbl)
        Return lbl
    End Function

    ''' <summary>
    ''' Only the width varies between combos; the height of 21 matches the other editors so all rows
    ''' stay aligned.
    ''' </summary>
    Private Function NeueCombo(ByVal objParent As Control, ByVal intX As Integer, ByVal intY As Integer, ByVal intBreite As Integer) As UltraComboEditor
        Dim cmb As New UltraComboEditor() With {.Location = New Point(intX, intY), .Size = New Size(intBreite, 21)}
        objParent.Controls.Add(cmb)
        Return cmb
    End Function

    ''' <summary>
    ''' Number fields are all 120 px wide. UneDauer is switched to Double afterwards; the others
    ''' keep the editor's default numeric type.
    ''' </summary>
    Private Function NeueZahl(ByVal objParent As Control, ByVal intX As Integer, ByVal intY As Integer) As UltraNumericEditor
        Dim une As New UltraNumericEditor() With {.Location = New Point(intX, intY), .Size = New Size(120, 21)}
        objParent.Controls.Add(une)
        Return une
    End Function

    Private Function NeuesDatum(ByVal objParent As Control, ByVal intX As Integer, ByVal intY As Integer) As UltraDateTimeEditor
        ' Value = Nothing starts the date field with no value, so a task opens with no dates set.
        Dim dtp As New UltraDateTimeEditor() With {.Location = New Point(intX, intY), .Size = New Size(120, 21), .Value = Nothing}
        objParent.Controls.Add(dtp)
        Return dtp
    End Function

    ''' <summary>
    ''' Creates the top-row buttons of a tab. The slot number intNr alone decides the position
    ''' through PlatziereButton.
    ''' </summary>
    Private Function NeuerButton(ByVal objParent As Control, ByVal strText As String, ByVal intNr As Integer) As Infragistics.Win.Misc.UltraButton
        Dim btn As New Infragistics.Win.Misc.UltraButton() With {.Text = strText}
        PlatziereButton(objParent, btn, intNr)
        Return btn
    End Function

    Private Sub PlatziereButton(ByVal objParent As Control, ByVal btn As Control, ByVal intNr As Integer)
        ' Slots are 95 px apart on the filter row: slot 0 is at x 600 and slot 3 at 600 + 3 * 95 =
        ' 885. Each button is 90 px wide, which leaves a 5 px gap.
        btn.Location = New Point(600 + intNr * 95, 6)
        btn.Size = New Size(90, 25)
        objParent.Controls.Add(btn)
    End Sub

#End Region

#Region " Listen "

    Private Sub PopulatePrioritaet()
        ' Clearing first lets the list be refilled without doubling entries. The empty first entry
        ' stands for a task without priority.
        CmbPrioritaet.Items.Clear()
        For Each strPrio As String In New String() {"", "1", "2", "3"}
            CmbPrioritaet.Items.Add(strPrio)
        Next
    End Sub

    Private Sub PopulateDataGridPendenzenMit()
        ' The flag makes the setup run once per grid. Adding the handlers on every refill would
        ' attach them again, and each event would then run them several times.
        If Not bolFormatDataGridMit Then
            GridEinrichten(DataGridPendenzenMit, TabPage1)
            AddHandler DataGridPendenzenMit.ClickCell, AddressOf DataGridPendenzenMit_CellClick
            AddHandler DataGridPendenzenMit.DoubleClick, AddressOf DataGridPendenzenMit_DoubleClick
            AddHandler DataGridPendenzenMit.AfterSortChange, AddressOf DataGridPendenzenMit_AfterSortChange
            AddHandler DataGridPendenzenMit.AfterSelectChange, AddressOf DataGridPendenzenMit_AfterSelectedChanged
            AddHandler DataGridPendenzenMit.KeyPress, AddressOf DataGridPendenzenMit_KeyPress
            bolFormatDataGridMit = True
        End If
        ' Only the value of the user's input travels as a parameter; the condition text itself is
        ' fixed.
        Dim lstParameter As New List(Of SqlParameter)
        lstParameter.Add(New SqlParameter("@Kurzzeichen", CmbKurzzeichen.Text.Trim))
        ' SelectedIndex picks all (0), open (1) or due (2) tasks. With nothing selected it is -1,
        ' and neither extra condition is added, so all tasks are listed.
        GridFuellen(DataGridPendenzenMit, SqlStringPendenzen("M.Kurzzeichen = @Kurzzeichen", CmbWelchePendenzen.SelectedIndex), lstParameter)
        ' A new DataSource brings a fresh band, so the stored sort has to be applied again after
        ' each fill.
        SortDataGrid("Mit")
    End Sub

    Private Sub PopulateDataGridPendenzenPro()
        If Not bolFormatDataGridPro Then
            GridEinrichten(DataGridPendenzenPro, TabPage2)
            AddHandler DataGridPendenzenPro.DoubleClick, AddressOf DataGridPendenzenPro_DoubleClick
            AddHandler DataGridPendenzenPro.AfterSortChange, AddressOf DataGridPendenzenPro_AfterSortChange
            AddHandler DataGridPendenzenPro.AfterSelectChange, AddressOf DataGridPendenzenPro_AfterSelectedChanged
            AddHandler DataGridPendenzenPro.KeyPress, AddressOf DataGridPendenzenPro_KeyPress
            bolFormatDataGridPro = True
        End If
        Dim lstParameter As New List(Of SqlParameter)
        ' "1 = 1" is the neutral start that lets " AND …" be appended whether or not a project
        ' condition replaced it.
        Dim strWhere As String = "1 = 1"
        ' "ALLE" or an empty project lists the tasks of every project.
        If Not (CmbProjektCodeSuche.Text.Trim = "ALLE" Or CmbProjektCodeSuche.Text.Trim = "") Then
            strWhere = "P.ProjekteCode = @ProjekteCode"
            lstParameter.Add(New SqlParameter("@ProjekteCode", CmbProjektCodeSuche.Text.Trim))
        End If
        ' With gEigeneDaten set, the project list is narrowed further to the current user's tasks
        ' (gKurzz).
        If gEigeneDaten Then
            strWhere &= " AND M.Kurzzeichen = @Kurzzeichen"
            lstParameter.Add(New SqlParameter("@Kurzzeichen", gKurzz))
        End If
        GridFuellen(DataGridPendenzenPro, SqlStringPendenzen(strWhere, CmbWelchePendenzen2.SelectedIndex), lstParameter)
        ' This tab is formatted after filling instead of being sorted. This happens only when rows
        ' came back.
        If DataGridPendenzenPro.Rows.Count > 0 Then FormatDataGridPendenzenListePro()
    End Sub

    Private Sub PopulateDataGridPendenzenAbt()
        If Not bolFormatDataGridAbt Then
            GridEinrichten(DataGridPendenzenAbt, TabPage3)
            AddHandler DataGridPendenzenAbt.DoubleClick, AddressOf DataGridPendenzenAbt_DoubleClick
            AddHandler DataGridPendenzenAbt.AfterSortChange, AddressOf DataGridPendenzenAbt_AfterSortChange
            AddHandler DataGridPendenzenAbt.AfterSelectChange, AddressOf DataGridPendenzenAbt_AfterSelectedChanged
            AddHandler DataGridPendenzenAbt.KeyPress, AddressOf DataGridPendenzenAbt_KeyPress
            bolFormatDataGridAbt = True
        End If
        ' The department list takes no parameters; its whole SQL comes from
        ' SqlStringPendenzenListeAbt.
        GridFuellen(DataGridPendenzenAbt, SqlStringPendenzenListeAbt(), New List(Of SqlParameter))
        SortDataGrid("Abt")
    End Sub

    ''' <summary>
    ''' Puts a grid onto its tab below the filters, once.
    ''' </summary>
    Private Sub GridEinrichten(ByVal objGrid As UltraGrid, ByVal objTab As TabPage)
        ' The grid starts at (4, 38), below the filter row. Its size is the tab minus 8 px in
        ' width and 42 px in height, e.g. a tab 990 x 300 gives 982 x 258. Its anchors then keep
        ' it growing with the tab.
        objTab.Controls.Add(objGrid)
        objGrid.Location = New Point(4, 38)
        objGrid.Size = New Size(objTab.Width - 8, objTab.Height - 42)
        objGrid.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ' Formatting is applied here during the one-time setup, not on each fill.
        UltraGridFormatieren(objGrid, True)
        objGrid.Show()
    End Sub

    Private Sub GridFuellen(ByVal objGrid As UltraGrid, ByVal strSQL As String, ByVal lstParameter As List(Of SqlParameter))
        ' A new connection is used per fill. SqlDataAdapter.Fill opens and closes a closed
        ' connection by itself, so no Open is needed.
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myAdapter As New SqlDataAdapter(strSQL, myConnection)
        myAdapter.SelectCommand.Parameters.AddRange(lstParameter.ToArray())
        ' An invariant locale keeps sorting and comparisons inside the DataTable independent of
        ' the user's regional settings.
        Dim myTable As New DataTable With {.Locale = System.Globalization.CultureInfo.InvariantCulture}
        Try
            ' Fill returns the row count for the status bar: 0 gives "Keine Einträge gefunden", 1
            ' the singular, and 7 gives "7 Einträge gefunden". After an SqlException the grid
            ' keeps its previous data and the status text is left as it was.
            Dim intAnzahl As Integer = myAdapter.Fill(myTable)
            objGrid.DataSource = myTable
            ToolStripStatusLabel2.Text = If(intAnzahl = 0, "Keine Einträge gefunden", If(intAnzahl = 1, "1 Eintrag gefunden", intAnzahl & " Einträge gefunden"))
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Pendenzen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' The task list with the columns of SqlStringPendenzenListeAbt, limited by strWhere and by
    ''' the choice of all (0), open (1) or open and due (2) tasks; a task done counts as open for
    ''' its AusblendenNachTage days.
    ''' </summary>
    Private Function SqlStringPendenzen(ByVal strWhere As String, ByVal intWelche As Integer) As String
        ' Column order matters elsewhere. GewaehlteIds reads PendenzenListeId from cell 0, and
        ' SortDataGrid addresses columns by index, e.g. index 10 is L.DatumFrist. Status '0' hides
        ' rows deleted by BtnDelete2, which sets '1'. Inner join with mPendenzArten drops tasks
        ' without a known type.
        Dim strSQL As String = "SELECT L.PendenzenListeId, P.ProjekteCode, P.ProjekteNummer, A.Art, L.Jahr, L.FallNr, M.Kurzzeichen, L.Kommentar, L.DatumEingang, L.DatumErfassung, L.DatumFrist, L.Prioritaet, L.DatumErledigt, L.Monat2, L.Monat1, L.WiederholungAnzMte, L.UpdatedDate, L.DatumNeu, L.AusblendenNachTage, T.AbteilungName, L.ProzentErledigt, L.gelesen, M2.Kurzzeichen, L.FristIntern, L.Dauer " _
            & " FROM mPendenzenListe L INNER JOIN mPendenzArten AS A ON L.PendenzArtenId = A.PendenzArtenId " _
            & " LEFT OUTER JOIN mMitarbeiter M ON L.MitarbeiterId = M.MitarbeiterId " _
            & " LEFT OUTER JOIN mMitarbeiter M2 ON L.VerantwortlicherId = M2.MitarbeiterId " _
            & " LEFT OUTER JOIN mProjekte P ON L.ProjekteId = P.ProjekteId " _
            & " LEFT OUTER JOIN mAbteilung T ON L.AbteilungId = T.AbteilungId " _
            & " WHERE L.Status = '0' AND " & strWhere
        ' Used for both 1 and 2. A task done 3 days ago with AusblendenNachTage 5 gives DATEDIFF 3
        ' <= 5 and stays listed; after 6 days it drops out. If AusblendenNachTage is NULL, the
        ' comparison is unknown, so any completed task is hidden.
        If intWelche >= 1 Then strSQL &= " AND (L.DatumErledigt IS NULL OR DATEDIFF(Day, L.DatumErledigt, GETDATE()) <= L.AusblendenNachTage)"
        ' Due means the deadline lies within AnzeigeTageVorher days from now. A deadline 10 days
        ' ahead shows with a lead time of 14 but not with 7. Tasks without a deadline always count
        ' as due.
        If intWelche = 2 Then strSQL &= " AND (L.DatumFrist IS NULL OR L.DatumFrist <= DATEADD(Day, L.AnzeigeTageVorher, GETDATE()))"
        Return strSQL
    End Function

    ''' <summary>
    ''' Applies the stored sort columns (arrSortExpression, arrSortDirection: 1 ascending, 2
    ''' descending) to the grid of the tab "Mit", "Pro" or "Abt".
    ''' </summary>
    Private Sub SortDataGrid(ByVal strArt As String)
        ' Any value other than "Pro" or "Abt" selects the employee grid.
        Dim objGrid As UltraGrid = If(strArt = "Pro", DataGridPendenzenPro, If(strArt = "Abt", DataGridPendenzenAbt, DataGridPendenzenMit))
        ' Before the first fill the grid has no band, so there is nothing to sort.
        If objGrid.DisplayLayout.Bands.Count = 0 Then Exit Sub
        Dim objBand As UltraGridBand = objGrid.DisplayLayout.Bands(0)
        objBand.SortedColumns.Clear()
        For i As Integer = 0 To 2
            ' Up to three sort levels are used. A direction of 0 skips a level, and an index
            ' beyond the band's column count is ignored instead of failing. The second argument of
            ' Add means descending, which is true for direction 2.
            If arrSortDirection(i) > 0 AndAlso arrSortExpression(i) < objBand.Columns.Count Then
                objBand.SortedColumns.Add(objBand.Columns(arrSortExpression(i)), arrSortDirection(i) = 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the read flag of a task over.
    ''' </summary>
    Private Sub UpdateGelesen(ByVal intPendenzenListeId As Integer)
        Dim myConnection As New SqlConnection(myConnectionString)
        ' The toggle happens in SQL, with no prior read: 1 becomes 0, and 0 or NULL becomes 1.
        Dim myCommand As New SqlCommand("UPDATE mPendenzenListe SET gelesen = CASE WHEN gelesen = 1 THEN 0 ELSE 1 END WHERE PendenzenListeId = @PendenzenListeId", myConnection)
        myCommand.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intPendenzenListeId
        Try
            myConnection.Open()
            myCommand.ExecuteNonQuery()
        Catch ex As SqlException
            MsgBox("Fehler beim Speichern der Pendenz: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the tasks of the comma list strIds. A copy "Wiederholung" (the next occurrence of a
    ''' completed recurring task) gets the deadline datFrist, the year intJahr when above 0, and
    ''' no completion date. The id of the last copy is left in intPendenzenListeIdNeu.
    ''' </summary>
    Private Sub DatenKopieren(ByVal strIds As String, ByVal datFrist As Date, ByVal intJahr As Integer, ByVal strArt As String)
        ' The same list serves as insert and select columns, so values land in matching columns.
        ' PendenzenListeId is left out so the new row gets its own id from the table.
        Const strSpalten As String = "PendenzArtenId, MitarbeiterId, ProjekteId, Prioritaet, Bemerkung, Kommentar, Jahr, ProzentErledigt, FallNr, VerantwortlicherId, AbteilungId, DatumEingang, DatumErfassung, DatumFrist, DatumErledigt, FristIntern, Monat1, Monat2, AnzeigeTageVorher, WiederholungAnzMte, AusblendenNachTage, DatumNeu, Neu, gelesen, Dauer, UpdatedBy, UpdatedDate, Status"
        Dim myConnection As New SqlConnection(myConnectionString)
        Try
            myConnection.Open()
            ' The ids are copied one after another on one open connection. An SqlException stops
            ' the loop, and copies already made remain.
            For Each strId As String In strIds.Split(","c)
                Dim myCommand As New SqlCommand("INSERT INTO mPendenzenListe (" & strSpalten & ") SELECT " & strSpalten & " FROM mPendenzenListe WHERE PendenzenListeId = @PendenzenListeId", myConnection)
                myCommand.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = CInt(strId)
                myCommand.ExecuteNonQuery()
                ' The new row's id is taken as the highest id in the table right after the insert;
                ' the following UPDATE works on that row.
                myCommand.CommandText = "SELECT MAX(PendenzenListeId) FROM mPendenzenListe"
                intPendenzenListeIdNeu = CInt(myCommand.ExecuteScalar())
                ' The command is reused for the UPDATE, which declares its own parameters. The
                ' insert's parameter must go first, since @PendenzenListeId is added again below.
                myCommand.Parameters.Clear()
                ' Every copy is marked new ('n') and unread and is stamped with the current user
                ' and time, whatever strArt is.
                Dim strSet As String = "DatumNeu = @Heute, Neu = 'n', gelesen = 0, UpdatedBy = @UpdatedBy, UpdatedDate = @Heute"
                If strArt = "Wiederholung" Then
                    strSet &= ", DatumErledigt = NULL, ProzentErledigt = 0, DatumFrist = @DatumFrist"
                    myCommand.Parameters.Add("@DatumFrist", SqlDbType.DateTime, 8, "DatumFrist").Value = datFrist
                    ' With intJahr 0 the copy keeps the year of the original task.
                    If intJahr > 0 Then
                        strSet &= ", Jahr = @Jahr"
                        myCommand.Parameters.Add("@Jahr", SqlDbType.Int, 4, "Jahr").Value = intJahr
                    End If
                End If
                myCommand.CommandText = "UPDATE mPendenzenListe SET " & strSet & " WHERE PendenzenListeId = @PendenzenListeId"
                myCommand.Parameters.Add("@Heute", SqlDbType.DateTime, 8, "DatumNeu").Value = Date.Now
                myCommand.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommand.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId").Value = intPendenzenListeIdNeu
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()
            Next
        Catch ex As SqlException
            MsgBox("Fehler beim Kopieren der Pendenzen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Asks whether unsaved input is to be saved. True keeps the form as it is (cancel, or the
    ''' save failed); No leaves entry mode as Abbrechen does, so a later close asks no more.
    ''' </summary>
    Private Function FunkStop() As Boolean
        ' The question is asked only while the save button is in save mode and an entry mode is
        ' active. Otherwise the function returns False and closing goes ahead.
        If BtnNeuSave.Enabled AndAlso BtnNeuSave.Text = "&Speichern" AndAlso strMode <> "" Then
            Select Case MsgBox("Wollen Sie die Änderung(en) speichern?", MsgBoxStyle.YesNoCancel, "SIEMI")
                Case MsgBoxResult.Yes
                    ' DatenSpeichern is read as success when it returns True, so the form may
                    ' close. A failed save returns True here and keeps the form open.
                    Return Not DatenSpeichern()
                Case MsgBoxResult.No
                    ' After discarding, control falls through to Return False, so the close goes
                    ' on.
                    BtnQuit_Click(BtnQuit, EventArgs.Empty)
                Case MsgBoxResult.Cancel
                    Return True
            End Select
        End If
        Return False
    End Function

#End Region

#Region " Buttons Projekt-Register, Daten "

    ''' <summary>
    ''' Builds the comma list read by DatenKopieren and BtnDelete2_Click from cell 0 of each
    ''' selected row; rows with ids 12 and 15 give "12,15". Without a selection the active row is
    ''' used, and with neither the result is empty.
    ''' </summary>
    Private Function GewaehlteIds(ByVal objGrid As UltraGrid) As String
        Dim strIds As String = ""
        For Each row As UltraGridRow In objGrid.Selected.Rows
            strIds &= IIf(strIds = "", "", ",") & CInt(row.Cells(0).Value)
        Next
        If strIds = "" AndAlso objGrid.ActiveRow IsNot Nothing Then strIds = CStr(CInt(objGrid.ActiveRow.Cells(0).Value))
        Return strIds
    End Function

    Private Sub BtnCopy2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCopy2.Click
        Dim strIds As String = GewaehlteIds(DataGridPendenzenPro)
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        ' The reset leaves 0 when no copy is made, so the later selection gets 0 instead of an
        ' older id.
        intPendenzenListeIdNeu = 0
        ' A plain copy ignores the deadline and year, so neutral values are passed.
        DatenKopieren(strIds, Date.MinValue, 0, "")
        PopulateDataGridPendenzenPro()
        DatenAnzeigeLoeschen()
        ' With several ids only the last copy is marked and released for editing.
        intPendenzenListeId = intPendenzenListeIdNeu
        ZeileMarkierenPro(intPendenzenListeId)
        Seite2Frei()
    End Sub

    Private Sub BtnDelete2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelete2.Click
        Dim strIds As String = GewaehlteIds(DataGridPendenzenPro)
        If strIds = "" Then
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        If MsgBox("Wollen Sie die Pendenz(en) mit der ID ' " & strIds & " ' löschen?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then Exit Sub
        ' The fields are emptied before the rows go, so the deleted task no longer shows.
        DatenAnzeigeLoeschen()
        ' Deleting sets Status to '1'; the rows stay in the table.
        Dim myConnection As New SqlConnection(myConnectionString)
        Dim myCommand As New SqlCommand("UPDATE mPendenzenListe SET Status = '1' WHERE PendenzenListeId = @PendenzenListeId", myConnection)
        myCommand.Parameters.Add("@PendenzenListeId", SqlDbType.Int, 4, "PendenzenListeId")
        Try
            myConnection.Open()
            ' One command serves all ids; only the parameter value changes per id.
            For Each strId As String In strIds.Split(","c)
                myCommand.Parameters(0).Value = CInt(strId)
                myCommand.ExecuteNonQuery()
            Next
        Catch ex As SqlException
            MsgBox("Fehler beim Löschen der Pendenzen: " & ex.Message, MsgBoxStyle.Exclamation, "SIEMI")
        End Try
        myConnection.Dispose()
        PopulateDataGridPendenzenPro()
        ' After deleting no task is current, and the empty mode keeps FunkStop from asking about
        ' unsaved input.
        intPendenzenListeId = 0
        strMode = ""
        Seite2Frei()
    End Sub

    Private Sub BtnQuit2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit2.Click
        ' Closing asks for unsaved input (FunkStop).
        Close()
    End Sub

    ''' <summary>
    ''' One handler serves the print buttons of all three tabs. The evaluation form opens as a child
    ''' of the same MDI parent; no filter of this form is passed to it.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPrint1.Click, BtnPrint2.Click, BtnPrint3.Click
        ' The task list evaluation prints the tasks.
        Cursor.Current = Cursors.AppStarting
        Dim frmAusdruck As New FrmAusPendListe()
        frmAusdruck.MdiParent = Me.MdiParent()
        frmAusdruck.Show()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets a date field of the task to today, which counts as a change of the task.
    ''' </summary>
    Private Sub DatumHeute(ByVal dtp As UltraDateTimeEditor)
        ' The change handler of the visible tab marks the edit: index 0 employee, 1 project, any
        ' other department.
        If TabControl1.SelectedIndex = 0 Then
            Seite1Geaendert()
        ElseIf TabControl1.SelectedIndex = 1 Then
            Seite2Geaendert()
        Else
            Seite3Geaendert()
        End If
        ' Date.Today carries no time part, so the field holds midnight of today.
        dtp.Value = Date.Today
        dtp.Focus()
    End Sub

    Private Sub BtnEingang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEingang.Click
        DatumHeute(DtpDatEingang)
    End Sub

    Private Sub BtnErfassung_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnErfassung.Click
        DatumHeute(DtpDatErfasst)
    End Sub

    Private Sub BtnErledigt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnErledigt.Click
        ' Closes the task shown: completed today, 100 %, saved at once (a recurring task gets its
        ' next occurrence as when saved by hand).
        If intPendenzenListeId <= 0 Then
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If
        DatumHeute(DtpDatErledigt)
        ' Setting the mode and caption first makes BtnNeuSave_Click take its save branch, as if
        ' the user had pressed Speichern.
        UneProzentErledigt.Value = 100
        strMode = "Edit"
        BtnNeuSave.Text = "&Speichern"
        BtnNeuSave_Click(BtnNeuSave, EventArgs.Empty)
    End Sub

#End Region

#Region " Projekt-Suche "

    Private Sub CmbProjektCodeSuche_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjektCodeSuche.SelectionChanged
        ' Only a selection made while the combo has focus reloads. A code change made by the
        ' number combo's handler while that one is focused therefore causes no second reload.
        If bolChange AndAlso CmbProjektCodeSuche.Focused Then
            SetProjekteNummerSucheItem()
            PopulateDataGridPendenzenPro()
        End If
    End Sub

    Private Sub CmbProjektNummerSuche_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjektNummerSuche.SelectionChanged
        If bolChange AndAlso CmbProjektNummerSuche.Focused AndAlso CmbProjektNummerSuche.SelectedItem IsNot Nothing Then
            For i As Integer = 0 To CmbProjektCodeSuche.Items.Count - 1
                ' The code and number combos are matched through their DataValue, so both show the
                ' same project afterwards.
                If CmbProjektCodeSuche.Items(i).DataValue = CmbProjektNummerSuche.SelectedItem.DataValue Then
                    CmbProjektCodeSuche.SelectedIndex = i
                    Exit For
                End If
            Next
            PopulateDataGridPendenzenPro()
        End If
    End Sub

    Private Sub CmbProjektSuche_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjektCodeSuche.Leave, CmbProjektNummerSuche.Leave
        Dim cmb As UltraComboEditor = CType(sender, UltraComboEditor)
        ' An empty project or "ALLE" lists all projects; another entry must be in the list.
        If cmb.Text.Trim.Length > 0 AndAlso cmb.Text.Trim <> "ALLE" AndAlso cmb.SelectedIndex < 0 Then
            MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
            cmb.Text = "ALLE"
        End If
        intLastField = cmb.TabIndex
    End Sub

#End Region

End Class
