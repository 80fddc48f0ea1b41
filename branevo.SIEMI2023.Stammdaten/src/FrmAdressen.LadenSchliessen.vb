' Restores and saves the address form's user layout through the current-user registry, and sets up
' the form's controls and lists when it opens. On load, it reads window position and size, window
' state, the widths of 13 grid columns, up to three sort keys, the checkbox states, the tree width
' and the preview zoom from the "Adressen" key. If a value fails to read, it falls back to fixed
' defaults. It then applies colours, tooltips, rights and captions, fills the lists, and can jump
' to a tab when opened from another form. On closing, it collects the same values from the grid
' and controls and writes them back under gPfadReg.
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Private Sub FrmAdressen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfad As String = gPfadReg
        Dim regSoftware As RegistryKey

        ' Any error from here up to the On Error GoTo 0 line jumps to the Weiter label inside the
        ' Else block. Values already read from the registry are then overwritten by the full set
        ' of defaults.
        On Error GoTo Weiter
        ' FuncRegistry is first asked with the fixed name "SIEMI2023". If it returns False, both
        ' the second check and the key that is opened switch to gSoftwareVV and gPfadRegVV.
        If Not FuncRegistry("CurrentUser", "Adressen", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfad = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "Adressen", "Left", strSoftware) Then
            regSoftware = Registry.CurrentUser.OpenSubKey(strPfad & "Adressen", True) 'Open registry key
            intLeft = regSoftware.GetValue("Left")
            intTop = regSoftware.GetValue("Top")
            intWidth = regSoftware.GetValue("Width")
            intHeight = regSoftware.GetValue("Height")
            intWindowState = regSoftware.GetValue("WindowState")
            intSpalten(0) = regSoftware.GetValue("Spalte0w")
            intSpalten(1) = regSoftware.GetValue("Spalte1w")
            intSpalten(2) = regSoftware.GetValue("Spalte2w")
            intSpalten(3) = regSoftware.GetValue("Spalte3w")
            intSpalten(4) = regSoftware.GetValue("Spalte4w")
            intSpalten(5) = regSoftware.GetValue("Spalte5w")
            intSpalten(6) = regSoftware.GetValue("Spalte6w")
            intSpalten(7) = regSoftware.GetValue("Spalte7w")
            intSpalten(8) = regSoftware.GetValue("Spalte8w")

            intSpalten(9) = regSoftware.GetValue("Spalte9w")
            intSpalten(10) = regSoftware.GetValue("Spalte10w")
            intSpalten(11) = regSoftware.GetValue("Spalte11w")
            intSpalten(12) = regSoftware.GetValue("Spalte12w")
            ' The second GetValue argument is returned when the name is missing. With no sort
            ' values stored, column 1 direction 1 becomes the first sort key and the other two
            ' slots stay 0, the same values the Else branch sets.
            arrSortExpression(0) = regSoftware.GetValue("SortExpression", 1)
            arrSortDirection(0) = regSoftware.GetValue("SortDirection", 1)
            arrSortExpression(1) = regSoftware.GetValue("SortExpression1", 0)
            arrSortDirection(1) = regSoftware.GetValue("SortDirection1", 0)
            arrSortExpression(2) = regSoftware.GetValue("SortExpression2", 0)
            arrSortDirection(2) = regSoftware.GetValue("SortDirection2", 0)
            intUAdressen = regSoftware.GetValue("UnterAdressen")
            ' The checkboxes are compared with the string "1", while Closing stores them as the
            ' integers 1 or 0.
            If regSoftware.GetValue("mitGesperrteAdressen") = "1" Then CbMitGesp.Checked = True Else CbMitGesp.Checked = False
            If regSoftware.GetValue("mitVorschau") = "1" Then CbVorschau.Checked = True Else CbVorschau.Checked = False
            intExpTree = regSoftware.GetValue("ExpTree")
            intZoomVorschau = regSoftware.GetValue("ZoomVorschau")
            regSoftware.Close()
            regSoftware = Nothing
        Else
