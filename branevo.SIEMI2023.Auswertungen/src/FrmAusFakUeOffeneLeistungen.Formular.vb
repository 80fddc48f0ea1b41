' Sets up and persists the filter form for the open-services report, whose settings are the
' company's projects, departments, staff codes, project groups and address groups. On load it
' restores the checkboxes, sort choice, export target and position from the current user's
' registry, and it writes them back when the form closes. It then fills the combos from SQL
' Server. The "von" and "bis" project lists each bind a name combo and a number combo to one
' shared dataset and keep the two in step by ProjekteId. The group buttons pass the current list
' to a dialog as a string of marks and rebuild the list from the string the dialog returns.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits Form

    ''' <summary>
    ''' Restoring settings must run before the Populate calls, because PopulateVonProjekteCode and
    ''' PopulateBisProjekteCode read strSortPro to decide which combo leads the selection.
    ''' </summary>
    Private Sub FrmAusFakUeOffeneLeistungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intVonPosY As Short
        Dim intVonPosX As Integer
        Dim intListe As Short = 0
        Dim strExport As String

        Dim RegKey As Microsoft.Win32.RegistryKey
        PopulateInstalledPrintersCombo()
        ' These start as the main software name and registry path and are switched to the
        ' alternative pair below when the main key has no stored settings.
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        'Programmposition
        On Error GoTo keineRegistry
        ' When FuncRegistry reports that the main software has the settings, the default pair
        ' stays in use; otherwise gSoftwareVV and gPfadRegVV are tried next.
        If FuncRegistry("CurrentUser", "AuswertungenFakturenUeOffeneLeistungen", "MitLimiten", "SIEMI2023") = True Then
        Else
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        ' If neither location has the settings, this block is skipped and control falls through
        ' into the defaults under keineRegistry.
        If FuncRegistry("CurrentUser", "AuswertungenFakturenUeOffeneLeistungen", "MitLimiten", strSoftware) = True Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenFakturenUeOffeneLeistungen", True)
            On Error GoTo keineRegistry
            intVonPosX = RegKey.GetValue("Left")
            intVonPosY = RegKey.GetValue("Top")
            If RegKey.GetValue("MitLimiten") = 1 Then
                CbMitLimiten.Checked = True
            Else : CbMitLimiten.Checked = False
            End If

            If RegKey.GetValue("MitDatum") = 1 Then
                CbMitDatum.Checked = True
            Else : CbMitDatum.Checked = False
            End If

            If RegKey.GetValue("MitDatumVerr") = 1 Then
                CbMitDatumVerr.Checked = True
            Else
                CbMitDatumVerr.Checked = False
            End If

            If RegKey.GetValue("InklSpZahlungen") = 1 Then
                CbInklSp.Checked = True
            Else
                CbInklSp.Checked = False
            End If

            If RegKey.GetValue("OhneNullSaldo") = 1 Then
                CbNotNull.Checked = True
            Else
                CbNotNull.Checked = False
            End If

            ' "Liste" maps 1 to total, 2 to balance and 3 to the date sort; any other value,
            ' including the 0 written by the closing handler, selects the project sort.
            intListe = RegKey.GetValue("Liste")
            If intListe = 1 Then
                RbSortTotal.Checked = True
            ElseIf intListe = 2 Then
                RbSortSaldo.Checked = True
            ElseIf intListe = 3 Then
                RbSortDatAeLst.Checked = True
            Else
                RbSortPro.Checked = True
            End If
            ' When "SortPro" is missing, the sort falls back to "pro" (by project name); "pronr"
            ' (by number) is the only other value tested in this form.
            strSortPro = RegKey.GetValue("SortPro", "pro")
            'Export
            strExport = RegKey.GetValue("Export", "")
            RegKey.Close()
            RegKey = Nothing
            ' Jumps over the defaults so that values read from the registry are not overwritten.
            GoTo keineRegistry0
        End If
' Defaults used when no stored settings exist or reading fails: position 0/0, all listed
' checkboxes off, sort by project name and no export.
keineRegistry:
        intVonPosX = 0 : intVonPosY = 0
        CbMitLimiten.Checked = False
        CbInklSp.Checked = False
        CbNotNull.Checked = False
        RbSortPro.Checked = True
        strSortPro = "pro"
        strExport = ""

