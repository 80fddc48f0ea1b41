' Sets up a dialog for choosing the parameters of a project rapport. On load it restores the
' user's last choices from the current user's registry key AuswertungenRapporteProjekte, then
' fills the project, employee, service and department lists for the current firm gFirma from the
' database. On closing it writes the choices back under the same value names. The codes stored
' under Liste, Leistungen and Gruppe are turned into radio buttons by matching chains in load and
' close, so both must keep the same numbering. The project lists exist twice, by name and by
' number, and strSortPro decides which of the two leads the selection.
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Imports Microsoft.Win32
Imports System.Data.SqlClient
Partial Public Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

#Region " Form_Load/Unload "

    ''' <summary>
    ''' Restores settings before the lists are filled, because the Populate methods below read
    ''' strSortPro, which is loaded from the registry here.
    ''' </summary>
    Private Sub FrmAusRapPro1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Receives the saved export choice; it is applied to CmbExport only after that combo has
        ' been refilled further down.
        Dim myDatei As String
        Dim Top, Left As Integer

        'Drucker installierte
        PopulateInstalledPrintersCombo()

        '----- Vorbelegung: ----------------------------------------------------
        RbOhneBetr.Text = "Rapport ohne " & gLeitWaehrung
        RbmitBetr.Text = "Rapport mit " & gLeitWaehrung

        RbMandohneBetr.Text = "Mandantenliste ohne " & gLeitWaehrung
        RbMandmitBetr.Text = "Mandantenliste mit " & gLeitWaehrung

        ' The default period runs from the start of the business year to today.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

        'Rapport Zusatz vorbelegen, falls definiert
        If gRapportJahr > 0 Then
            ' The extra rapport field is shown only when gRapportJahr is positive; otherwise both
            ' its label and text box stay hidden.
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        'Standartwerte aus Registry holen,
        Dim intNumValue As Short
        '-----------------------------------------------

        Dim strSoftware As String = gSoftware
        Dim strReg As String = gPfadReg

        ' From here on any runtime error jumps to KeineNummer, which applies the defaults. The
        ' handler stays active for the rest of the procedure, so a failure after the registry
        ' block also lands there and the code below it runs again.
        On Error GoTo KeineNummer
        ' When FuncRegistry reports no Liste entry for SIEMI2023, the software name and registry
        ' path switch to the gSoftwareVV and gPfadRegVV pair. The Closing handler always writes
        ' under gPfadReg, so values read from that other path are saved to the current path on the
        ' next close.
        If Not FuncRegistry("CurrentUser", "AuswertungenRapporteProjekte", "Liste", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenRapporteProjekte", "Liste", strSoftware) Then

            Dim regKey As RegistryKey

            ' The key is opened for writing, although this block only reads from it.
            regKey = Registry.CurrentUser.OpenSubKey(strReg & "AuswertungenRapporteProjekte", True)

            'Ausdruck
            On Error GoTo KeineNummer
            ' GetValue returns Nothing for a missing value, which converts to 0 here; 0 matches no
            ' Case below, so the radio buttons keep their designer state.
            intNumValue = regKey.GetValue("Liste")

            ' Codes 1 to 6 are the same numbers that the Closing handler writes for the list
            ' variant, so both mappings must change together.
            Select Case intNumValue
                Case 1
                    RbOhneBetr.Checked = True
                Case 2
                    RbmitBetr.Checked = True
                Case 3
                    RbMandohneBetr.Checked = True
                Case 4
                    RbMandmitBetr.Checked = True
                Case 5
                    RbUeMit.Checked = True
                Case 6
                    RbmitFakNr.Checked = True
            End Select


            'Leistungen
            On Error GoTo KeineNummer
            intNumValue = regKey.GetValue("Leistungen")

            Select Case intNumValue
                Case 1
                    RbAlle.Checked = True
                Case 2
                    RbOffene.Checked = True
                Case 3
                    RbFakturierte.Checked = True
                Case 4
                    RbAufgaben.Checked = True
                Case 5
                    RbBudget.Checked = True
            End Select

            'Gruppenwahl
            On Error GoTo KeineNummer
            intNumValue = regKey.GetValue("Gruppe")

            Select Case intNumValue
                Case 1
                    RbGruppeKeine.Checked = True
                Case 2
                    RbGruppeMit.Checked = True
                Case 3
                    RbGruppeLst.Checked = True
            End Select

            'ohneBarauslagen
            On Error GoTo KeineNummer
            ' A missing value compares as not equal to 1, so the check box is cleared.
            If regKey.GetValue("ohneBarauslagen") = 1 Then
                CbohneBar.Checked = True
            Else
                CbohneBar.Checked = False
            End If
            'ohneAkonto
            On Error GoTo KeineNummer
            If regKey.GetValue("ohneAkonto") = 1 Then
                CBohneAkonto.Checked = True
            Else
                CBohneAkonto.Checked = False
            End If

            'ohneNVPosition
            On Error GoTo KeineNummer
            If regKey.GetValue("ohneNV") = 1 Then
                CbohneNV.Checked = True
            Else
                CbohneNV.Checked = False
            End If


            'DetailQuer
            On Error GoTo KeineNummer
            intNumValue = regKey.GetValue("DetailQuer")

            If intNumValue = 1 Then
                CbDetailQuer.Checked = True
            Else
                CbDetailQuer.Checked = False
            End If

            'MitBemerkungIntern
            On Error GoTo KeineNummer
            If regKey.GetValue("MitBemerkungIntern") = 1 Then
                CbMitBemIntern.Checked = True
            Else
                CbMitBemIntern.Checked = False
            End If

            ' The second argument of GetValue is the value returned when the entry is absent;
            ' sorting then defaults to "pro", meaning by project name.
            strSortPro = regKey.GetValue("SortPro", "pro")
            'Printer
            myDatei = regKey.GetValue("Export", "")
            'Position
            Top = regKey.GetValue("Top", 0)
            Left = regKey.GetValue("Left", 0)

        Else

' Reached either from the Else branch when no saved settings exist, or through the error jump;
' both paths fall through to the positioning code below.
KeineNummer:
            'Printer
            myDatei = ""

            'Position Standart
            Top = 0
            Left = 0

            ' Defaults: plain rapport without amounts, all services, no grouping, every exclusion
            ' and option off.
            RbOhneBetr.Checked = True
            RbAlle.Checked = True
            RbGruppeKeine.Checked = True
            CbohneBar.Checked = False
            CBohneAkonto.Checked = False
            CbohneNV.Checked = False
            CbDetailQuer.Checked = False
            CbMitBemIntern.Checked = False
            strSortPro = "pro"

        End If

        'Form Position
        If Top < 0 Or Top > Me.Parent.Height - 100 Then
            ' A saved position outside the parent is reset to 0; with a parent height of 800, a
            ' Top of 750 exceeds 700 and becomes 0, as does any negative value.
            Top = 0
        End If

        ' The same 100-pixel margin applies to the horizontal position against the parent width.
        If Left < 0 Or Left > Me.Parent.Width - 100 Then
            Left = 0
        End If

        Me.Left = Left
        Me.Top = Top


        ' The first entry is an empty string, so an empty saved export value still matches an
        ' item.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")

        ' The loop stops at UBound minus 1, so the last slot of gaExport is not listed; with
        ' UBound 3 the entries 0, 1 and 2 are added.
        For intInd As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(intInd))
        Next
        CmbExport.Text = myDatei

        ' The colour arrays hold alpha, red, green and blue in that order, matching the arguments
        ' of FromArgb.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1),
                                                     myArrColorBackColor(2), myArrColorBackColor(3))

        'Mitarbeiter Id ( nur wenn Status = 4 / Mitarbeiter )
        If gStatus = 4 Then
            ' Only users with gStatus 4 get the department of their own user id; for everyone else
            ' intAbteilungId is 0.
            intAbteilungId = AbteilungIdLesenMitarbeiter(gUserId)
        Else
            intAbteilungId = 0
        End If

        '-----------------------------------------------
        PopulateVonProjekteCode()
        ' Each Populate call replaces its combo contents and sets a default selection, so later
        ' calls that set Text or selected items must come after them.
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateLeistungen()
        PopulateAbteilungen()
        PopulateLstGruppen()

        'Überschriften
        Me.Text = "Auswertungen - Rapporte - " & gProjektBezeichnungMZ
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "bis " & gProjektBezeichnungEZ

        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."

        LblProGru.Text = gProjektBezeichnungEW & "gruppen"

        ' When project numbers are active, the number combos take tab positions 2 and 3 and the
        ' name combos move to 102 and 103; otherwise the number combos are hidden and moved back.
        If gProjektNrAktiv = True Then
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3

            CmbVonPro.TabIndex = 102
            CmbBisPro.TabIndex = 103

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

            ' Without project numbers, sorting by number is meaningless, so the choice is forced
            ' to name order and saved that way on close. The Populate calls above have already run
            ' with the value read from the registry.
            strSortPro = "pro"

        End If

        ' The sort choice picks the leading combo pair, and its label is highlighted with the
        ' colour myArrColorMarkierung3.
        If strSortPro = "pronr" Then
            If gWoher = "FrmProjekte" Then
                CmbVonProNr.Text = gUeProjektNummer
                CmbBisProNr.Text = gUeProjektNummer

                ' gWoher is cleared so that the project handed over from FrmProjekte is applied
                ' only on this one load.
                gWoher = ""

                ' After the number combos receive gUeProjektNummer, the name combos are aligned to
                ' the same project.
                SetVonProjekteCodeItem()
                SetbisProjekteCodeItem()
            End If
            LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1),
                                                                  myArrColorMarkierung3(2), myArrColorMarkierung3(3))

        Else
            If gWoher = "FrmProjekte" Then
                CmbVonPro.Text = gUeProjekt
                CmbBisPro.Text = gUeProjekt

                gWoher = ""

                SetVonProjekteNummerItem()
                SetBisProjekteNummerItem()
            End If
            LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1),
                                                                myArrColorMarkierung3(2), myArrColorMarkierung3(3))

        End If

    End Sub

    ''' <summary>
    ''' Saves the current selections and position so the next Load can restore them; the numbers
    ''' written must match the Select Case values used there.
    ''' </summary>
    Private Sub FrmAusRapPro1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Each code stays 0 when none of its radio buttons is checked, and Load ignores 0.
        Dim intListe, intLeistungen, intGruppe As Integer

        'Listennummer definieren
        If RbOhneBetr.Checked = True Then
            intListe = 1
        ElseIf RbmitBetr.Checked = True Then
            intListe = 2
        ElseIf RbMandohneBetr.Checked = True Then
            intListe = 3
        ElseIf RbMandmitBetr.Checked = True Then
            intListe = 4
        ElseIf RbUeMit.Checked = True Then
            intListe = 5
        ElseIf RbmitFakNr.Checked = True Then
            intListe = 6
        End If

        'Leistungen definieren
        If RbAlle.Checked = True Then
            intLeistungen = 1
        ElseIf RbOffene.Checked = True Then
            intLeistungen = 2
        ElseIf RbFakturierte.Checked = True Then
            intLeistungen = 3
        ElseIf RbAufgaben.Checked = True Then
            intLeistungen = 4
        ElseIf RbBudget.Checked = True Then
            intLeistungen = 5
        End If

        'Gruppendefinieren
        If RbGruppeKeine.Checked = True Then
            intGruppe = 1
        ElseIf RbGruppeMit.Checked = True Then
            intGruppe = 2
        ElseIf RbGruppeLst.Checked = True Then
            intGruppe = 3
        End If

        Dim regKey As RegistryKey

        ' Settings are always written under gPfadReg, whichever path Load read from.
        regKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenRapporteProjekte", True)

        ' Position is stored as the form's current Top and Left, which Load later checks against
        ' the parent size.
        regKey.SetValue("Liste", intListe)
        regKey.SetValue("Top", Me.Top)
        regKey.SetValue("Left", Me.Left)
        regKey.SetValue("Leistungen", intLeistungen)
        regKey.SetValue("Gruppe", intGruppe)

        'ohneBarauslagen
        If CbohneBar.Checked Then
            regKey.SetValue("ohneBarauslagen", 1)
        Else
            regKey.SetValue("ohneBarauslagen", 0)
        End If

        'ohneAkonto
        If CBohneAkonto.Checked Then
            regKey.SetValue("ohneAkonto", 1)
        Else
            regKey.SetValue("ohneAkonto", 0)
        End If

        'ohneNVPosition
        If CbohneNV.Checked Then
            regKey.SetValue("ohneNV", 1)
        Else
            regKey.SetValue("ohneNV", 0)
        End If


        'DetailQuer
        If CbDetailQuer.Checked = True Then
            regKey.SetValue("DetailQuer", 1)
        Else
            regKey.SetValue("DetailQuer", 0)
        End If

        'MitBemerkungIntern
        If CbMitBemIntern.Checked = True Then
            regKey.SetValue("MitBemerkungIntern", 1)
        Else
            regKey.SetValue("MitBemerkungIntern", 0)
        End If

        'Sortierung
        regKey.SetValue("SortPro", strSortPro)

        'Printer
        regKey.SetValue("Export", CmbExport.Text)

    End Sub

