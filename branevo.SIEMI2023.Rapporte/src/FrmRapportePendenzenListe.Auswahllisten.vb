' Fills the selection lists of the pending-items report form from the database and a fixed month
' list, sizes grids and status bar to the window, and sends edits from the input controls to the
' change handler of the active tab. Tab index 0 is the DataGridPendenzenMit page, 1 the
' DataGridPendenzenPro page, and any other index the DataGridPendenzenAbt page. Several members
' share form state: bolChange decides whether control events count as user edits, strMode ("",
' "Neu" or "Edit") and intPendenzenListeId, the current record id, drive the button captions.
' BtnQuit restores the display by picking a record in the active grid, reloading it with
' DatenLesen and re-enabling that page through its SeiteNFrei method.
Imports System.Data.SqlClient
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolTip
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Imports System.Data.OleDb
Imports combit.ListLabel31
Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Die Anpassung der Grösse der DataGrids an die Anzeigefenstergrösse
    ''' </summary>
    Public Sub GitterFormatieren()

        ' Each grid is shrunk by twice its tab's anchor label offset, so that offset becomes an
        ' equal margin on both sides. The extra 30 in height matches the 30-pixel gap below the
        ' label. Example: tab width 800 and label X 10 give a grid width of 780.
        With DataGridPendenzenMit
            .Width = TabPage1.Width() - 2 * LblKurzz.Location.X
            .Height = TabPage1.Height() - 2 * LblKurzz.Location.Y - 30
        End With

        With DataGridPendenzenPro
            .Width = TabPage2.Width() - 2 * LblProjekt.Location.X
            .Height = TabPage2.Height() - 2 * LblProjekt.Location.Y - 30
        End With

        With DataGridPendenzenAbt
            .Width = TabPage3.Width() - 2 * LbAbtSuche.Location.X
            .Height = TabPage3.Height() - 2 * LbAbtSuche.Location.Y - 30
        End With

    End Sub

    ''' <summary>
    ''' Entering any of these numeric fields selects its content, so typing replaces the old value.
    ''' sender is an Object, so selectAll is bound at run time and each control wired here must
    ''' provide it.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneFallNr.Enter, UneWiederholung.Enter, UneDauer.Enter, UneAnzeigeTageVorher.Enter, UneProzentErledigt.Enter, UneAusbAnzTage.Enter, UneJahr.Enter

        sender.selectAll()

    End Sub

    ''' <summary>
    ''' A resize only re-derives the status bar and the DataGridPendenzenMit layout; the other two
    ''' grids are sized by GitterFormatieren.
    ''' </summary>
    Private Sub FrmPendenzArten_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        AnzeigePosAnpassen()

    End Sub

    ''' <summary>
    ''' This does the same late-bound select-all as On_enter, for a control that enters edit mode;
    ''' it has no Handles clause.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs)

        sender.selectall()
    End Sub

    ''' <summary>
    ''' The status bar is split 1:4:1 across the form width, with 18 taken from the middle label.
    ''' Example: width 600 gives 100, 382 and 100.
    ''' </summary>
    Public Sub AnzeigePosAnpassen()

        'Die Grössen der Anzeigen auf der Statuszeile anpassen
        ToolStripStatusLabel1.Width = CInt(Me.Width() / 6)
        ToolStripStatusLabel2.Width = CInt(Me.Width() / 6 * 4) - 18
        ToolStripStatusLabel3.Width = CInt(Me.Width() / 6)

        'Breite des DataGridviews berechnen und anpassen

        DataGridPendenzenMit.Width = TabPage1.Width() - 2 * LblKurzz.Location.X
        DataGridPendenzenMit.Height = TabPage1.Height() - 2 * LblKurzz.Location.Y - 30
        ' The grid is placed 30 pixels below LblKurzz, which is why its height is reduced by that
        ' same 30.
        DataGridPendenzenMit.Location = New Point(LblKurzz.Location.X, LblKurzz.Location.Y + 30)

    End Sub

    ''' <summary>
    ''' Loads the Kurzzeichen of active (Status '0') rows of firm gFirma, except ADMIN and in sorted
    ''' order, into three combos. The connection is opened before the Try, so a failure to open
    ''' reaches the caller, while a SqlException inside the Try is only shown in a message box.
    ''' SqlString is not declared here, so the query text stays in that shared variable.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim conn As New SqlConnection
        Dim comm As New SqlCommand
        Dim sdr As SqlDataReader
        Dim err As SqlException

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = " & "@FirmaId "
        SqlString += " And Status='0' AND Kurzzeichen<>'ADMIN'"
        SqlString += " ORDER BY Kurzzeichen"

        conn.ConnectionString = ModuleVariablen.myConnectionString
        conn.Open()

        Try
            comm.Connection = conn
            comm.CommandText = SqlString
            ' The firm id goes in as an integer parameter, not as text inside the query.
            comm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sdr = comm.ExecuteReader

            CmbKurzzeichen.Items.Clear()
            CmbSachbearbeiter.Items.Clear()
            CmbVerantwortlicher.Items.Clear()
            ' Only CmbVerantwortlicher starts with a blank entry, so "no responsible person" can
            ' be chosen there but not in the other two lists.
            CmbVerantwortlicher.Items.Add("")
            While sdr.Read()
                If ModuleVariablen.gEigeneDaten Then
                    ' With gEigeneDaten set, only the row equal to gKurzz is added. Only the
                    ' database value is trimmed before the comparison; the untrimmed value is what
                    ' goes into the lists.
                    If sdr.GetString(0).Trim = ModuleVariablen.gKurzz Then
                        CmbKurzzeichen.Items.Add(sdr.GetString(0))
                        CmbSachbearbeiter.Items.Add(sdr.GetString(0))
                        CmbVerantwortlicher.Items.Add(sdr.GetString(0))
                    End If
                Else
                    CmbKurzzeichen.Items.Add(sdr.GetString(0))
                    CmbSachbearbeiter.Items.Add(sdr.GetString(0))
                    CmbVerantwortlicher.Items.Add(sdr.GetString(0))
                End If
            End While
            sdr.Close()

        Catch err
            MsgBox(err.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        conn.Close()
        conn.Dispose()

    End Sub


    ''' <summary>
    ''' Pending-item types are not filtered by firm, only by Status '0'. The blank first entry lets
    ''' the type be left empty.
    ''' </summary>
    Private Sub PopulatePendenzArten()
        Dim conn As New SqlConnection
        Dim comm As New SqlCommand

        Dim sdr As SqlDataReader
        Dim err As SqlException

        SqlString = "SELECT Art from mPendenzArten where "
        SqlString += " Status='0'"
        SqlString += " ORDER BY Art"

        conn.ConnectionString = ModuleVariablen.myConnectionString
        conn.Open()

        Try
            comm.Connection = conn
            comm.CommandText = SqlString
            sdr = comm.ExecuteReader

            CmbArt.Items.Clear()
            CmbArt.Items.Add("")
            While sdr.Read()

                CmbArt.Items.Add(sdr.GetString(0))
            End While
            sdr.Close()

        Catch err
            MsgBox(err.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        conn.Close()
        conn.Dispose()

    End Sub

    ''' <summary>
    ''' Each project is added with ProjekteId as the item value and code or number as the display
    ''' text. A NULL code or number is shown as an empty string, so the item still exists and keeps
    ''' the two lists aligned per project.
    ''' </summary>
    Private Sub PopulateProjekte()

        Dim SqlString As String
        Dim conn As New SqlConnection
        Dim comm As New SqlCommand
        Dim sdr As SqlDataReader
        Dim err As SqlException

        SqlString = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
        SqlString += " FirmaId=" & "@FirmaId "
        SqlString += " AND Gesperrt = '0'"
        SqlString += " order by ProjekteCode asc"

        'Datenbank-Verbindung festlegen
        conn.ConnectionString = ModuleVariablen.myConnectionString

        'Datebank-Verbindung oeffnen ()
        conn.Open()

        Try

            comm.Connection = conn
            comm.CommandText = SqlString
            comm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sdr = comm.ExecuteReader

            CmbProjekteCode.Items.Clear()
            CmbProjekteNummer.Items.Clear()
            CmbProjektCodeSuche.Items.Clear()
            ' Both search lists begin with an item whose value is 0, shown as ALLE, ahead of the
            ' projects.
            CmbProjektCodeSuche.Items.Add(0, "ALLE")
            CmbProjektNummerSuche.Items.Clear()
            CmbProjektNummerSuche.Items.Add(0, "ALLE")
            If sdr.HasRows() = True Then
                While sdr.Read()
                    'Codes ins ComboBoxCodes eintragen  Wenn durch index, dann kann gleicher Code mehrmals
                    If Not sdr.IsDBNull(0) Then
                        'Gross-Kleinschreibung ist im Namen senstitiv.
                        CmbProjekteCode.Items.Add(sdr.GetValue(2), sdr.GetString(0))
                        CmbProjektCodeSuche.Items.Add(sdr.GetValue(2), sdr.GetString(0))
                    Else
                        CmbProjekteCode.Items.Add(sdr.GetValue(2), "")
                        CmbProjektCodeSuche.Items.Add(sdr.GetValue(2), "")
                    End If
                    'Nummer ins ComboBoxNummer eintragen Wenn durch index, dann kann gleicher Code mehrmals
                    If Not sdr.IsDBNull(1) Then
                        CmbProjekteNummer.Items.Add(sdr.GetValue(2), sdr.GetString(1))
                        CmbProjektNummerSuche.Items.Add(sdr.GetValue(2), sdr.GetString(1))
                    Else
                        CmbProjekteNummer.Items.Add(sdr.GetValue(2), "")
                        CmbProjektNummerSuche.Items.Add(sdr.GetValue(2), "")
                    End If
                End While
            End If
            sdr.Close()

        Catch err
            MsgBox(err.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        conn.Close()
        conn.Dispose()

    End Sub

    ''' <summary>
    ''' Column ordinal 2 of SELECT * is used as the department name, so these lists depend on the
    ''' column order of mAbteilung. The connection is closed here but not disposed as in the other
    ''' loaders.
    ''' </summary>
    Private Sub PopulateAbteilung()
        Dim conn As New SqlConnection
        Dim comm As New SqlCommand

        Dim sdr As SqlDataReader
        Dim err As SqlException

        SqlString = "SELECT * from mAbteilung where FirmaId = " & "@FirmaId "
        SqlString += " ORDER BY AbteilungName"

        conn.ConnectionString = ModuleVariablen.myConnectionString
        conn.Open()

        Try
            comm.Connection = conn
            comm.CommandText = SqlString
            comm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sdr = comm.ExecuteReader

            CmbAbteilung.Items.Clear()
            CmbAbteilung3.Items.Clear()

            ' The blank entry exists only when gEigeneDaten is off, so a user limited to their own
            ' data cannot pick an empty department.
            If Not ModuleVariablen.gEigeneDaten Then
                CmbAbteilung.Items.Add("")
                CmbAbteilung3.Items.Add("")
            End If

            While sdr.Read()
                If ModuleVariablen.gEigeneDaten Then
                    ' Items are added as SqlString values rather than String. With gEigeneDaten
                    ' set, only the department equal to strAbteilungMitarbeiter is kept.
                    If sdr.GetSqlString(2) = strAbteilungMitarbeiter Then
                        CmbAbteilung.Items.Add(sdr.GetSqlString(2))
                        CmbAbteilung3.Items.Add(sdr.GetSqlString(2))
                    End If
                Else
                    CmbAbteilung.Items.Add(sdr.GetSqlString(2))
                    CmbAbteilung3.Items.Add(sdr.GetSqlString(2))

                End If

            End While

            sdr.Close()

        Catch err
            MsgBox(err.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        conn.Close()

    End Sub

    ''' <summary>
    ''' The bolChange and Focused checks make only user picks count. Changes the program makes while
    ''' loading data, with bolChange False or the combo unfocused, do not mark the page as changed.
    ''' The number combo is synced to the same project before the project info is read.
    ''' </summary>
    Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged

        If bolChange Then
            If CmbProjekteCode.Focused Then

                SetProjekteNummerItem()

                LesenProInfo(CmbProjekteCode.Text)

                If TabControl1.SelectedIndex = 0 Then
                    Seite1Geaendert()
                ElseIf TabControl1.SelectedIndex = 1 Then
                    Seite2Geaendert()
                Else
                    Seite3Geaendert()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' LesenProInfo receives the code combo's text here as well, so SetProjekteCodeItem has to move
    ''' that combo to the matching project first.
    ''' </summary>
    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged

        If bolChange Then
            If CmbProjekteNummer.Focused Then

                SetProjekteCodeItem()

                LesenProInfo(CmbProjekteCode.Text)

                If TabControl1.SelectedIndex = 0 Then
                    Seite1Geaendert()
                ElseIf TabControl1.SelectedIndex = 1 Then
                    Seite2Geaendert()
                Else
                    Seite3Geaendert()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Index 0 is blank and indexes 1 to 12 are the months, so the selected index equals the month
    ''' number. For example, "März" is at index 3.
    ''' </summary>
    Private Sub PopulateMonate()

        CmbErfasstBis.Items.Clear()
        CmbErfasstBis.Items.Add("")
        CmbErfasstBis.Items.Add("Januar")
        CmbErfasstBis.Items.Add("Februar")
        CmbErfasstBis.Items.Add("März")
        CmbErfasstBis.Items.Add("April")
        CmbErfasstBis.Items.Add("Mai")
        CmbErfasstBis.Items.Add("Juni")
        CmbErfasstBis.Items.Add("Juli")
        CmbErfasstBis.Items.Add("August")
        CmbErfasstBis.Items.Add("September")
        CmbErfasstBis.Items.Add("Oktober")
        CmbErfasstBis.Items.Add("November")
        CmbErfasstBis.Items.Add("Dezember")

        CmbEingangBis.Items.Clear()
        CmbEingangBis.Items.Add("")
        CmbEingangBis.Items.Add("Januar")
        CmbEingangBis.Items.Add("Februar")
        CmbEingangBis.Items.Add("März")
        CmbEingangBis.Items.Add("April")
        CmbEingangBis.Items.Add("Mai")
        CmbEingangBis.Items.Add("Juni")
        CmbEingangBis.Items.Add("Juli")
        CmbEingangBis.Items.Add("August")
        CmbEingangBis.Items.Add("September")
        CmbEingangBis.Items.Add("Oktober")
        CmbEingangBis.Items.Add("November")
        CmbEingangBis.Items.Add("Dezember")

    End Sub

    ''' <summary>
    ''' This is one change dispatcher for many field types. VB's And does not short-circuit, so
    ''' sender.Focused is evaluated at run time even when bolChange is False, and every control
    ''' listed must provide Focused.
    ''' </summary>
    Private Sub On_valuechanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneDauer.ValueChanged, UneFallNr.ValueChanged, UneWiederholung.ValueChanged, UneAusbAnzTage.ValueChanged, UneAnzeigeTageVorher.ValueChanged, UneProzentErledigt.ValueChanged, UneJahr.ValueChanged, TxtKommentar.TextChanged, TxtBemerkung.TextChanged, DtpDatErledigt.ValueChanged, Cbgelesen.CheckedChanged, DtpDatEingang.ValueChanged, DtpDatErfasst.ValueChanged, DtpDatFrist.ValueChanged, DtpDatFristIntern.ValueChanged

        If bolChange And sender.Focused Then

            If TabControl1.SelectedIndex = 0 Then
                Seite1Geaendert()
            ElseIf TabControl1.SelectedIndex = 1 Then
                Seite2Geaendert()
            Else
                Seite3Geaendert()
            End If

        End If

    End Sub

    ''' <summary>
    ''' This uses the same gating and tab dispatch as On_valuechanged, for the combos whose choice
    ''' counts as an edit.
    ''' </summary>
    Private Sub On_cmb_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.SelectionChanged, CmbPrioritaet.SelectionChanged, CmbVerantwortlicher.SelectionChanged, CmbEingangBis.SelectionChanged, CmbErfasstBis.SelectionChanged, CmbSachbearbeiter.SelectionChanged

        If bolChange And sender.Focused Then

            If TabControl1.SelectedIndex = 0 Then
                Seite1Geaendert()
            ElseIf TabControl1.SelectedIndex = 1 Then
                Seite2Geaendert()
            Else
                Seite3Geaendert()
            End If

        End If

    End Sub

    Private Sub On_Art_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbArt.SelectionChanged

        If bolChange And sender.Focused Then

            If TabControl1.SelectedIndex = 0 Then
                Seite1Geaendert()
            ElseIf TabControl1.SelectedIndex = 1 Then
                Seite2Geaendert()
            Else
                Seite3Geaendert()
            End If

            ' After the page is flagged, the visible fields are adjusted to the newly chosen type.
            FelderAnzeigenFuer(CmbArt.Text, True)

        End If

    End Sub

    ''' <summary>
    ''' Cancels the current edit on the active page. The selected record is reloaded, or the first
    ''' grid row is taken when none is current, and the page returns to browsing state. bolChange is
    ''' saved on entry and put back at the end, so it has the same value afterward whatever the
    ''' called methods set in between.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        Dim boState As Boolean
        Dim liCount As Integer

        Cursor.Current = Cursors.AppStarting

        boState = bolChange

        'Wenn Feld markiert ist, Feld deselektieren:
        DatenAnzeigeLoeschen()

        If TabControl1.SelectedIndex = 0 Then

            liCount = DataGridPendenzenMit.BindingContext.Item(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count()
            ' An id of 0 means no record is current, so the first row's cell 0 is taken as the id.
            ' For example, with 5 rows and id 0, the first row's id is loaded.
            If intPendenzenListeId = 0 And liCount > 0 Then
                intPendenzenListeId = CInt(DataGridPendenzenMit.DisplayLayout.Rows(0).Cells(0).Value)
            End If
            If intPendenzenListeId > 0 And liCount > 0 Then
                ZeileMarkierenMit(intPendenzenListeId)

                DatenLesen(intPendenzenListeId)
            End If

            strMode = ""

            AnzeigeBearbeitenAnpassen()

            DataGridPendenzenMit.Focus()
            Seite1Frei()

        ElseIf TabControl1.SelectedIndex = 1 Then

            liCount = DataGridPendenzenPro.BindingContext.Item(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count()
            If intPendenzenListeId = 0 And liCount > 0 Then
                ' Only NotFiniteNumberException is caught here, resetting the id to 0; any other
                ' exception from CInt propagates.
                Try
                    intPendenzenListeId = CInt(DataGridPendenzenPro.DisplayLayout.Rows(0).Cells(0).Value)
                Catch ex As NotFiniteNumberException
                    intPendenzenListeId = 0
                End Try
            End If
            If intPendenzenListeId > 0 And liCount > 0 Then
                ZeileMarkierenPro(intPendenzenListeId)

                DatenLesen(intPendenzenListeId)

            Else

                DatenAnzeigeLoeschen()

            End If
            strMode = ""

            ' On the project and department pages, CmbSachbearbeiter is reset to the current
            ' user's gKurzz; the employee page leaves it as it is.
            CmbSachbearbeiter.Text = gKurzz
            AnzeigeBearbeitenAnpassen()

            DataGridPendenzenPro.Focus()
            Seite2Frei()

        Else

            liCount = DataGridPendenzenAbt.BindingContext.Item(DataGridPendenzenAbt.DataSource, DataGridPendenzenAbt.DataMember).Count()
            If intPendenzenListeId = 0 And liCount > 0 Then
                intPendenzenListeId = CInt(DataGridPendenzenAbt.DisplayLayout.Rows(0).Cells(0).Value)
            End If
            If intPendenzenListeId > 0 And liCount > 0 Then
                ZeileMarkierenAbt(intPendenzenListeId)

                DatenLesen(intPendenzenListeId)
            End If

            strMode = ""

            CmbSachbearbeiter.Text = gKurzz
            AnzeigeBearbeitenAnpassen()

            DataGridPendenzenAbt.Focus()
            Seite3Frei()

        End If

        ' The RTF font is set after the data reload, so it applies to the freshly loaded text.
        Schrift_RTF_Setzen()

        bolChange = boState

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns page 1 to browsing state: Neu caption, Quit disabled, and the page's search, copy,
    ''' delete, print and grid controls enabled. AnzeigeBearbeitenAnpassen is called last, with
    ''' strMode already empty, so it leaves these captions unchanged.
    ''' </summary>
    Private Sub Seite1Frei()

        strMode = ""

        'Sichtbarkeit der Buttons ändern
        BtnNeuSave.Text = "&Neu"
        BtnNeuSave.Enabled = True
        BtnQuit.Enabled = False
        ' On this page Escape triggers BtnQuit1. Pages 2 and 3 map it to BtnQuit instead.
        Me.CancelButton = BtnQuit1

        CmbKurzzeichen.Enabled = True
        BtnQuit1.Enabled = True
        BtnCopy1.Enabled = True
        BtnDelete1.Enabled = True
        BtnPrint1.Enabled = True

        DataGridPendenzenMit.Enabled = True
        CmbWelchePendenzen.Enabled = True
        CbFensterPendenzenAus.Enabled = True
        PanelBearbeiten.Enabled = True

        AnzeigeBearbeitenAnpassen()

    End Sub

    ''' <summary>
    ''' Same browsing state as Seite1Frei, for the project page and its two search combos.
    ''' </summary>
    Private Sub Seite2Frei()

        strMode = ""

        'Sichtbarkeit der Buttons ändern
        BtnNeuSave.Text = "&Neu"
        BtnNeuSave.Enabled = True
        BtnQuit.Enabled = False
        Me.CancelButton = BtnQuit

        CmbProjektCodeSuche.Enabled = True
        CmbProjektNummerSuche.Enabled = True
        BtnQuit2.Enabled = True
        BtnCopy2.Enabled = True
        BtnDelete2.Enabled = True
        BtnPrint2.Enabled = True

        DataGridPendenzenPro.Enabled = True
        CmbWelchePendenzen2.Enabled = True
        PanelBearbeiten.Enabled = True

        AnzeigeBearbeitenAnpassen()

    End Sub

    ''' <summary>
    ''' Same browsing state as Seite1Frei, for the department page and CmbAbteilung3.
    ''' </summary>
    Private Sub Seite3Frei()

        strMode = ""

        'Sichtbarkeit der Buttons ändern
        BtnNeuSave.Text = "&Neu"
        BtnNeuSave.Enabled = True
        BtnQuit.Enabled = False
        Me.CancelButton = BtnQuit

        CmbAbteilung3.Enabled = True
        BtnQuit3.Enabled = True
        BtnCopy3.Enabled = True
        BtnDelete3.Enabled = True
        BtnPrint3.Enabled = True

        DataGridPendenzenAbt.Enabled = True
        CmbWelchePendenzen3.Enabled = True
        PanelBearbeiten.Enabled = True

        AnzeigeBearbeitenAnpassen()

    End Sub

    ''' <summary>
    ''' Only ever switches the button to Save; it never switches back to Neu, which the SeiteNFrei
    ''' callers set before calling it. bolChange is cleared during the switch and restored
    ''' afterward.
    ''' </summary>
    Private Sub AnzeigeBearbeitenAnpassen()

        Dim bolStateChange As Boolean

        'bolChange darf auf False stehen bei diesem Entscheid.
        bolStateChange = bolChange
        bolChange = False

        ' Edit mode needs a current record, while Neu does not. Example: mode "Edit" with id 5
        ' gives Speichern; "Edit" with id 0 or an empty mode leaves the buttons as they are; "Neu"
        ' gives Speichern for any id.
        If intPendenzenListeId > 0 And strMode = "Edit" Then

            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True

        ElseIf strMode = "Neu" Then

            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True

        End If
        bolChange = bolStateChange

    End Sub

    ''' <summary>
    ''' Searches the grid row by row for the row whose cell 0 equals the given id, then selects,
    ''' activates and scrolls to it. With an empty grid nothing is selected and intPendenzenListeId
    ''' stays unchanged. The cell value is an Object, so the equality test is resolved at run time.
    ''' </summary>
    Private Sub ZeileMarkierenMit(ByVal intPendListeId As Integer)

        Dim bolRowFound As Boolean

        bolRowFound = False

        'Evt. vorher schon markierte Zeile deselektieren
        DataGridPendenzenMit.Selected.Rows.Clear()

        'Anzahl Zeilen im Datagrid feststellen
        Dim liCount As Integer = DataGridPendenzenMit.BindingContext.Item(DataGridPendenzenMit.DataSource, DataGridPendenzenMit.DataMember).Count()

        ' The loop is bounded by the binding count and indexes DisplayLayout.Rows with it, so both
        ' must hold the same number of rows.
        If intPendListeId > 0 And liCount > 0 Then
            For liRow = 0 To liCount - 1
                'Wenn Key von Zeile aus Listen-Identity gefunden wird dann Curosor auf diese Zeile setzen
                If intPendListeId = DataGridPendenzenMit.DisplayLayout.Rows(liRow).Cells(0).Value Then
                    DataGridPendenzenMit.Rows(liRow).Selected = True
                    DataGridPendenzenMit.Rows(liRow).Activate()
                    DataGridPendenzenMit.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzenMit.Rows(liRow))
                    bolRowFound = True
                    Exit For
                End If
            Next
        End If

        'wenn PK nicht gefunden, dann wenigsten erste Zeile markieren
        If Not bolRowFound And liCount > 0 Then

            DataGridPendenzenMit.Rows(0).Selected = True
            DataGridPendenzenMit.Rows(0).Activate()
            ' Scroll the row into view
            DataGridPendenzenMit.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzenMit.Rows(0))
            ' The fallback overwrites the shared current id, so a following DatenLesen loads the
            ' row that is actually highlighted.
            intPendenzenListeId = DataGridPendenzenMit.DisplayLayout.Rows(0).Cells(0).Value
        End If

    End Sub

    ''' <summary>
    ''' This works like ZeileMarkierenMit for the project grid. Without the liCount check here, an
    ''' empty grid simply runs the loop zero times.
    ''' </summary>
    Private Sub ZeileMarkierenPro(ByVal intPendListeId As Integer)

        Dim bolRowFound As Boolean

        bolRowFound = False

        'Evt. vorher schon markierte Zeile deselektieren
        DataGridPendenzenPro.Selected.Rows.Clear()

        'Anzahl Zeilen im Datagrid feststellen
        Dim liCount As Integer = DataGridPendenzenPro.BindingContext.Item(DataGridPendenzenPro.DataSource, DataGridPendenzenPro.DataMember).Count()

        'Wenn DatenPositionsId vorhanden ist
        If intPendListeId > 0 Then
            For liRow = 0 To liCount - 1
                'Wenn Key von Zeile aus Listen-Identity gefunden wird dann Curosor auf diese Zeile setzen
                If intPendListeId = DataGridPendenzenPro.DisplayLayout.Rows(liRow).Cells(0).Value Then
                    DataGridPendenzenPro.Rows(liRow).Selected = True
                    DataGridPendenzenPro.Rows(liRow).Activate()
                    DataGridPendenzenPro.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzenPro.Rows(liRow))
                    bolRowFound = True
                    Exit For
                End If
            Next
        End If

        'wenn PK nicht gefunden, dann wenigsten erste Zeile markieren
        If Not bolRowFound And liCount > 0 Then

            DataGridPendenzenPro.Rows(0).Selected = True
            DataGridPendenzenPro.Rows(0).Activate()
            ' Scroll the row into view
            DataGridPendenzenPro.ActiveRowScrollRegion.ScrollRowIntoView(DataGridPendenzenPro.Rows(0))
            ' As on page 1, the current id is switched to the first row when the requested id is
            ' not in the grid.
            intPendenzenListeId = DataGridPendenzenPro.DisplayLayout.Rows(0).Cells(0).Value
        End If

    End Sub

End Class