keineRegistry0:
        ' The date-change sort only makes sense when a date option is on, so with both date boxes
        ' off that radio is hidden and a stored selection of it falls back to the project sort.
        If CbMitDatum.Checked = False And CbMitDatumVerr.Checked = False Then
            If RbSortDatAeLst.Checked = True Then
                RbSortPro.Checked = True
            End If
            RbSortDatAeLst.Visible = False
        Else
            RbSortDatAeLst.Visible = True
        End If

        ' The extra report field is shown only when gRapportJahr is positive; its label text comes
        ' from gRapportZusatz.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If


        ' Keeps the form inside its parent: a stored coordinate below zero, or more than 100
        ' pixels short of the parent's edge, resets to 0. With a parent height of 800, a stored
        ' Top of 750 exceeds 700 and becomes 0.
        If intVonPosY < 0 Or intVonPosY > Me.Parent.Height - 100 Then intVonPosY = 0
        If intVonPosX < 0 Or intVonPosX > Me.Parent.Width - 100 Then intVonPosX = 0
        'Position des Forms im Pixels
        Me.Left = intVonPosX : Me.Top = intVonPosY

        ' A blank first entry lets the user choose no export; the restored export text is applied
        ' only after the list is filled.
        CmbExport.Items.Clear() : CmbExport.Items.Add("")
        ' Adds gaExport entries from index 0 up to UBound - 1; for an array whose UBound is 4,
        ' indices 0 through 3 are added.
        For intI As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(intI))
        Next
        CmbExport.Text = strExport
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        'Monatsrapporte liegen immer im Geschäftsjahr, ausser den ersten nach Eröffnung (wenn Eröffnung immer am 1.1. ist, sowieso ins altem)

        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today
        ErsteLeistungProjekteLesen()
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateAbteilungen()
        PopulateMitarbeiter()
        ' Label and tooltip texts are built from the configured singular and plural project terms,
        ' so the form follows whatever the company calls a project.
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")
        RbSortPro.Text = gProjektBezeichnungEZ & " bzw. -Nr."
        ' With project numbers active, the number combos take tab positions 2 and 3 and are shown;
        ' otherwise they are hidden, moved to the back of the tab order, and the sort is forced to
        ' the project name.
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
        ' An empty project list means there is nothing to evaluate; the user is told, and
        ' LimitToList is switched off on the "von" name combo.
        If CmbVonPro.Items.Count > 0 Then
            ' The leading combo of the chosen sort gets the highlight colour and the focus.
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
    ''' Settings are always written under gPfadReg, so values that were loaded from the alternative
    ''' path are saved under the main path on the next close.
    ''' </summary>
    Private Sub FrmAusFakUeOffeneLeistungen_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim intListe As Short
        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenFakturenUeOffeneLeistungen", True)
        RegKey.SetValue("Top", Me.Top)
        RegKey.SetValue("Left", Me.Left)
        If CbMitLimiten.Checked = True Then
            RegKey.SetValue("MitLimiten", 1)
        Else
            RegKey.SetValue("MitLimiten", 0)
        End If
        If CbMitDatum.Checked = True Then
            RegKey.SetValue("MitDatum", 1)
        Else
            RegKey.SetValue("MitDatum", 0)
        End If
        If CbMitDatumVerr.Checked = True Then
            RegKey.SetValue("MitDatumVerr", 1)
        Else
            RegKey.SetValue("MitDatumVerr", 0)
        End If

        If CbInklSp.Checked = True Then
            RegKey.SetValue("InklSpZahlungen", 1)
        Else
            RegKey.SetValue("InklSpZahlungen", 0)
        End If
        If CbNotNull.Checked = True Then
            RegKey.SetValue("OhneNullSaldo", 1)
        Else
            RegKey.SetValue("OhneNullSaldo", 0)
        End If

        ' Mirrors the mapping used on load; the project-name sort is stored as 0, which loads back
        ' as the project sort.
        If RbSortTotal.Checked = True Then
            intListe = 1
        ElseIf RbSortSaldo.Checked = True Then
            intListe = 2
        ElseIf RbSortDatAeLst.Checked = True Then
            intListe = 3  'DatÄndLstLeistg
        Else
            intListe = 0  'keine
        End If
        RegKey.SetValue("Liste", intListe)
        RegKey.SetValue("SortPro", strSortPro)

        'Export
        RegKey.SetValue("Export", CmbExport.Text)
        RegKey.Close()

    End Sub

    ''' <summary>
    ''' Loads the "von" project list and selects the first project in whichever combo leads under
    ''' strSortPro, then selects the same ProjekteId in the other combo.
    ''' </summary>
    Private Sub PopulateVonProjekteCode()
        Dim sqlString As String

        Try

            ' With the checkbox on, every project of the company is listed; otherwise the inner
            ' join keeps only projects that have reports with FakturenArt '0', and the GROUP BY
            ' collapses the duplicate rows that the join produces for each report.
            If CbInklSp.Checked = True Then
                sqlString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
                sqlString &= "WHERE mProjekte.FirmaId=" & gFirma
                sqlString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "
            Else
                sqlString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
                sqlString &= "inner join mRapporte on mRapporte.ProjekteId=mProjekte.ProjekteId "
                sqlString &= "WHERE mRapporte.FakturenArt='0' and mProjekte.FirmaId= " & gFirma
                sqlString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "
            End If

            ' Closing first makes the following Open succeed even if an earlier call left the
            ' connection open.
            SqlConnection1.Close()
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = sqlString
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            ' Fill runs on the closed connection; a data adapter opens and closes a closed
            ' connection by itself, so the dataset gets fresh rows after being cleared.
            SqlDataAdapter1.Fill(DsVonProjekt1)
            ' Both combos share one dataset, so they hold the same projects, possibly in a
            ' different display order.
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1

            If CmbVonPro.Items.Count > 0 Then
                Dim intProjektId As Integer
                Dim intPos As Integer = 0
                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0
                    intProjektId = CmbVonProNr.SelectedItem.DataValue
                    ' Linear search for the row with the same ProjekteId in the other combo;
                    ' because both combos are bound to the same rows, the id is present.
                    Do Until CmbVonPro.Items(intPos).DataValue = intProjektId
                        intPos += 1
                    Loop
                    CmbVonPro.SelectedItem = CmbVonPro.Items(intPos)
                Else
                    CmbVonPro.SelectedIndex = 0
                    intProjektId = CmbVonPro.SelectedItem.DataValue
                    Do Until CmbVonProNr.Items(intPos).DataValue = intProjektId
                        intPos += 1
                    Loop
                    CmbVonProNr.SelectedItem = CmbVonProNr.Items(intPos)
                End If
            End If

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            SqlConnection1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Counterpart of PopulateVonProjekteCode for the upper bound: same queries on its own adapter
    ''' and dataset, but it preselects the last project so the default range covers everything.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        Dim sqlString As String

        Try

            If CbInklSp.Checked = True Then
                sqlString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
                sqlString &= "WHERE mProjekte.FirmaId = " & gFirma
                sqlString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "
            Else
                sqlString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
                sqlString &= "inner join mRapporte on mRapporte.ProjekteId=mProjekte.ProjekteId "
                sqlString &= "WHERE mRapporte.FakturenArt='0' and mProjekte.FirmaId= " & gFirma
                sqlString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "
            End If

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = sqlString
            SqlDataAdapter2.SelectCommand.ExecuteReader()
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1

            If CmbBisPro.Items.Count > 0 Then
                Dim intPos As Integer = 0
                Dim intProjektId As Integer
                If strSortPro = "pronr" Then
                    ' The last entry of the leading combo becomes the default "bis" value; the
                    ' matching entry in the other combo is then found by ProjekteId.
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    intProjektId = CmbBisProNr.SelectedItem.DataValue
                    Do Until CmbBisPro.Items(intPos).DataValue = intProjektId
                        intPos += 1
                    Loop
                    CmbBisPro.SelectedItem = CmbBisPro.Items(intPos)
                Else
                    CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
                    intProjektId = CmbBisPro.SelectedItem.DataValue
                    Do Until CmbBisProNr.Items(intPos).DataValue = intProjektId
                        intPos += 1
                    Loop
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(intPos)
                End If
            End If

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the department combo through a local connection and a parameterised query on the
    ''' company id, with a blank first entry for no department filter.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        Dim SqlDataReader1 As SqlDataReader

        ' Writes to the form-level sqlString rather than a local variable, so this replaces
        ' whatever text another method left there.
        sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "


        SqlConnection1.ConnectionString = myConnectionString
        SqlConnection1.Open()

        Try
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = sqlString
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            SqlDataReader1 = SqlCommand1.ExecuteReader()
            CmbAbteilung.Items.Clear() : CmbAbteilung.Items.Add("")
            Do While SqlDataReader1.Read()
                ' Departments whose name is NULL are skipped, since GetString would fail on them.
                If Not SqlDataReader1.IsDBNull(0) Then CmbAbteilung.Items.Add(SqlDataReader1.GetString(0))
            Loop
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
        End Try
        SqlConnection1.Close()
    End Sub

    ''' <summary>
    ''' Fills the staff combo with short codes of the company's employees, sorted alphabetically,
    ''' and preselects the blank first entry so no staff filter is active by default.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        Dim SqlDataReader1 As SqlDataReader

        Dim sqlString As String = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        sqlString &= " ORDER BY Kurzzeichen"

        SqlConnection1.ConnectionString = myConnectionString
        SqlConnection1.Open()

        Try
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = sqlString
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            SqlDataReader1 = SqlCommand1.ExecuteReader()
            CmbZust.Items.Clear() : CmbZust.Items.Add("")
            Do While SqlDataReader1.Read()
                CmbZust.Items.Add(SqlDataReader1.GetString(0))
            Loop
            SqlDataReader1.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        SqlConnection1.Close()
        CmbZust.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Serialises the current project-group list into strProGru, opens the group dialog with it,
    ''' and on OK rebuilds the list from the string the dialog returns; on cancel the list stays as
    ''' it was.
    ''' </summary>
    Private Sub BtnProGru_Click(sender As Object, e As EventArgs) Handles BtnProGru.Click
        Dim dgResult As DialogResult
        Cursor.Current = Cursors.AppStarting
        strProGru = ProjektGruppenZuString()
        Dim frmLeergruppen As New FrmProjektGruppen
        frmLeergruppen.strPProGru = strProGru
        Cursor.Current = Cursors.Default
        dgResult = frmLeergruppen.ShowDialog(Me)
        If dgResult = DialogResult.OK Then
            strProGru = frmLeergruppen.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the project-group button but for address groups; the dialog also receives an
    ''' empty search key.
    ''' </summary>
    Private Sub BtnAdrGru_Click(sender As Object, e As EventArgs) Handles BtnAdrGru.Click
        Dim dgResult As DialogResult

        Cursor.Current = Cursors.AppStarting
        strAdrGru = AdressGruppenZuString()
        Dim frmLeergruppen As New FrmAdressgruppen
        frmLeergruppen.strPAdrgru = strAdrGru
        frmLeergruppen.strPSuchschluessel = ""
        Cursor.Current = Cursors.Default
        dgResult = frmLeergruppen.ShowDialog(Me)
        If dgResult = DialogResult.OK Then
            strAdrGru = frmLeergruppen.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Joins the address-group list into one display line, prefixed with a label and separated by "
    ''' / ".
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String
        Dim strText As String
        Dim strZeile As String
        Dim intPosA As Integer
        Dim strAnzeige As String = ""

        If LbAdressgruppen.Items.Count > 0 Then
            For intPosA = 0 To LbAdressgruppen.Items.Count - 1
                strText = LbAdressgruppen.Items(intPosA)
                If strAnzeige.Length > 0 Then
                    ' Each item is Code, tab, description; Mid from position 5 drops the first
                    ' four characters, so with a three-character code such as "ABC" followed by a
                    ' tab only the description remains.
                    strZeile = Mid(strText, 5, strText.Length - 4)
                    strAnzeige = strAnzeige & " / " & strZeile
                Else
                    strZeile = Mid(strText, 5, strText.Length - 4)
                    strAnzeige = strAnzeige & "Adressgruppe(n): " & strZeile
                End If
            Next
        End If
        AdressGruppenAnzeige = strAnzeige
    End Function
    ''' <summary>
    ''' Same as AdressGruppenAnzeige, for the project-group list.
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String
        Dim strText As String
        Dim strZeile As String
        Dim intPosA As Integer
        Dim strAnzeige As String = ""

        If LbProjektGruppen.Items.Count > 0 Then
            For intPosA = 0 To LbProjektGruppen.Items.Count - 1
                strText = LbProjektGruppen.Items(intPosA)
                If strAnzeige.Length > 0 Then
                    strZeile = Mid(strText, 5, strText.Length - 4)
                    strAnzeige = strAnzeige & " / " & strZeile
                Else
                    strZeile = Mid(strText, 5, strText.Length - 4)
                    strAnzeige = strAnzeige & "Projektgruppe(n): " & strZeile
                End If
            Next
        End If
        ProjektGruppenAnzeige = strAnzeige
    End Function
    ''' <summary>
    ''' Turns a group-mark string into the address-group list. An empty string is replaced by the
    ''' empty template from LeereAdressgruppe, and ProjektGruppenReturn converts it into a code list
    ''' for the IN clause.
    ''' </summary>
    Private Sub AdressGruppenLesen(strAdressGruppen As String)
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        Dim SqlDataReader1 As SqlDataReader
        Dim strCode As String = ""
        Dim strBez As String

        If strAdressGruppen Is "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If
        If Not strAdressGruppen Is "" Then
            strCode = ProjektGruppenReturn(strAdressGruppen.Trim)
        End If
        ' With no selected codes there is nothing to query, so the list is simply cleared.
        If Not strCode Is "" Then
            sqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            sqlString &= "FirmaID = " & gFirma & " and Code In (" & strCode & ") Order By Code"
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            Try
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = sqlString
                SqlDataReader1 = SqlCommand1.ExecuteReader()
                LbAdressgruppen.Items.Clear()
                ' Each row becomes "Code<tab>Beschreibung", ordered by code; the display functions
                ' above rely on this layout.
                Do While SqlDataReader1.Read()
                    strBez = SqlDataReader1.GetString(1)
                    strBez &= vbTab
                    strBez &= SqlDataReader1.GetString(2)
                    LbAdressgruppen.Items.Add(strBez)
                Loop
                SqlDataReader1.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            Finally
                SqlConnection1.Close()
            End Try
        Else
            LbAdressgruppen.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Project-group counterpart of AdressGruppenLesen: the same steps against mProjekteGruppen,
    ''' starting from the LeereProjektgruppe template.
    ''' </summary>
    Private Sub ProjektGruppenLesen(strProjektGruppen As String)
        Dim SqlConnection1 As New SqlConnection
        Dim SqlCommand1 As New SqlCommand
        Dim SqlDataReader1 As SqlDataReader
        Dim strCode As String = ""
        Dim strBez As String

        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If Not strProjektGruppen Is "" Then
            strCode = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        If Not strCode Is "" Then
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            sqlString &= "FirmaID = " & gFirma & " and Code In (" & strCode & ") Order By Code"
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            Try
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandText = sqlString
                SqlDataReader1 = SqlCommand1.ExecuteReader()
                LbProjektGruppen.Items.Clear()
                Do While SqlDataReader1.Read()
                    strBez = SqlDataReader1.GetString(1)
                    strBez &= vbTab
                    strBez &= SqlDataReader1.GetString(2)
                    LbProjektGruppen.Items.Add(strBez)
                Loop
                SqlDataReader1.Close()
            Catch ex As SqlException
                MsgBox(ex.Message)
            Finally
                SqlConnection1.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Builds the mark string passed to the group dialog, starting from the empty template and
    ''' writing one character for each list entry at that entry's position.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String

        Dim strGruppen As String = LeereProjektgruppe()
        Dim intPosA As Integer
        Dim strText As String
        Dim intGruppenPos As Integer = 0
        Dim strZeichen As String = ""

        'Gruppen eintragen
        For intPosA = 0 To LbProjektGruppen.Items.Count - 1
            If Not LbProjektGruppen.Items(intPosA) = "" Then
                strText = LbProjektGruppen.Items(intPosA)
                'Gruppenposition ermitteln
                intGruppenPos = CInt(Strings.Left(strText, 2))
                strZeichen = Mid(strText, 3, 1)
            End If
            ' Replaces the single character at intGruppenPos in a 40-character string. For
            ' position 3 it keeps the left 2 characters, inserts the mark and keeps the right 37,
            ' so the result stays 40 long.
            strGruppen = Strings.Left(strGruppen, intGruppenPos - 1) & strZeichen & Strings.Right(strGruppen, 40 - intGruppenPos)
        Next
        ProjektGruppenZuString = strGruppen
    End Function

End Class