#End Region

    ''' <summary>
    ''' Loads all projects of the current firm into DsVonProjekt1, binds both "von" combos to that
    ''' one data set, and selects the first project in the leading combo with its counterpart
    ''' aligned to the same item.
    ''' </summary>
    Sub PopulateVonProjekteCode()
        Try
            Dim sqlAbfrage As String

            sqlAbfrage =
                "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            ' SqlConnection1 is shared with PopulateBisProjekteCode; each method sets its
            ' connection string and opens it again.
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = sqlAbfrage
            ' Parameters.Add appends to the adapter's command, whose parameter collection persists
            ' between calls.
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            SqlDataAdapter1.SelectCommand.ExecuteReader()
            DsVonProjekt1.Clear()
            ' The connection is closed again before Fill; Fill opens and closes a connection
            ' itself when it finds it closed.
            SqlDataAdapter1.SelectCommand.Connection.Close()

            SqlDataAdapter1.Fill(DsVonProjekt1)
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1

            ' Den Projektcode setzen
            'von CmbProNr auswählen

            If CmbVonPro.Items.Count > 0 Then
                ' Both combos show the same rows but may order them differently, so the matching
                ' item in the other combo is found by comparing DataValue instead of reusing the
                ' index.
                Dim i As Integer = 0
                Dim intSelectedId As Integer

                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0

                    intSelectedId = CmbVonProNr.SelectedItem.DataValue
                    ' Walks the name combo until its DataValue equals that of the first number
                    ' entry; the same value must exist in both combos, which holds because both
                    ' are bound to the same data set.
                    While CmbVonPro.Items(i).DataValue <> intSelectedId
                        i = i + 1
                    End While

                    CmbVonPro.SelectedItem = CmbVonPro.Items(i)
                Else
                    CmbVonPro.SelectedIndex = 0

                    intSelectedId = CmbVonPro.SelectedItem.DataValue
                    While CmbVonProNr.Items(i).DataValue <> intSelectedId
                        i = i + 1
                    End While

                    CmbVonProNr.SelectedItem = CmbVonProNr.Items(i)
                End If
            End If

        Catch e As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & e.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SqlConnection1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors PopulateVonProjekteCode for the "bis" pair, using SqlDataAdapter2 and DsBisProjekt1
    ''' so the two ranges have separate bound data.
    ''' </summary>
    Sub PopulateBisProjekteCode()
        Try
            Dim sqlAbfrage As String

            sqlAbfrage =
                "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = sqlAbfrage
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            SqlDataAdapter2.SelectCommand.ExecuteReader()
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()

            SqlDataAdapter2.Fill(DsBisProjekt1)
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1

            ' Den Projektcode setzen
            'von CmbProNr auswählen

            If CmbBisPro.Items.Count > 0 Then
                Dim i As Integer = 0
                Dim intSelectedId As Integer

                If strSortPro = "pronr" Then
                    CmbBisProNr.SelectedIndex = 0

                    intSelectedId = CmbBisProNr.SelectedItem.DataValue
                    While CmbBisPro.Items(i).DataValue <> intSelectedId
                        i = i + 1
                    End While

                    CmbBisPro.SelectedItem = CmbBisPro.Items(i)
                Else
                    CmbBisPro.SelectedIndex = 0

                    intSelectedId = CmbBisPro.SelectedItem.DataValue
                    While CmbBisProNr.Items(i).DataValue <> intSelectedId
                        i = i + 1
                    End While

                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(i)
                End If
            End If

        Catch e As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & e.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub


    ''' <summary>
    ''' Fills both service combos with "code - name" entries in code order, then preselects the
    ''' first entry in the "von" combo and the last in the "bis" combo so the default range covers
    ''' every service.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim sqlConn As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim intItemList As Integer = 0
        Dim strItemList As String

        sqlConn.ConnectionString = myConnectionString
        ' The connection opens outside the Try, so a failure here is not caught by the
        ' SqlException handler below.
        sqlConn.Open()
        ' sqlString is not declared in this method; it is shared and overwritten by each Populate
        ' method that uses it.
        sqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId ORDER BY LeistungenCode asc"

        Try
            sqlCommand1.Connection = sqlConn
            sqlCommand1.CommandText = sqlString
            sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader = sqlCommand1.ExecuteReader()

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()

            While reader.Read()
                If reader.IsDBNull(0) Then
                    ' A NULL code is shown as "000000", so the row still gets an entry.
                    strItemList = "000000" & " - "
                Else
                    strItemList = reader.GetInt32(0) & " - "
                End If
                If reader.IsDBNull(1) Then
                Else

                    strItemList = strItemList & reader.GetString(1)
                End If
                ' Every entry contains at least the separator, so this test passes for each row
                ' and intItemList equals the number of rows read.
                If strItemList.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strItemList)
                    CmbBisLst.Items.Add(strItemList)

                    intItemList = intItemList + 1
                End If
            End While
            reader.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message)
        End Try
        sqlConn.Close()
        'Leistungen anfügen bis des ersten (ohne) Anfang der zweiten
        If CmbVonLst.Items.Count > 0 Then
            CmbVonLst.SelectedIndex = 0
        End If
        ' With 12 services the last index is 11; with no rows the index becomes -1.
        CmbBisLst.SelectedIndex = intItemList - 1
    End Sub

    ''' <summary>
    ''' Lists the firm's department names alphabetically behind an empty first entry, which stays
    ''' selected by default.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim sqlConn As New SqlConnection
        Dim sqlCommand1 As New SqlCommand

        'Abteilungen in Drop Down einlesen

        sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId ORDER BY AbteilungName asc"

        sqlConn.ConnectionString = myConnectionString
        sqlConn.Open()

        Try
            sqlCommand1.Connection = sqlConn
            sqlCommand1.CommandText = sqlString
            sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader = sqlCommand1.ExecuteReader()

            CmbAbteilung.Items.Clear()
            ' The empty entry comes first, so index 0 selected below means no department filter is
            ' chosen.
            CmbAbteilung.Items.Add("")

            While reader.Read()
                If reader.IsDBNull(0) Then
                Else
                    CmbAbteilung.Items.Add(reader.GetString(0))
                End If
            End While
            reader.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
        End Try

        sqlConn.Close()
        If CmbAbteilung.Items.Count > 0 Then
            CmbAbteilung.SelectedIndex = 0
        End If

        '------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Fills the "von" and "bis" employee combos and the single employee combo with short codes in
    ''' sort order, limited to the user's own code when gEigeneDaten is set.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim sqlConn As New SqlConnection
        Dim sqlCommand1 As New SqlCommand

        'MitarbeiterKurzzeichen Tabelle in Drop Down einlesen
        'Eigene Daten
        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"

        sqlConn.ConnectionString = myConnectionString
        sqlConn.Open()
        Try
            sqlCommand1.Connection = sqlConn
            sqlCommand1.CommandText = sqlString
            sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            Dim reader As SqlDataReader = sqlCommand1.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            CmbMitarbeiter.Items.Clear()

            ' Only the single employee combo gets an empty first entry; the range combos hold just
            ' real codes.
            CmbMitarbeiter.Items.Add("")

            While reader.Read()
                If gEigeneDaten Then
                    ' The database value is trimmed before comparison with gKurzz, so trailing
                    ' blanks in the column still match.
                    If reader.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(reader.GetString(0))
                        CmbBisMit.Items.Add(reader.GetString(0))
                        CmbMitarbeiter.Items.Add(reader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(reader.GetString(0))
                    CmbBisMit.Items.Add(reader.GetString(0))
                    CmbMitarbeiter.Items.Add(reader.GetString(0))
                End If
            End While
            reader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        sqlConn.Close()

        'CmbVonMit, CmbBisMit vorbelegen
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
        End If
        ' Selects the last code so the default range spans all listed employees; with gEigeneDaten
        ' both ends select the one own code.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1

    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        ' Closing raises the Closing handler, so leaving by this button also saves the settings.
        Me.Close()
    End Sub

End Class