' This block is reached either when FuncRegistry returns False or by the error jump. The
' WindowState value 2 maps to Normal in the Select below.
Weiter:
            intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            intWindowState = 2
            intSpalten(0) = 0
            intSpalten(1) = 200
            intSpalten(2) = 180
            intSpalten(3) = 180
            intSpalten(4) = 20
            intSpalten(5) = 100
            intSpalten(6) = 180
            intSpalten(7) = 50
            intSpalten(8) = 100
            intSpalten(9) = 200
            intSpalten(10) = 200
            intSpalten(11) = 0
            intSpalten(12) = 100
            arrSortExpression(0) = 1
            arrSortDirection(0) = 1
            arrSortExpression(1) = 0
            arrSortDirection(1) = 0
            arrSortExpression(2) = 0
            arrSortDirection(2) = 0
            intUAdressen = 0
            intExpTree = 115
            intZoomVorschau = 6
        End If
        On Error GoTo 0
        ' Zoom is forced into the range 1 to 10. For example, a missing ZoomVorschau read as 0
        ' becomes 6. The tree width is never allowed below 115.
        If intZoomVorschau < 1 Or intZoomVorschau > 10 Then intZoomVorschau = 6
        If intExpTree < 115 Then intExpTree = 115

        ' The document path is read before it is used for the template folder below.
        gstrHauptPfad = LesenPfadDokumente()
        gMandantBuchhaltung = LesenMandantBuchhaltung()
        TxtPfadDokumente.Text = gstrHauptPfad

        strDateiZwischenablage = ""

        intSchrift_Groesse = LesenSchriftGroesse()
        ' Size levels 1 to 3 map to 10, 11 and 12 points. Level 0 and every other value set
        ' SizeInPoints to 0.
        Select Case intSchrift_Groesse
            Case 0
                TxtBemerkung.Appearance.FontData.SizeInPoints = 0
                TxtBemerkungSuche.Appearance.FontData.SizeInPoints = 0
            Case 1
                TxtBemerkung.Appearance.FontData.SizeInPoints = 10 '10
                TxtBemerkungSuche.Appearance.FontData.SizeInPoints = 10 ' 10
            Case 2
                TxtBemerkung.Appearance.FontData.SizeInPoints = 11 '11
                TxtBemerkungSuche.Appearance.FontData.SizeInPoints = 11 ' 11
            Case 3
                TxtBemerkung.Appearance.FontData.SizeInPoints = 12 '12
                TxtBemerkungSuche.Appearance.FontData.SizeInPoints = 12 ' 12
            Case Else
                TxtBemerkung.Appearance.FontData.SizeInPoints = 0
                TxtBemerkungSuche.Appearance.FontData.SizeInPoints = 0
        End Select

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        ' Each status label gets a third of the form width minus 10. For a designer width of 800
        ' that is Round(266.67) - 10 = 257. These widths are computed again further down, after
        ' Width is taken from the registry.
        ToolStripStatusLabel1.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel3.Width = Math.Round(Me.Width / 3) - 10

        ' Only the first five characters of gSoftware are compared, so any software name starting
        ' with "SIEMI" gets the project-name tooltips.
        If Mid(gSoftware, 1, 5) = "SIEMI" Then
            ToolTip2.SetToolTip(BtnProjekte, gProjektBezeichnungEZ & " bearbeiten")
            ToolTip2.SetToolTip(BtnProBearbeiten, gProjektBezeichnungEZ & " bearbeiten")
            ToolTip2.SetToolTip(BtnProErstellen, gProjektBezeichnungEZ & " erstellen")
        Else
            ToolTip2.SetToolTip(BtnProjekte, "Steuerdaten bearbeiten")
            ToolTip2.SetToolTip(BtnProBearbeiten, "Steuerdaten bearbeiten")
            ToolTip2.SetToolTip(BtnProErstellen, "Steuerdaten erstellen")
        End If


        strVorlagenPfad = gstrHauptPfad & "Vorlagen\"
        ' When the document path has no Vorlagen folder, the one under the application path is
        ' used instead.
        If Not Directory.Exists(strVorlagenPfad) Then strVorlagenPfad = gPfadAnwendung & "Vorlagen\"

        If gWoher = "Formular" Then
            StartPosition = FormStartPosition.CenterScreen
        Else
            ' Registry coordinates are applied only when gWoher is not "Formular"; otherwise the
            ' form is centred. Width and height are applied in both cases.
            Left = intLeft
            Top = intTop
        End If
        Width = intWidth
        Height = intHeight
        ' Stored codes map as 0 = Maximized, 1 = Minimized, 2 = Normal, and any other value =
        ' Normal. Closing writes only 0 or 2, so a form closed while minimized reopens Normal.
        Select Case intWindowState
            Case 0
                WindowState = FormWindowState.Maximized
            Case 1
                WindowState = FormWindowState.Minimized
            Case 2
                WindowState = FormWindowState.Normal
            Case Else
                WindowState = FormWindowState.Normal
        End Select

        ' When the form is opened as a picker from these callers, the close button is captioned as
        ' an insert action.
        If gWoher = "Mitarbeiter" Or gWoher = "Projekte" Or gWoher = "AdressenWahl" Then
            BtnClose1.Text = "&Einfügen"
        Else
            BtnClose1.Text = "&Schliessen"
        End If

        If intUAdressen = 0 Then
            CboUAdressen.Checked = False
        Else
            CboUAdressen.Checked = True
        End If

        ' A gStatus below 3 shows the extra-field definition button and enables the change and
        ' delete buttons of the sixth group.
        If gStatus < 3 Then
            BtnZusatzfelderDefinieren.Enabled = True
            BtnZusatzfelderDefinieren.Visible = True
            BtnChange6.Enabled = True
            BtnDelete6.Enabled = True
        Else
            BtnZusatzfelderDefinieren.Enabled = False
            BtnZusatzfelderDefinieren.Visible = False
            BtnChange6.Enabled = False
            BtnDelete6.Enabled = False
        End If
        'Farben der Schaltflächen
        If CbMitGesp.Checked Then
            ' Color.FromArgb takes alpha, red, green and blue from elements 0 to 3 of the colour
            ' array.
            CbMitGesp.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        Else
            CbMitGesp.BackColor = CboUAdressen.BackColor
        End If

        ' This time the widths are based on the Width restored from the registry. For example, a
        ' stored width of 1200 gives 400 - 10 = 390 per label.
        ToolStripStatusLabel1.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 3) - 10
        ToolStripStatusLabel3.Width = Math.Round(Me.Width / 3) - 10

        ' The import routine runs only when the company name matches this single value. The button
        ' stays hidden in both branches.
        If gFirmaName = "SIEMI Branevo AG" Then
            Btnblueoffice.Visible = False 'wieder True setzen, wenn nötig
            BtnblueofficeAutoImport()
        Else
            Btnblueoffice.Visible = False
        End If

        ' Every tab page gets the same configured background colour.
        For i As Int16 = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next

        LblSuchschluessel2.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblSuchschluessel3.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblSuchschluessel4.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LblSuchschluessel5.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbAdressgruppen.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        LbWeitereInfos.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TxtBemerkungSuche.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        UmeUpdatedDate.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TxtUpdatedBy.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        CmbCode5.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' These fields are reset before PopulateAdressen, PopulateSprache and PopulateCode5 run.
        dtpLeer = "01.01.1800"
        bolChange = False
        bolFormatAdressen = False
        bolFormatAdressenGruppen = False

        PopulateAdressen()
        PopulateSprache()
        PopulateCode5()

        ''Adressenstammblatt
        strModeA = ""
        strTabWoher = "Seite2"
        bolGestartet = True

        If gSIEMIStation = True Then
            BtnProErstellen.Visible = False
        End If
        BtnProErstellen.Text = gProjektBezeichnungEZ & " erstellen"
        ' Project buttons are enabled only for database version "2023" when FunkMenuFrei releases
        ' "mnuProjekte". Otherwise all three buttons are disabled.
        If gVersionDB = "2023" And FunkMenuFrei("mnuProjekte") Then
            BtnProjekte.Enabled = True
            BtnProErstellen.Enabled = True
            BtnProBearbeiten.Enabled = True
        Else
            BtnProjekte.Enabled = False
            BtnProErstellen.Enabled = False
            BtnProBearbeiten.Enabled = False
        End If
        'Farben der Schaltflächen
        If CboUAdressen.Checked Then
            ' This second colour pass overrides the first one for CbMitGesp. An unchecked box now
            ' takes LblSuchSchl's colour instead of CboUAdressen's.
            CboUAdressen.BackColor = LblSuchSchl.BackColor
        Else
            CboUAdressen.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
        End If
        If CbMitGesp.Checked Then
            CbMitGesp.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        Else
            CbMitGesp.BackColor = LblSuchSchl.BackColor
        End If
        ' Setting SelectedIndex does not raise the tab's Click event, so TabControl1_Click is
        ' called directly to run the tab's own loading. gTabNr 5 selects the fifth tab (index 4)
        ' and passes the search key on through gfSuchschluessel. gWoher and gTabNr are cleared so
        ' the jump is not repeated.
        If gWoher = "FrmRapportePendenzenListe" Then
            TxtSucheSuchschluessel.Text = gUeSuchschluessel
            If gUeSuchschluessel IsNot "" Then
                DatenLesen(gUeSuchschluessel)
            End If
            If gTabNr = 5 Then
                LblSuchschluessel4.Text = gUeSuchschluessel
                gfSuchschluessel = gUeSuchschluessel
                TabControl1.SelectedIndex = 4
                TabControl1_Click(sender, e)
            Else
                TabControl1.SelectedIndex = 1
                TabControl1_Click(sender, e)
            End If
            gWoher = ""
            gTabNr = 0
        ElseIf gWoher = "FrmFakturenBearbeiten" Then
            TxtSucheSuchschluessel.Text = gUeSuchschluessel
            If gUeSuchschluessel IsNot "" Then
                DatenLesen(gUeSuchschluessel)
            End If
            TabControl1.SelectedIndex = 1
            TabControl1_Click(sender, e)
        Else
            TxtSucheSuchschluessel.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Builds the same values Load reads and writes them to the gPfadReg key. That key is used even
    ''' when Load read from the gPfadRegVV path.
    ''' </summary>
    Private Sub FrmAdressen_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim regSoftware As RegistryKey
        Dim j As Int16
        Dim i As Int32

        ' All three sort slots are zeroed first, so a slot that is not refilled below is saved as
        ' 0 rather than as the value read at load.
        For j = 0 To 2
            arrSortExpression(j) = 0
            arrSortDirection(j) = 0
        Next

        ' The current widths of grid columns 0 to 12 are copied into intSpalten. Columns 0 and 11
        ' are not used, because they are stored as 0 further down.
        For i = 0 To 12
            intSpalten(i) = DataGridAdressen.DisplayLayout.Bands(0).Columns(i).Width
        Next

        If DataGridAdressen.DisplayLayout.Bands(0).HasSortedColumns Then
            'Aktuelle Sortierung speichern
            Dim ascolcoll As SortedColumnsCollection
            Dim sortedcolCount As Int16

            ascolcoll = DataGridAdressen.DisplayLayout.Bands(0).SortedColumns
            sortedcolCount = ascolcoll.Count

            If sortedcolCount > 0 Then
                ' Each sorted column stores its column index and 1 for ascending, or 2 for
                ' anything else. For four sorted columns, slots 0 to 2 are filled and the fourth
                ' shows the message once.
                For j = 0 To sortedcolCount - 1
                    If j < 3 Then
                        arrSortExpression(j) = ascolcoll(j).Index
                        If DataGridAdressen.DisplayLayout.Bands(0).Columns(arrSortExpression(j)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending Then
                            arrSortDirection(j) = 1
                        Else
                            arrSortDirection(j) = 2
                        End If
                    Else
                        MsgBox("Es werden max. 3 Sortierkriterien gespeichert!", MsgBoxStyle.Information, gSoftwareText)
                    End If
                Next
            End If
        Else
            ' With no sorting in the grid, column 1 ascending is saved, matching Load's default.
            arrSortExpression(0) = 1
            arrSortDirection(0) = 1
        End If

        If CboUAdressen.Checked = False Then
            intUAdressen = 0
        Else
            intUAdressen = 1
        End If
        ' The tree's current width is saved. Load raises it back to at least 115.
        intExpTree = ExpTree1.Width

        regSoftware = Registry.CurrentUser.OpenSubKey(gPfadReg & "Adressen", True) 'Open registry key

        ' For "AdressenWahl" the current search key is handed back through gAdressenWahl and the
        ' position is not saved. For "Formulare" neither happens.
        If gWoher <> "Formulare" Then
            If gWoher = "AdressenWahl" Then
                gAdressenWahl = TxtSuchschluessel.Text
            Else
                ' While minimized, RestoreBounds supplies the normal-state bounds, so the
                ' minimized placement is not stored.
                regSoftware.SetValue("Top", If(WindowState = FormWindowState.Minimized, RestoreBounds.Top, Me.Top))
                regSoftware.SetValue("Left", If(WindowState = FormWindowState.Minimized, RestoreBounds.Left, Me.Left))
            End If
        End If

        regSoftware.SetValue("Width", If(WindowState = FormWindowState.Minimized, RestoreBounds.Width, Me.Width))
        regSoftware.SetValue("Height", If(WindowState = FormWindowState.Minimized, RestoreBounds.Height, Me.Height))
        If WindowState = FormWindowState.Maximized Then
            regSoftware.SetValue("WindowState", 0)
        ElseIf WindowState = FormWindowState.Minimized Then
            regSoftware.SetValue("WindowState", 2)
        ElseIf WindowState = FormWindowState.Normal Then
            regSoftware.SetValue("WindowState", 2)
        End If
        ' Columns 0 and 11 are always written as 0, the same as their defaults in Load.
        regSoftware.SetValue("Spalte0w", 0)
        regSoftware.SetValue("Spalte1w", intSpalten(1))
        regSoftware.SetValue("Spalte2w", intSpalten(2))
        regSoftware.SetValue("Spalte3w", intSpalten(3))
        regSoftware.SetValue("Spalte4w", intSpalten(4))
        regSoftware.SetValue("Spalte5w", intSpalten(5))
        regSoftware.SetValue("Spalte6w", intSpalten(6))
        regSoftware.SetValue("Spalte7w", intSpalten(7))
        regSoftware.SetValue("Spalte8w", intSpalten(8))

        regSoftware.SetValue("Spalte9w", intSpalten(9))
        regSoftware.SetValue("Spalte10w", intSpalten(10))
        regSoftware.SetValue("Spalte11w", 0)
        regSoftware.SetValue("Spalte12w", intSpalten(12))

        regSoftware.SetValue("SortExpression", arrSortExpression(0))
        regSoftware.SetValue("SortDirection", arrSortDirection(0))
        regSoftware.SetValue("SortExpression1", arrSortExpression(1))
        regSoftware.SetValue("SortDirection1", arrSortDirection(1))
        regSoftware.SetValue("SortExpression2", arrSortExpression(2))
        regSoftware.SetValue("SortDirection2", arrSortDirection(2))
        regSoftware.SetValue("UnterAdressen", intUAdressen)
        ' The checkbox states are stored as 1 or 0, and Load compares them with "1".
        If CbMitGesp.Checked Then
            regSoftware.SetValue("mitGesperrteAdressen", 1)
        Else
            regSoftware.SetValue("mitGesperrteAdressen", 0)
        End If
        If CbVorschau.Checked Then
            regSoftware.SetValue("mitVorschau", 1)
        Else
            regSoftware.SetValue("mitVorschau", 0)
        End If
        regSoftware.SetValue("ZoomVorschau", intZoomVorschau)
        regSoftware.SetValue("ExpTree", intExpTree)
        regSoftware.Close()


    End Sub

End Class
