Imports System.ComponentModel
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Opening and closing of the open-services detail window, its project, department and group
''' choosers, written after its sibling FrmAusFakUeOffeneLeistungen: the settings are kept under
''' the registry key AuswertungenFakturenDetOffeneLeistungen, the project lists hold the projects
''' with open services (FakturenArt '0').
''' </summary>
Partial Public Class FrmAusFakDetOffeneLeistungen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the saved settings, lays out the window and fills the lists, in this order. The
    ''' project lists are filled with the sort key read here, before the project-number switch
    ''' further down can reset it. The position clamp, the final AnzeigeAnpassen and the focus
    ''' choice all rely on the values set earlier.
    ''' </summary>
    Private Sub FrmAusFakDetOffeneLeistungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intVonPosY As Integer
        Dim intVonPosX As Integer
        Dim strExport As String
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        PopulateInstalledPrintersCombo()
        ' While this handler is active, any runtime error in the registry block jumps to the
        ' defaults below. Those defaults overwrite the position, list type, sort and export, but
        ' checkboxes already read keep their values.
        On Error GoTo keineRegistry
        ' If no stored list is found under SIEMI2023, the lookup and key path switch to
        ' gSoftwareVV and gPfadRegVV. The next check then reads that location instead.
        If Not FuncRegistry("CurrentUser", "AuswertungenFakturenDetOffeneLeistungen", "Liste", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "AuswertungenFakturenDetOffeneLeistungen", "Liste", strSoftware) Then
            ' If OpenSubKey yields Nothing, the next GetValue raises an error. The handler then
            ' routes it to the defaults.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenFakturenDetOffeneLeistungen", True)
            intVonPosX = RegKey.GetValue("Left")
            intVonPosY = RegKey.GetValue("Top")
            ' 1 detail, 2 pro forma, 3 detail per project, as Closing writes them.
            Select Case CInt(RegKey.GetValue("Liste"))
                Case 2 : RbProforma.Checked = True
                Case 3 : RbDetPro.Checked = True
                Case Else : RbDetail.Checked = True
            End Select
            ' A missing value comes back as Nothing and compares unequal to 1, so that box ends up
            ' unchecked.
            CbMitFr.Checked = (RegKey.GetValue("mitFr") = 1)
            CbMitOff.Checked = (RegKey.GetValue("mitOffFak") = 1)
            CbRekapMit.Checked = (RegKey.GetValue("mitRekapMit") = 1)
            CbRekapMitStd.Checked = (RegKey.GetValue("mitRekapMitStd") = 1)
            CbProMit.Checked = (RegKey.GetValue("proMit") = 1)
            CbProLst.Checked = (RegKey.GetValue("proLst") = 1)
            CbID.Checked = (RegKey.GetValue("mitID") = 1)
            CbStern.Checked = (RegKey.GetValue("Stern") = 1)
            CbDetailQuer.Checked = (RegKey.GetValue("DetailQuer") = 1)
            CbMitBemIntern.Checked = (RegKey.GetValue("MitBemerkungIntern") = 1)
            ' The second argument is the default when the value is absent, so a key written
            ' without SortPro still sorts by code.
            strSortPro = RegKey.GetValue("SortPro", "pro")
            strExport = RegKey.GetValue("Export", "")
            RegKey = Nothing
            ' Skips the defaults after a successful read. Falling out of the If, when the second
            ' lookup fails, lands on the defaults.
            GoTo keineRegistry0
        End If
keineRegistry:
        intVonPosX = 0 : intVonPosY = 0
        RbDetail.Checked = True
        strSortPro = "pro"
        strExport = ""
keineRegistry0:
        ' From here on errors are no longer redirected and propagate normally.
        On Error GoTo 0
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If
        ' Keeps the window reachable inside its parent. For example, with a parent 600 high, a
        ' stored Top of 550 exceeds 500 and becomes 0, and a negative value is also reset to 0.
        If intVonPosY < 0 Or intVonPosY > Me.Parent.Height - 100 Then intVonPosY = 0
        If intVonPosX < 0 Or intVonPosX > Me.Parent.Width - 100 Then intVonPosX = 0
        Me.Left = intVonPosX : Me.Top = intVonPosY

        ' The blank first item stands for no export format. On_changed falls back to it at index 0
        ' when export is hidden.
        CmbExport.Items.Clear() : CmbExport.Items.Add("")
        ' Adds the elements from index 0 up to, but not including, the array's upper bound.
        For intI As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(intI))
        Next
        ' Selects the item whose text matches the saved format. An empty saved value selects the
        ' blank item.
        CmbExport.Text = strExport
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        DtpBisDat.Value = Date.Today
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateAbteilungen()
        ' The start date is the first open service of the from-project.
        ErsteLeistungProjektLesen()
        ' From the invoicing window (its button Detail) the projects, period and report year
        ' chosen there.
        If gWoher = "FrmFakturenFakturieren" Then
            CmbVonPro.Text = gUeProjekt
            CmbBisPro.Text = gUeProjekt2
            DtpVonDat.Value = gUeVonDat
            DtpBisDat.Value = gUeBisDat
            TxtRapZusatz.Text = gAuswahl
            ' Cleared so that a later opening of this window does not take over the invoicing
            ' window's values again.
            gWoher = ""
        End If
        ' Called once all checkbox and radio states are set. It makes visibility match the final
        ' combination, including hiding and unchecking CbMitOff when CbMitFr is off.
        AnzeigeAnpassen()

        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblbPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")
        ' Without project numbers, the number combos are hidden and moved to tab positions 102 and
        ' 103, out of the normal order. The sort is forced to code, so the focus logic below picks
        ' the code combo.
        If gProjektNrAktiv = True Then
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True
        Else
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False
            strSortPro = "pro"
        End If
        ' The leading combo's label is marked and focused. With no projects at all, the user is
        ' told, and the code combo is allowed to take text that is not in its list.
        If CmbVonPro.Items.Count > 0 Then
            If strSortPro = "pronr" Then
                LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
                CmbVonProNr.Focus()
            Else
                LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
                CmbVonPro.Focus()
            End If
        Else
            MsgBox("Keine offenen Leistungen vorhanden!", vbInformation + vbOKOnly, "SIEMI")
            CmbVonPro.LimitToList = False
        End If
    End Sub

    ''' <summary>
    ''' Always writes under gPfadReg, so settings loaded from the alternative path are saved to the
    ''' primary one on close. If the key cannot be opened, nothing is saved.
    ''' </summary>
    Private Sub FrmAusFakDetOffeneLeistungen_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim RegKey As Microsoft.Win32.RegistryKey
        FuncRegistry("CurrentUser", "AuswertungenFakturenDetOffeneLeistungen", "Liste", "SIEMI2023")
        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenFakturenDetOffeneLeistungen", True)
        If RegKey Is Nothing Then Exit Sub
        RegKey.SetValue("Top", Me.Top)
        RegKey.SetValue("Left", Me.Left)
        ' Encodes the report type as 2 for pro forma and 3 for per project. Anything else is 1,
        ' matching the Select in Load.
        RegKey.SetValue("Liste", If(RbProforma.Checked, 2, If(RbDetPro.Checked, 3, 1)))
        RegKey.SetValue("mitFr", If(CbMitFr.Checked, 1, 0))
        RegKey.SetValue("mitOffFak", If(CbMitOff.Checked, 1, 0))
        RegKey.SetValue("mitRekapMit", If(CbRekapMit.Checked, 1, 0))
        RegKey.SetValue("mitRekapMitStd", If(CbRekapMitStd.Checked, 1, 0))
        RegKey.SetValue("proMit", If(CbProMit.Checked, 1, 0))
        RegKey.SetValue("proLst", If(CbProLst.Checked, 1, 0))
        RegKey.SetValue("mitID", If(CbID.Checked, 1, 0))
        RegKey.SetValue("Stern", If(CbStern.Checked, 1, 0))
        RegKey.SetValue("DetailQuer", If(CbDetailQuer.Checked, 1, 0))
        RegKey.SetValue("MitBemerkungIntern", If(CbMitBemIntern.Checked, 1, 0))
        RegKey.SetValue("SortPro", strSortPro)
        ' The export format is stored as its display text, which Load sets back through
        ' CmbExport.Text.
        RegKey.SetValue("Export", CmbExport.Text)
    End Sub

    ''' <summary>
    ''' The projects with open services; von takes the first, bis the last, and the code and number
    ''' lists show the same project.
    ''' </summary>
    Private Sub PopulateVonProjekteCode()
        ' False selects the first project for the from range, while the to range passes True to
        ' select the last.
        ProjekteFuellen(SqlDataAdapter1, DsVonProjekt1, CmbVonPro, CmbVonProNr, False)
    End Sub

    Private Sub PopulateBisProjekteCode()
        ProjekteFuellen(SqlDataAdapter2, DsBisProjekt1, CmbBisPro, CmbBisProNr, True)
    End Sub

    ''' <summary>
    ''' The query returns one row per project of the current firm that has at least one mRapporte
    ''' row with FakturenArt '0', ordered by code. Both combos share one DataSet. The combo chosen
    ''' by strSortPro leads: it takes index 0 or its last index. The other combo is then searched
    ''' for the item with the same DataValue. For example, with 5 projects and bolLetzter True, the
    ''' leader gets index 4 and the follower moves to the matching project.
    ''' </summary>
    Private Sub ProjekteFuellen(da As SqlDataAdapter, ds As DataSet, cmbCode As Infragistics.Win.UltraWinEditors.UltraComboEditor,
                                cmbNr As Infragistics.Win.UltraWinEditors.UltraComboEditor, bolLetzter As Boolean)
        Try
            ' The connection is not opened here. Fill opens it for the query and closes it
            ' afterwards.
            Dim cn As New SqlConnection(myConnectionString)
            da.SelectCommand = New SqlCommand("SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte " &
                "INNER JOIN mRapporte ON mRapporte.ProjekteId = mProjekte.ProjekteId " &
                "WHERE mRapporte.FakturenArt = '0' AND mProjekte.FirmaId = @FirmaId " &
                "GROUP BY mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId " &
                "ORDER BY mProjekte.ProjekteCode", cn)
            da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
            ' Clearing first keeps a refill from appending rows to the previous result.
            ds.Clear()
            da.Fill(ds)
            cmbCode.DataSource = ds
            cmbNr.DataSource = ds
            If cmbCode.Items.Count > 0 Then
                Dim cmbFuehrt As Infragistics.Win.UltraWinEditors.UltraComboEditor = If(strSortPro = "pronr", cmbNr, cmbCode)
                Dim cmbFolgt As Infragistics.Win.UltraWinEditors.UltraComboEditor = If(strSortPro = "pronr", cmbCode, cmbNr)
                cmbFuehrt.SelectedIndex = If(bolLetzter, cmbFuehrt.Items.Count - 1, 0)
                For intI As Integer = 0 To cmbFolgt.Items.Count - 1
                    If cmbFolgt.Items(intI).DataValue = cmbFuehrt.SelectedItem.DataValue Then
                        cmbFolgt.SelectedIndex = intI
                        Exit For
                    End If
                Next
            End If
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the department combo with a leading blank entry followed by the firm's department
    ''' names. NULL names are skipped.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Using cn As New SqlConnection(myConnectionString)
            Try
                cn.Open()
                Dim cmd As New SqlCommand("SELECT AbteilungName FROM mAbteilung WHERE FirmaId = @FirmaId", cn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
                CmbAbteilung.Items.Clear() : CmbAbteilung.Items.Add("")
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    Do While rdr.Read()
                        If Not rdr.IsDBNull(0) Then CmbAbteilung.Items.Add(rdr.GetString(0))
                    Loop
                End Using
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Turns the current list box entries into a group string, hands it to the group dialog, and on
    ''' OK reloads the list box from the returned string. Cancel leaves the list unchanged.
    ''' </summary>
    Private Sub BtnProGru_Click(sender As Object, e As EventArgs) Handles BtnProGru.Click
        Cursor.Current = Cursors.AppStarting
        strProGru = ProjektGruppenZuString()
        Dim frm As New FrmProjektGruppen
        frm.strPProGru = strProGru
        Cursor.Current = Cursors.Default
        If frm.ShowDialog(Me) = DialogResult.OK Then
            strProGru = frm.strPProGru
            GruppenLesen(strProGru, "mProjekteGruppen", LbProjektGruppen, LeereProjektgruppe())
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Works like the project group button but for address groups, passing an empty search key to
    ''' the dialog.
    ''' </summary>
    Private Sub BtnAdrGru_Click(sender As Object, e As EventArgs) Handles BtnAdrGru.Click
        Cursor.Current = Cursors.AppStarting
        strAdrGru = AdressGruppenZuString()
        Dim frm As New FrmAdressgruppen
        frm.strPAdrgru = strAdrGru
        frm.strPSuchschluessel = ""
        Cursor.Current = Cursors.Default
        If frm.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru = frm.strPAdrgru
            GruppenLesen(strAdrGru, "mAdressenGruppen", LbAdressgruppen, LeereAdressgruppe())
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the list box with "Code, tab, Beschreibung" of the groups marked in the group string.
    ''' </summary>
    Private Sub GruppenLesen(strGruppen As String, strTabelle As String, lb As ListBox, strLeer As String)
        ' An empty string is replaced by the empty template. ProjektGruppenReturn turns it into
        ' the code list for the IN clause. An empty code list clears the list box and skips the
        ' query.
        If strGruppen = "" Then strGruppen = strLeer
        Dim strCode As String = ProjektGruppenReturn(strGruppen.Trim)
        lb.Items.Clear()
        If strCode = "" Then Exit Sub
        Using cn As New SqlConnection(myConnectionString)
            Try
                cn.Open()
                ' Only FirmaId is a parameter. The table name and the code list are placed into
                ' the SQL text as given.
                Dim cmd As New SqlCommand("SELECT Code, Beschreibung FROM " & strTabelle & " WHERE FirmaId = @FirmaId AND Code IN (" & strCode & ") ORDER BY Code", cn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    Do While rdr.Read()
                        lb.Items.Add(rdr.GetString(0) & vbTab & rdr.GetString(1))
                    Loop
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the 40-character project group string from the list box. Each entry's first two
    ''' characters give a 1-based position, and its third character is placed there. For example,
    ''' position 5 keeps characters 1 to 4, inserts the character, and appends the last 35, so the
    ''' length stays 40. An empty entry rewrites the previous slot with the previous character.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim strGruppen As String = LeereProjektgruppe()
        Dim intGruppenPos As Integer = 0
        Dim strZeichen As String = ""
        For Each strText As String In LbProjektGruppen.Items
            If strText <> "" Then
                intGruppenPos = CInt(Strings.Left(strText, 2))
                strZeichen = Mid(strText, 3, 1)
            End If
            strGruppen = Strings.Left(strGruppen, intGruppenPos - 1) & strZeichen & Strings.Right(strGruppen, 40 - intGruppenPos)
        Next
        Return strGruppen
    End Function

    Private Function ProjektGruppenAnzeige() As String
        Return GruppenAnzeige(LbProjektGruppen, "Projektgruppe(n): ")
    End Function

    Private Function AdressGruppenAnzeige() As String
        Return GruppenAnzeige(LbAdressgruppen, "Adressgruppe(n): ")
    End Function

    ''' <summary>
    ''' "Titel: A / B" from the list box entries without their code and tab.
    ''' </summary>
    Private Shared Function GruppenAnzeige(lb As ListBox, strTitel As String) As String
        Dim strAnzeige As String = ""
        For Each strText As String In lb.Items
            ' The first entry is preceded by the title and later ones by " / ". Mid from position
            ' 5 drops the first four characters of each entry. An empty list returns an empty
            ' string.
            strAnzeige &= If(strAnzeige.Length > 0, " / ", strTitel) & Mid(strText, 5, strText.Length - 4)
        Next
        Return strAnzeige
    End Function

End Class
