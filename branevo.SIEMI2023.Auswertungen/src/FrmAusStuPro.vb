' Lets the user pick projects by code range or number range, department, employee short-sign
' range, a date range and one of five report kinds, optionally narrowed by project and address
' groups. It passes the matching report rows to a list layout for viewing, printing or export.
' Load restores the last settings from the current user's registry key and fills the combos from
' the database, and Closing writes the settings back. The code combo and number combo at each end
' of the range are bound to the same dataset, and the Set...Item helpers and the Leave and
' SelectionChanged handlers keep both pointing at the same project id. The shared field strSortPro
' and the marker colour of the von labels decide which pair leads, and BtnOK_Click reads that
' colour to choose between filtering and ordering by number or by code.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Public Class FrmAusStuPro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the text of the last query built by the populate and group-reading methods.
    ''' BtnOK_Click declares a local of the same name, so the report query there never touches this
    ''' field.
    ''' </summary>
    Dim sqlString As String

    ''' <summary>
    ''' Group selection string exchanged with the project group dialog. ProjektGruppenZuString
    ''' builds it from the list before the dialog opens, and it is read back from the dialog on OK.
    ''' </summary>
    Dim strProGru As String
    ''' <summary>
    ''' Same role as strProGru, for the address group dialog; AdressGruppenZuString builds it.
    ''' </summary>
    Dim strAdrGru As String
    ''' <summary>
    ''' Tab index of the field most recently left. The date pickers' MouseClick handlers compare it
    ''' with their own TabIndex, so a click only snaps the selection to a date part when focus has
    ''' just come from another field.
    ''' </summary>
    Dim intLastField As Integer = 0
    ''' <summary>
    ''' Either "pro" (code combos lead) or "pronr" (number combos lead). The populate methods read
    ''' it to decide which combo picks its first entry, the label clicks switch it, and Closing
    ''' saves it to the registry value SortPro.
    ''' </summary>
    Dim strSortPro As String

    Private Sub FrmAusStuPro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim kWhere As Byte
        Dim i As Short
        Dim intTop As Short
        Dim intLeft As Short
        Dim strExp As String
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        ' Printers are listed before anything else, so gDruckerSIEMI gets a value even if the
        ' registry read below fails.
        PopulateInstalledPrintersCombo()

        ' The dates are not stored in the registry, so every opening starts with the range from
        ' gBeginnGeschaeftsJahr up to today.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

        ' Any runtime error while reading the registry jumps to HoleVoreinstellung, which applies
        ' the same defaults as a missing key.
        On Error GoTo HoleVoreinstellung

      ' When FuncRegistry returns False for the key under the name SIEMI2023, the lookup and the
      ' values read below use gSoftwareVV and gPfadRegVV instead of the current name and path.
      If Not FuncRegistry("CurrentUser", "AuswertungenStundenkontrolleProjekte", "Leistungen", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
         End If

      If FuncRegistry("CurrentUser", "AuswertungenStundenkontrolleProjekte", "Leistungen", strSoftware) Then
         ' The key is opened writable although it is only read here. The values come back as
         ' Object and are converted implicitly to Short and Byte on assignment.
         With Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenStundenkontrolleProjekte", True)

            On Error GoTo HoleVoreinstellung
            intTop = .GetValue("Top")
            intLeft = .GetValue("Left")
            ' Leistungen uses the codes 1 to 5 that Closing writes, one per radio button. Any
            ' other value leaves the radio buttons as designed.
            kWhere = .GetValue("Leistungen")
            Select Case kWhere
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
            ' An invoice-date setting of 1 also checks RbFakturierte, as CbFakDat_CheckedChanged
            ' does, so the restored state pairs invoice-date filtering with invoiced reports.
            If .GetValue("NachFakturaDatum") = 1 Then
               CbFakDat.Checked = True
               RbFakturierte.Checked = True
            Else
               CbFakDat.Checked = False
            End If
            ' If a value is missing, the default argument of GetValue supplies "pro" for the sort
            ' and an empty export format.
            strSortPro = .GetValue("SortPro", "pro")
            strExp = .GetValue("Export", "")
         End With
      Else
HoleVoreinstellung:
         ' Reached either when no stored settings exist or through the error handler. The defaults
         ' are position 0,0, all reports, report-date filtering, code sorting and no export.
         intTop = 0
         intLeft = 0
         RbAlle.Checked = True
         CbFakDat.Checked = False
         strSortPro = "pro"
         strExp = ""
      End If

        ' A stored position is discarded when it is negative or would leave less than 100 pixels
        ' of the form inside the parent. For example, with a parent 800 high, a stored Top of 750
        ' exceeds 700 and Top resets to 0.
        If intTop < 0 Or intTop > (Me.Parent.Height - 100) Then intTop = 0
        If intLeft < 0 Or intLeft > (Me.Parent.Width - 100) Then intLeft = 0
        Me.Left = intLeft
        Me.Top = intTop

        ' The extra report field only appears when gRapportJahr is positive. Its text later adds
        ' the mRapporte.Jahr filter and a line in the criteria text.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        ' The blank first entry means no export. Items come from gaExport indices 0 up to UBound
        ' minus 1, so the array's last slot is not listed. Setting Text afterwards restores the
        ' saved format.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For i = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next
        CmbExport.Text = strExp

        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), _
                myArrColorBackColor(3))
        ' Must run after strSortPro is known, because the populate methods pick the first entry of
        ' whichever combo leads.
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()

        PopulateAbteilungen()
        PopulateMitarbeiter()

        Text = "Auswertungen - Stundenkontrolle - " & gProjektBezeichnungMZ
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblbPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        LblAbteilung.Text = "Abteilung " & gProjektBezeichnungMZ
        ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")

        ' With project numbers active, the number combos follow the von code combo in tab order.
        ' Otherwise they are hidden, moved to the end of the tab order, and the sort is forced to
        ' "pro", since a hidden pair cannot lead.
        If gProjektNrAktiv Then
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

      ' The von label of the leading pair gets the myArrColorMarkierung3 colour. BtnOK_Click later
      ' compares LblVonProNr's colour with this same value to decide whether to filter by number.
      If strSortPro = "pronr" Then
         LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
               myArrColorMarkierung3(3))
         CmbVonProNr.Focus()
      Else
         LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
               myArrColorMarkierung3(3))
         CmbVonPro.Focus()
      End If
   End Sub

   ''' <summary>
   ''' Saves the dialog state under the same key and value names that Load reads.
   ''' </summary>
   Private Sub FrmAusStuPro_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
      Dim kWhere As Integer
      Dim objREG As RegistryKey

        ' kWhere stays 0 when no radio button is checked; Load then matches no case and keeps the
        ' designer defaults.
        If RbAlle.Checked = True Then
            kWhere = 1
        ElseIf RbOffene.Checked = True Then
            kWhere = 2
        ElseIf RbFakturierte.Checked = True Then
            kWhere = 3
        ElseIf RbAufgaben.Checked = True Then
            kWhere = 4
        ElseIf RbBudget.Checked = True Then
            kWhere = 5
        End If

        ' Writes under gPfadReg even when Load read from gPfadRegVV, so after one close the
        ' settings live under the current path. OpenSubKey with True returns a writable key only
        ' if that key already exists.
        objREG = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStundenkontrolleProjekte", True)
        objREG.SetValue("Top", Me.Top)
        objREG.SetValue("Left", Me.Left)
        objREG.SetValue("Leistungen", kWhere)
        If CbFakDat.Checked Then
            objREG.SetValue("NachFakturaDatum", 1)
        Else
            objREG.SetValue("NachFakturaDatum", 0)
        End If
        objREG.SetValue("SortPro", strSortPro)
      objREG.SetValue("Export", CmbExport.Text)
   End Sub

   ''' <summary>
   ''' Loads all projects of gFirma into DsVonProjekt1, binds both von combos to it and selects the
   ''' first entry of the leading combo. It then moves the other combo to the item with the same
   ''' DataValue, which is the project id. Example: sorted by number, the first number entry has id
   ''' 57, so the loop walks CmbVonPro until it finds DataValue 57 and selects that item.
   ''' </summary>
   Private Sub PopulateVonProjekteCode()
      Dim strSelect As String

      Try
         strSelect = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

         SqlConnection1.ConnectionString = myConnectionString
         SqlConnection1.Open()

         SqlDataAdapter1.SelectCommand.CommandText = strSelect
         SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

         ' The reader returned here is not kept. The connection is closed again, and Fill opens
         ' and closes it by itself to load the dataset.
         SqlDataAdapter1.SelectCommand.ExecuteReader()

         ' Clearing before Fill keeps a repeated call from adding the rows twice.
         DsVonProjekt1.Clear()

         SqlDataAdapter1.SelectCommand.Connection.Close()

         SqlDataAdapter1.Fill(DsVonProjekt1)

         CmbVonPro.DataSource = DsVonProjekt1
         CmbVonProNr.DataSource = DsVonProjekt1

            If CmbVonPro.Items.Count > 0 Then
                Dim index As Integer = 0
                Dim vonProjekteId As Integer
            If strSortPro = "pronr" Then
               CmbVonProNr.SelectedIndex = 0
               vonProjekteId = CmbVonProNr.SelectedItem.DataValue
               ' Stops at the first match. Both combos list the same rows, so a match exists as
               ' long as the selected item carries a project id.
               Do While CmbVonPro.Items(index).DataValue <> vonProjekteId
                              index += 1
               Loop
               CmbVonPro.SelectedItem = CmbVonPro.Items(index)
            Else
               CmbVonPro.SelectedIndex = 0
               vonProjekteId = CmbVonPro.SelectedItem.DataValue
               Do While CmbVonProNr.Items(index).DataValue <> vonProjekteId
                  index += 1
               Loop
               CmbVonProNr.SelectedItem = CmbVonProNr.Items(index)
            End If
         End If

      Catch ex As SqlClient.SqlException
         MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
      End Try
   End Sub

   ''' <summary>
   ''' Same procedure as PopulateVonProjekteCode, for the bis pair and DsBisProjekt1. The bis combos
   ''' also start at the first project.
   ''' </summary>
   Sub PopulateBisProjekteCode()
      Dim strSelect As String
      Dim index As Integer = 0
      Dim bisProjekteId As Integer

      Try
         strSelect = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

         SqlConnection1.ConnectionString = myConnectionString
         SqlConnection1.Open()

         SqlDataAdapter2.SelectCommand.CommandText = strSelect
         SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

         SqlDataAdapter2.SelectCommand.ExecuteReader()

         DsBisProjekt1.Clear()

         SqlDataAdapter2.SelectCommand.Connection.Close()

         SqlDataAdapter2.Fill(DsBisProjekt1)

         CmbBisPro.DataSource = DsBisProjekt1
         CmbBisProNr.DataSource = DsBisProjekt1

            ' With no projects loaded, both bis combos stay empty and no selection is made.
            If CmbBisPro.Items.Count > 0 Then
                If strSortPro = "pronr" Then
                    CmbBisProNr.SelectedIndex = 0
                    bisProjekteId = CmbBisProNr.SelectedItem.DataValue
                    Do While CmbBisPro.Items(index).DataValue <> bisProjekteId
                        index += 1
                    Loop
                    CmbBisPro.SelectedItem = CmbBisPro.Items(index)
                Else
                    CmbBisPro.SelectedIndex = 0
                    bisProjekteId = CmbBisPro.SelectedItem.DataValue
                    Do While CmbBisProNr.Items(index).DataValue <> bisProjekteId
                        index += 1
                    Loop
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(index)
                End If
            End If
      Catch ex As SqlClient.SqlException
         MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
      End Try
   End Sub

   ''' <summary>
   ''' Fills the department combo with the firm's department names behind a blank first entry.
   ''' BtnOK_Click only filters on non-empty text, so the blank entry means no department filter.
   ''' </summary>
   Private Sub PopulateAbteilungen()
      Dim objConn As New SqlClient.SqlConnection
      Dim objCommand As New SqlClient.SqlCommand
      Dim myReader As SqlClient.SqlDataReader

      sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
      objConn.ConnectionString = myConnectionString
      objConn.Open()

      Try
         objCommand.Connection = objConn
         objCommand.CommandText = sqlString
         objCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

         myReader = objCommand.ExecuteReader
         CmbAbteilung.Items.Clear()
         CmbAbteilung.Items.Add("")

         With myReader
            Do While .Read()
               ' NULL names are skipped rather than added as empty entries, so the blank first
               ' item stays the only empty one.
               If Not .IsDBNull(0) Then
                     CmbAbteilung.Items.Add(.GetString(0))
               End If
            Loop
         End With
            myReader.Close()

      Catch ex As SqlClient.SqlException
         MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
      End Try

      objCommand.Dispose()
      objConn.Close()
   End Sub

   ''' <summary>
   ''' Fills both employee combos with the firm's short signs in ascending order. With gEigeneDaten
   ''' set, only the entry that equals gKurzz after trimming is added, so the range can cover that
   ''' one employee alone.
   ''' </summary>
   Private Sub PopulateMitarbeiter()
      Dim objConn As New SqlClient.SqlConnection
      Dim objCommand As New SqlClient.SqlCommand
      Dim myReader As SqlClient.SqlDataReader

      sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"

      objConn.ConnectionString = myConnectionString
      objConn.Open()

      Try
         objCommand.Connection = objConn
         objCommand.CommandText = sqlString
         objCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
         myReader = objCommand.ExecuteReader
         CmbVonMit.Items.Clear()
         CmbBisMit.Items.Clear()

         With myReader
            Do While .Read()
               If gEigeneDaten Then
                  If .GetString(0).Trim = gKurzz Then
                     CmbVonMit.Items.Add(.GetString(0))
                     CmbBisMit.Items.Add(.GetString(0))
                  End If
               Else
                  CmbVonMit.Items.Add(.GetString(0))
                  CmbBisMit.Items.Add(.GetString(0))
               End If
            Loop
         End With

         myReader.Close()

      Catch ex As SqlClient.SqlException
         MsgBox(ex.Message)
      End Try

      objCommand.Dispose()
      objConn.Close()

      ' The default range runs from the first to the last loaded short sign, which BtnOK_Click
      ' treats as unrestricted. This expects at least one short sign to be loaded.
      CmbVonMit.SelectedIndex = 0
      CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
   End Sub

   Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles BtnQuit.Click
        ' Close raises Closing, which saves the current settings to the registry.
        Close()
    End Sub

    ''' <summary>
    ''' Builds the project id list in up to four steps: code or number range with department,
    ''' FakturenArt, project groups, address groups. It then reads the reports for that list and
    ''' opens, prints or exports the layout.
    ''' </summary>
    ''' <summary>
    ''' The employee check (FrmAusStuMit) sorts by employee first and prints its own list.
    ''' </summary>
    Protected strStuSortierung As String = ""
    ''' <summary>
    ''' Name of the list layout passed to GetAuswertung in BtnOK_Click. Like strStuSortierung it is
    ''' Protected, so a derived form can assign another layout.
    ''' </summary>
    Protected strStuListe As String = "StundenkontrollePro.lst"

    ''' <summary>
    ''' strStuSortierung is placed in front of the project column in ORDER BY, so it must be empty
    ''' or end in a comma and space. For example, "mMitarbeiter.Kurzzeichen, " yields ORDER BY
    ''' mMitarbeiter.Kurzzeichen, mProjekte.ProjekteCode. A non-empty value also changes the second
    ''' heading line to Mitarbeiter.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles BtnOK.Click
        Dim sqlString As String
        Dim strStundenArt As String
        Dim strSql2 As String
        Dim objAdapter As New SqlClient.SqlDataAdapter
        Dim dtsRapporte As New DataSet
        Dim objConn As New SqlClient.SqlConnection
        Dim objCommand As SqlClient.SqlCommand
        Dim objCommand2 As SqlClient.SqlCommand

      Dim sqlstrFilter As String
      Dim objReader As SqlClient.SqlDataReader
      Dim objReader2 As SqlClient.SqlDataReader
      Dim objReader3 As SqlClient.SqlDataReader
      Dim objReader4 As SqlClient.SqlDataReader
      Dim lngProjektId As String
      Dim strProjektId As String
      Dim lngAbteilungId As Integer

      Dim strAnzeige As String
      Dim strList As String()
      Dim strInhalt As String()

      Dim blnDesign As Boolean
      Dim FrmView As FrmViewControlLL

      Dim strCritProNr As Boolean

        Cursor.Current = Cursors.AppStarting

        ' Holding Ctrl while clicking OK opens the layout designer through AuswertungLLGo instead
        ' of the viewer.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            blnDesign = True
        Else
            blnDesign = False
        End If

      objConn.ConnectionString = myConnectionString
      objConn.Open()

      strStundenArt = ""
      strAnzeige = ""

      sqlstrFilter = "SELECT ProjekteId FROM mProjekte "
      ' Number filtering needs three things at once: project numbers active, the number label
      ' carrying the marker colour, and both number fields filled. Otherwise the code range is
      ' used. Both ranges are inclusive string comparisons in SQL, so "A2" sorts after "A100".
      strCritProNr = (gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
            myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0)
      If strCritProNr Then
         sqlstrFilter = sqlstrFilter & " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
      Else
         sqlstrFilter = sqlstrFilter & " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
      End If
      sqlstrFilter = sqlstrFilter & " AND FirmaId = @FirmaId "

      ' The criteria text notes a restricted range whenever the von combo is not on the first
      ' project or the bis combo is not on the last.
      If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
         If strAnzeige.Length > 0 Then
            strAnzeige = strAnzeige & ", " & "Projektauswahl eingeschränkt"
         Else
            strAnzeige = "Auswahl: " & "Projektauswahl eingeschränkt"
         End If
      End If

      If CmbAbteilung.Text.Trim.Length > 0 Then
         ' AbteilungIdLesen turns the department name into its id before the id filter is added.
         lngAbteilungId = AbteilungIdLesen(CmbAbteilung.Text)
         sqlstrFilter = sqlstrFilter & " AND AbteilungId = @AbteilungId "
         If strAnzeige.Length > 0 Then
            strAnzeige = strAnzeige & ", " & "Abteilung = " & CmbAbteilung.Text
         Else
            strAnzeige = "Auswahl: " & "Abteilung = " & CmbAbteilung.Text
         End If
      End If

      Try
         objCommand = New SqlClient.SqlCommand
         objCommand.CommandText = sqlstrFilter
         objCommand.Connection = objConn
         objCommand.CommandType = CommandType.Text

         If strCritProNr Then
            objCommand.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
            objCommand.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
         Else
            objCommand.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
            objCommand.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
         End If
         objCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

         If CmbAbteilung.Text.Trim.Length > 0 Then
            objCommand.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = lngAbteilungId
         End If

         objReader = objCommand.ExecuteReader

         strProjektId = ""
         Do While objReader.Read
            If Not objReader.IsDBNull(0) Then
               ' Ids are joined with a trailing comma that is cut off below, e.g. "12,15," becomes
               ' "12,15". This text is later pasted into IN clauses.
               strProjektId = strProjektId & objReader.GetInt32(0) & ","
            End If
         Loop
         If strProjektId.Length > 0 Then
            strProjektId = Strings.Left(strProjektId, strProjektId.Length - 1)
         Else
            ' With no matching project, the method stops here without querying any reports.
            MsgBox("Keine Projekte vorhanden")
            Exit Sub
         End If

         objCommand.Dispose()
         objReader.Close()
      Catch ex As SqlClient.SqlException
         MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
         Exit Sub
      End Try

      ' Wenn PG- oder AG-Filter aktiv, die richtige Projekteauswahl berechnen
      If LbProjektGruppen.Items.Count > 0 Or LbAdressgruppen.Items.Count > 0 Then
         ' With group filters active, only projects that have reports of the chosen kind are kept.
         ' FakturenArt '0' means open, '1' invoiced, both of these for all, '8' tasks and '9'
         ' budget.
         strSql2 = ""
         If RbAlle.Checked Then
            strSql2 = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '0' or FakturenArt = '1')"
         ElseIf RbOffene.Checked Then
            strSql2 = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '0')"
         ElseIf RbFakturierte.Checked Then
            strSql2 = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '1')"
         ElseIf RbAufgaben.Checked Then
            strSql2 = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '8')"
         ElseIf RbBudget.Checked Then
            strSql2 = "Select Distinct ProjekteId from mRapporte Where (FakturenArt = '9')"
         End If

         If CbFakDat.Checked Then
            sqlstrFilter = sqlstrFilter & " and (FakturenDatum >= '" & DtpVonDat.Value & "' and FakturenDatum <= '" & DtpBisDat.Value & "') "
         Else
            sqlstrFilter = sqlstrFilter & " and (RapporteDatum >= '" & DtpVonDat.Value & "' and RapporteDatum <= '" & DtpBisDat.Value & "') "
         End If
         ' The query of this step is strSql2 plus the step-one ids, e.g. Select Distinct
         ' ProjekteId from mRapporte Where (FakturenArt = '0') and ProjekteId in (12,15).
         sqlstrFilter = strSql2 & " and ProjekteId in (" & strProjektId & ")"

         Try
            ' The command object from step one is reused for the following steps with new command
            ' text.
            objCommand.CommandText = sqlstrFilter
            objCommand.Connection = objConn
            objCommand.CommandType = CommandType.Text

            objReader = objCommand.ExecuteReader

            ' lngProjektId is a String holding the same comma-list format as strProjektId. It
            ' stays empty when no project has reports of that kind, which skips both group steps
            ' and ends at the empty check further down.
            lngProjektId = ""
            Do While objReader.Read
               If Not objReader.IsDBNull(0) Then
                  lngProjektId = lngProjektId & objReader.GetInt32(0) & ","
               End If
            Loop
            If lngProjektId.Length > 0 Then
               lngProjektId = Strings.Left(lngProjektId, lngProjektId.Length - 1)
            End If

            objCommand.Dispose()
            objReader.Close()
         Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekteauswahl: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
         End Try
         'Projektgruppe auswerten
         If lngProjektId.Length > 0 And LbProjektGruppen.Items.Count > 0 Then
            ' Project group step: reads the group string of each remaining project and lets
            ' GruppenText compare it with the selection built by ProjektGruppenZuString. The list
            ' GruppenText returns replaces lngProjektId.
            sqlstrFilter = "Select distinct ProjekteId,ProjekteGruppen From mProjekte where ProjekteId in ( " & lngProjektId & ")"
            objCommand.CommandText = sqlstrFilter
            objCommand.Connection = objConn
            objCommand.CommandType = CommandType.Text

            Dim lngProGruFilt() As Integer
            Dim strProGruLesen() As String
            Dim kCounter As Integer
            Dim strWork As String

            objReader2 = objCommand.ExecuteReader
            ' Each array starts with one slot and grows by one after every row, so after n rows it
            ' has n+1 slots with the last one unset. For example, three rows give indices 0 to 3.
            ReDim Preserve lngProGruFilt(0)
            ReDim Preserve strProGruLesen(0)
            Do While objReader2.Read
               lngProGruFilt(kCounter) = objReader2.Item("ProjekteId")
               strProGruLesen(kCounter) = objReader2.Item("ProjekteGruppen")
               kCounter = kCounter + 1
               ReDim Preserve lngProGruFilt(kCounter)
               ReDim Preserve strProGruLesen(kCounter)
            Loop
            objCommand.Dispose()
            objReader2.Close()

            strWork = ProjektGruppenZuString()
            ' GruppenText only runs when a selection string exists; otherwise the list from the
            ' previous step stays.
            If Not lngProGruFilt Is Nothing And Not strProGruLesen Is Nothing And strWork <> Nothing Then
               lngProjektId = GruppenText(lngProGruFilt, strProGruLesen, strWork, False)
            End If
         End If

         'Adressgruppe auswerten
         If lngProjektId.Trim.Length > 0 And LbAdressgruppen.Items.Count > 0 Then
            ' Address group step: reads the group string of each address that owns one of the
            ' remaining projects, joining mAdressen to mProjekte on AdressenId.
            sqlstrFilter = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen,mProjekte where mAdressen.AdressenId = mProjekte.AdressenId and mProjekte.ProjekteId in ( " & lngProjektId & ")"

            objCommand.CommandText = sqlstrFilter
            objCommand.Connection = objConn
            objCommand.CommandType = CommandType.Text

            Dim lngAdrGruFilt() As Integer
            Dim strAdrGruLesen() As String
            Dim kCounter As Integer
            Dim strWork As String

            objReader3 = objCommand.ExecuteReader
            ReDim Preserve lngAdrGruFilt(0)
            ReDim Preserve strAdrGruLesen(0)
            Do While objReader3.Read
               lngAdrGruFilt(kCounter) = objReader3.GetInt32(0)
               strAdrGruLesen(kCounter) = objReader3.GetString(1)
               kCounter = kCounter + 1
               ReDim Preserve lngAdrGruFilt(kCounter)
               ReDim Preserve strAdrGruLesen(kCounter)
            Loop
            objCommand.Dispose()
            objReader3.Close()

            strWork = AdressGruppenZuString()
            Dim lngAdresse As String = ""
            If Not lngAdrGruFilt Is Nothing And Not strAdrGruLesen Is Nothing And strWork <> Nothing Then
               ' lngAdresse becomes a comma list of address ids whose groups match the selection,
               ' and stays empty when none match.
               lngAdresse = GruppenText(lngAdrGruFilt, strAdrGruLesen, strWork, False)
            End If

            'Projektauswahl prüfen, ob weitere Einträge dazukommen

            If lngAdresse.Trim.Length > 0 Then
               ' The remaining projects whose address is among the matching addresses become the
               ' new lngProjektId. With no matching address, the method stops with a message.
               Dim lngSuchProjekt As String = ""
               sqlstrFilter = "Select distinct ProjekteId From mProjekte where ProjekteId in ( " & lngProjektId & ") and AdressenId in (" & lngAdresse & ")"

               objCommand.CommandText = sqlstrFilter
               objCommand.Connection = objConn
               objCommand.CommandType = CommandType.Text

               objReader4 = objCommand.ExecuteReader
               Do While objReader4.Read
                  lngSuchProjekt = lngSuchProjekt & objReader4.GetInt32(0) & ","
               Loop
               If lngSuchProjekt.Length > 0 Then
                  lngSuchProjekt = Strings.Left(lngSuchProjekt, lngSuchProjekt.Length - 1)
               End If
               objCommand.Dispose()
               objReader4.Close()
               lngProjektId = lngSuchProjekt
            Else
               MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
               Exit Sub
            End If
         End If
      Else
         ' Without group filters, the step-one list is used directly, with no check for existing
         ' reports.
         lngProjektId = strProjektId
      End If

      ' Prüfen ob überhaupt noch Daten in der ProjektId enthalten sind
      If lngProjektId.Trim = "" Or IsNothing(lngProjektId) Then
         ' Any earlier step may have emptied the list, e.g. when none of the projects carries the
         ' chosen project group.
         objConn.Close()
         MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
         Exit Sub
      End If

      ' Rapporte auslesen
      sqlString = "SELECT mLeistungen.LeistungenCode, mRapporte.RapporteDatum, "
      ' The report query joins each report with its project, service and employee. Rows are
      ' limited to the id list, the employee short-sign range, the report kind, the date range
      ' and, if given, the Jahr value.
      sqlString = sqlString & "mRapporte.Anzahl, mRapporte.FakturenArt, mRapporte.LeistungenFaktor, mRapporte.FakturenDatum, "
      sqlString = sqlString & "mProjekte.ProjekteId, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mRapporte.RapporteId, mMitarbeiter.Kurzzeichen "
      sqlString = sqlString & "FROM  ((mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId)  "
      sqlString = sqlString & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
      sqlString = sqlString & "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId "
      sqlString = sqlString & "WHERE mRapporte.ProjekteId "
      If Not lngProjektId Is Nothing Then
         sqlString = sqlString & "in (" & lngProjektId & ") "
      Else
         sqlString = sqlString & "= 0 "
      End If
      ' This is an inclusive string range; with the default first and last short signs, every
      ' loaded employee is included.
      sqlString = sqlString & " and (mMitarbeiter.Kurzzeichen >= @vonMit and mMitarbeiter.Kurzzeichen <= @bisMit) "

      ' The final Else, reached when no radio button is checked, behaves like RbAlle.
      If RbAlle.Checked Then
         sqlString = sqlString & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
         strStundenArt = " (Rapporte)"
      ElseIf RbOffene.Checked Then
         sqlString = sqlString & " and mRapporte.FakturenArt = '0'"
         strStundenArt = " (offene Leistungen Rapporte)"
      ElseIf RbFakturierte.Checked Then
         sqlString = sqlString & " and mRapporte.FakturenArt = '1'"
         strStundenArt = " (fakturierte Leistungen Rapporte)"
      ElseIf RbAufgaben.Checked Then
         sqlString = sqlString & " and mRapporte.FakturenArt = '8'"
         strStundenArt = " (Aufgaben)"
      ElseIf RbBudget.Checked Then
         sqlString = sqlString & " and mRapporte.FakturenArt = '9'"
         strStundenArt = " (Budget)"
      Else
         sqlString = sqlString & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
         strStundenArt = " (Rapporte)"
      End If

      ' With CbFakDat checked, the date range applies to FakturenDatum instead of RapporteDatum.
      ' The picker values are converted to text and placed between quotes in the query.
      If CbFakDat.Checked Then
         sqlString = sqlString & " and (mRapporte.FakturenDatum >= '" & DtpVonDat.Value & "' and mRapporte.FakturenDatum <= '" & DtpBisDat.Value & "') "
         If strAnzeige.Length > 0 Then
            strAnzeige = strAnzeige & ", " & "Zeitbereich nach Fakturadatum"
         Else
            strAnzeige = "Auswahl: " & "Zeitbereich nach Fakturadatum"
         End If
      Else
         sqlString = sqlString & " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
      End If

      If TxtRapZusatz.Text.Trim.Length > 0 Then
         ' Compares Jahr with the trimmed text of TxtRapZusatz, passed as a VarChar(10) parameter.
         sqlString = sqlString & " and mRapporte.Jahr = @Jahr"
         If strAnzeige.Length > 0 Then
            strAnzeige = strAnzeige & ", " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
         Else
            strAnzeige = "Auswahl: " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
         End If
      End If

      ' Ordering uses the same colour and filled-field test as the number filter, but without the
      ' gProjektNrAktiv check.
      If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
            myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
         sqlString = sqlString & " Order By " & strStuSortierung & "mProjekte.ProjekteNummer"
      Else
         sqlString = sqlString & " Order By " & strStuSortierung & "mProjekte.ProjekteCode"
      End If

      objCommand2 = New SqlClient.SqlCommand
      With objCommand2
         .CommandText = sqlString
         .Connection = objConn
         .CommandType = CommandType.Text
         .Parameters.Add("@vonMit", SqlDbType.VarChar, 50).Value = CmbVonMit.Text.Trim
         .Parameters.Add("@bisMit", SqlDbType.VarChar, 50).Value = CmbBisMit.Text.Trim
         If TxtRapZusatz.Text.Trim.Length > 0 Then
            .Parameters.Add("@Jahr", SqlDbType.VarChar, 10).Value = TxtRapZusatz.Text.Trim
         End If
      End With

      Try
         objAdapter.SelectCommand = objCommand2
         ' The rows land in a table named Auswertung, which is the Tables(0) checked below.
         objAdapter.Fill(dtsRapporte, "Auswertung")
      Catch ex As SqlClient.SqlException
         MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
         Exit Sub
      End Try

      objAdapter.Dispose()
      objCommand2.Dispose()
      objConn.Close()


      ' The employee note is added after the query, so it appears in the criteria text but plays
      ' no part in the SQL.
      If CmbVonMit.SelectedIndex <> 0 Or CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1 Then
         If strAnzeige.Length > 0 Then
            strAnzeige = strAnzeige & ", " & "Mitarbeiterauswahl eingeschränkt"
         Else
            strAnzeige = "Auswahl: " & "Mitarbeiterauswahl eingeschränkt"
         End If
      End If

      If dtsRapporte.Tables(0).Rows.Count = 0 Then
         MsgBox("Keine Daten vorhanden!")
         Exit Sub
      End If

      ' From here on, sqlString holds the value GetAuswertung returns for strStuListe. It is
      ' passed as the first argument of AuswertungLLGo, FrmViewControlLL and MdiFensterDarstellen.
      sqlString = GetAuswertung(strStuListe, False)

      ' strList and strInhalt are parallel arrays of nine variable names and values for the
      ' layout; index i of one belongs to index i of the other. A new variable needs both ReDim
      ' bounds raised.
      ReDim strList(8)
      ReDim strInhalt(8)

      strList(0) = "strZeile1"
      ' Uses the report-kind suffix set while building the query, e.g. " (Budget)".
      strInhalt(0) = gFirmaName & strStundenArt
      strList(1) = "strZeile2"
      strInhalt(1) = "Stundenkontrolle - " & If(strStuSortierung = "", gProjektBezeichnungMZ, "Mitarbeiter")

      If RbAlle.Checked Then
         strStundenArt = " (Rapporte)"
      ElseIf RbOffene.Checked Then
         strStundenArt = " (offene Leistungen Rapporte)"
      ElseIf RbFakturierte.Checked Then
         strStundenArt = " (fakturierte Leistungen Rapporte)"
      ElseIf RbAufgaben.Checked Then
         strStundenArt = " (Aufgaben)"
      ElseIf RbBudget.Checked Then
         strStundenArt = " (Budget)"
      Else
         strStundenArt = " (Rapporte)"
      End If

      strList(2) = "strZeile3"
      strInhalt(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
      strList(3) = "Kriterien"
      strInhalt(3) = strAnzeige
      strList(4) = "nachFakturaDatum"
      If CbFakDat.Checked Then
         strInhalt(4) = "1"
      Else
         strInhalt(4) = "0"
      End If
      strList(5) = "Sortierung"
      strInhalt(5) = strSortPro
      strList(6) = "Projekt"
      strInhalt(6) = gProjektBezeichnungEZ
      strList(7) = "ProjektNummer"
      strInhalt(7) = gProjektBezeichnungEW & "-Nr."
      strList(8) = "mitProjektNummer"
      ' The Boolean is stored in its string form in the String array.
      strInhalt(8) = gProjektNrAktiv

      If blnDesign Then
         ' Design mode passes "List" and empty extra arguments, and no viewer window is created.
         AuswertungLLGo(sqlString, dtsRapporte, strList, strInhalt, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
      Else
         gWindowsStateParent = Me.WindowState

         ' The viewer receives the form caption and the export format, and becomes a child of the
         ' same MDI parent.
         FrmView = New FrmViewControlLL(sqlString, dtsRapporte, strList, strInhalt, blnDesign, CbDirekt.Checked, _
               Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}

            ' With direct printing or an export format, the viewer is closed at once instead of
            ' shown. Otherwise it is shown, and the IFormAction found by GetMIDParent is called
            ' with sqlString.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                FrmView.Close()
            Else
                FrmView.Show()
                Try
                    Me.GetMIDParent(Me.Parent).MdiFensterDarstellen(sqlString)
                Catch ex As AccessViolationException
                    MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If
      End If
    End Sub


    ''' <summary>
    ''' Encodes the current list into a group string and hands it to FrmProjektGruppen. On OK the
    ''' list is rebuilt from the string the dialog returns; Cancel leaves the list unchanged.
    ''' </summary>
    Private Sub BtnProGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles BtnProGru.Click
      Dim frmPGruAuswahl As FrmProjektGruppen

        Cursor.Current = Cursors.AppStarting

        strProGru = ProjektGruppenZuString()

        frmPGruAuswahl = New FrmProjektGruppen()
        frmPGruAuswahl.strPProGru = strProGru

        Cursor.Current = Cursors.Default
        If frmPGruAuswahl.ShowDialog(Me) = DialogResult.OK Then
            strProGru = frmPGruAuswahl.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If
        frmPGruAuswahl.Dispose()
    End Sub

    ''' <summary>
    ''' An empty string is replaced by LeereProjektgruppe(), and ProjektGruppenReturn turns the
    ''' string into the text placed inside the IN clause on Code. Each group found becomes a list
    ''' item made of Code, a tab character and Beschreibung, ordered by Code. An empty result from
    ''' ProjektGruppenReturn just clears the list.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim objConn As New SqlClient.SqlConnection
        Dim objCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        Dim temp As String
        Dim strG As String = ""

        If strProjektGruppen = "" Then strProjektGruppen = LeereProjektgruppe()
        If strProjektGruppen <> "" Then strG = ProjektGruppenReturn(strProjektGruppen.Trim)

        If strG <> "" Then
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            sqlString += "FirmaID = " & gFirma & " and Code In (" & strG & ") Order By Code"

            objConn.ConnectionString = myConnectionString
            objConn.Open()

            Try
                objCommand.Connection = objConn
                objCommand.CommandText = sqlString
                myReader = objCommand.ExecuteReader
                LbProjektGruppen.Items.Clear()

                While myReader.Read()
                    temp = myReader.GetString(1)
                    temp += Chr(9)
                    temp += myReader.GetString(2)

                    LbProjektGruppen.Items.Add(temp)
                End While
                myReader.Close()

            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                objCommand.Dispose()
                objConn.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()
        End If

        ' Dispose and Close run again after the Finally block, and also cover the branch where no
        ' connection was opened.
        objCommand.Dispose()
        objConn.Close()
    End Sub

    ''' <summary>
    ''' Starts from LeereProjektgruppe(). For each list item, it reads the first two characters as a
    ''' position l and the third as a mark s, then writes s at position l. Example: an item starting
    ''' "05X" with a 40-character temp gives Left(temp,4) &amp; "X" &amp; Right(temp,35), still 40
    ''' characters. An empty item reuses the previous l and s.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim I As Integer
        Dim temp As String = LeereProjektgruppe()
        Dim l As Integer = 0
        Dim s As String = ""

        For I = 0 To LbProjektGruppen.Items.Count - 1
            If Not (LbProjektGruppen.Items(I) = "") Then
                l = Strings.Left(CStr(LbProjektGruppen.Items(I)), 2)
                s = Mid(CStr(LbProjektGruppen.Items(I)), 3, 1)
            End If
            temp = CType(Strings.Left(temp, l - 1) & s & Strings.Right(temp, 40 - l), String)
        Next
        ProjektGruppenZuString = temp
    End Function

    ''' <summary>
    ''' Same encoding as ProjektGruppenZuString, but over the 60-character string from
    ''' LeereAdressgruppe(), so Right takes 60 - l characters.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim I As Integer
        Dim temp As String = LeereAdressgruppe()
        Dim l As Integer = 0
        Dim s As String = ""

        For I = 0 To LbAdressgruppen.Items.Count - 1
            If Not (LbAdressgruppen.Items(I) = "") Then
                l = Strings.Left(CStr(LbAdressgruppen.Items(I)), 2)
                s = Mid(CStr(LbAdressgruppen.Items(I)), 3, 1)
            End If
            temp = CType(Strings.Left(temp, l - 1) & s & Strings.Right(temp, 60 - l), String)
        Next
        AdressGruppenZuString = temp
    End Function

    ''' <summary>
    ''' Mirrors ProjektGruppenLesen for mAdressenGruppen. The selection string is also passed
    ''' through ProjektGruppenReturn.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)
        Dim objConn As New SqlClient.SqlConnection
        Dim objCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        Dim temp As String
        Dim strG As String = ""

        If strAdressGruppen = "" Then strAdressGruppen = LeereAdressgruppe()
        If strAdressGruppen <> "" Then strG = ProjektGruppenReturn(strAdressGruppen.Trim)

        If strG <> "" Then
            sqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            sqlString += "FirmaID = " & gFirma & " and Code In (" & strG & ") Order By Code"

            objConn.ConnectionString = myConnectionString
            objConn.Open()

            Try
                objCommand.Connection = objConn
                objCommand.CommandText = sqlString
                myReader = objCommand.ExecuteReader
                LbAdressgruppen.Items.Clear()

                While myReader.Read()
                    temp = myReader.GetString(1)
                    temp += Chr(9)
                    temp += myReader.GetString(2)

                    LbAdressgruppen.Items.Add(temp)
                End While
                myReader.Close()

            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                objCommand.Dispose()
                objConn.Close()
            End Try
        Else
            LbAdressgruppen.Items.Clear()
        End If

        objCommand.Dispose()
        objConn.Close()
    End Sub

    ''' <summary>
    ''' Works like BtnProGru_Click, for FrmAdressgruppen, with an empty strPSuchschluessel.
    ''' </summary>
    Private Sub BtnAdrGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles BtnAdrGru.Click
      Dim frmAGruAuswahl As FrmAdressgruppen

        Cursor.Current = Cursors.AppStarting

        strAdrGru = AdressGruppenZuString()

        frmAGruAuswahl = New FrmAdressgruppen()
        frmAGruAuswahl.strPAdrgru = strAdrGru
        frmAGruAuswahl.strPSuchschluessel = ""

        Cursor.Current = Cursors.Default
        If frmAGruAuswahl.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru = frmAGruAuswahl.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If
        frmAGruAuswahl.Dispose()
    End Sub

    ''' <summary>
    ''' Joins the description parts of the list items into "Adressgruppe(n): A / B". Mid from
    ''' position 5 drops the first four characters; for example, "05X" and a tab before "Kunden"
    ''' leaves "Kunden".
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String
        Dim strRes As String = ""
        Dim I As Integer
        Dim strA As String

        If LbAdressgruppen.Items.Count > 0 Then
            For I = 0 To LbAdressgruppen.Items.Count - 1
                strA = CType(LbAdressgruppen.Items.Item(I), String)
                If strRes.Length > 0 Then
                    strRes = strRes & " / " & Mid(strA, 5, strA.Length - 4)
                Else
                    strRes = strRes & "Adressgruppe(n): " & Mid(strA, 5, strA.Length - 4)
                End If
            Next
        End If
        AdressGruppenAnzeige = strRes

    End Function

    ''' <summary>
    ''' Same as AdressGruppenAnzeige, with the prefix "Projektgruppe(n): ".
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String
        Dim strRes As String = ""
        Dim I As Integer
        Dim strA As String

        If LbProjektGruppen.Items.Count > 0 Then
            For I = 0 To LbProjektGruppen.Items.Count - 1
                strA = CType(LbProjektGruppen.Items.Item(I), String)
                If strRes.Length > 0 Then
                    strRes = strRes & " / " & Mid(strA, 5, strA.Length - 4)
                Else
                    strRes = strRes & "Projektgruppe(n): " & Mid(strA, 5, strA.Length - 4)
                End If
            Next
        End If
        ProjektGruppenAnzeige = strRes
    End Function

    Private Sub CmbVonPro_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Puts the bis code combo on the same index as the von code combo.
        CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
    End Sub

    ''' <summary>
    ''' The invoice-date filter is only combined with invoiced reports, so checking it selects
    ''' RbFakturierte.
    ''' </summary>
    Private Sub CbFakDat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles CbFakDat.CheckedChanged
        If CbFakDat.Checked Then
           RbFakturierte.Checked = True
        End If
   End Sub

   ''' <summary>
   ''' Choosing any report kind other than invoiced clears the invoice-date box. RbFakturierte has
   ''' no such handler, so selecting it keeps the box as it was.
   ''' </summary>
   Private Sub RbAlle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles RbAlle.CheckedChanged
      If RbAlle.Checked Then
         CbFakDat.Checked = False
      End If
   End Sub

   Private Sub RbOffene_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles RbOffene.CheckedChanged
      If RbOffene.Checked Then
         CbFakDat.Checked = False
      End If
   End Sub

   Private Sub RbAufgaben_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles RbAufgaben.CheckedChanged
      If RbAufgaben.Checked Then
         CbFakDat.Checked = False
      End If
   End Sub

   Private Sub RbBudget_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles RbBudget.CheckedChanged
      If RbBudget.Checked Then
         CbFakDat.Checked = False
      End If
   End Sub

   ''' <summary>
   ''' Lists the installed printers and selects the one named gDruckerSIEMI, which is first set to
   ''' the default printer's name when empty.
   ''' </summary>
   Private Sub PopulateInstalledPrintersCombo()
      Dim index As Integer
      Dim strPrinters As String

      ' Add list of installed printers found to the combo box.
      ' The pkInstalledPrinters string will be used to provide the display string.
      Dim myPrintDocument As New System.Drawing.Printing.PrintDocument()

      If gDruckerSIEMI = "" Then gDruckerSIEMI = myPrintDocument.PrinterSettings.PrinterName

      For index = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
         strPrinters = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(index)
         ComboInstalledPrinters.Items.Add(strPrinters)
         If strPrinters = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = index
      Next

      'If the SelectedIndex value has not been set by now then we know that
      'the default printer was NOT in the InstalledPrinters collection.
      'This SHOULD never be the case but it is a good check to make.

      If ComboInstalledPrinters.SelectedIndex < 0 Then
         ' When the stored name matches no installed printer, it is replaced by the default
         ' printer's name and the loop runs again. The first entry is the last resort.
         gDruckerSIEMI = myPrintDocument.PrinterSettings.PrinterName
         For index = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            strPrinters = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(index)
            ComboInstalledPrinters.Items.Add(strPrinters)
            If strPrinters = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = index
         Next
         If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
            ComboInstalledPrinters.SelectedIndex = 0
         End If

      End If
      myPrintDocument.Dispose()
   End Sub

   Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles ComboInstalledPrinters.SelectionChanged
        ' Keeps gDruckerSIEMI equal to the trimmed combo text;
        ' ComboInstalledPrinters_SelectionChanged does the same for the same event.
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
   End Sub


   Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRapZusatz.Enter
      ' sender is late-bound. SelectAll marks the whole extra report text on entry, so typing
      ' replaces it.
      sender.SelectAll()
   End Sub

   Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
      ' Acts only while the code label has the normal text colour, i.e. while it is not already
      ' leading. It then marks this label, resets the number label, moves the number combos back
      ' in tab order and sets strSortPro to "pro", which BtnOK_Click and Closing read.
      If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
         LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
               myArrColorMarkierung3(3))
         LblVonProNr.ForeColor = SystemColors.ControlText
         CmbVonProNr.TabIndex = 103
         CmbBisProNr.TabIndex = 104
         strSortPro = "pro"
         CmbVonPro.Focus()
      End If
   End Sub

   Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
      ' Counterpart of LblVonPro_Click: marks the number label, puts the number combos right after
      ' it in tab order and sets strSortPro to "pronr".
      If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
         LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), _
               myArrColorMarkierung3(3))
         LblVonPro.ForeColor = SystemColors.ControlText
         CmbVonProNr.TabIndex = 3
         CmbBisProNr.TabIndex = 4
         strSortPro = "pronr"
         CmbVonProNr.Focus()
      End If
   End Sub

   Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles CmbVonPro.SelectionChanged
        ' The Focused test limits syncing to changes the user makes in this combo. The
        ' SelectedIndex assignments to the other, unfocused combos therefore do not start their
        ' own syncing. A new von project also moves both bis combos to it.
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CmbBisPro.SelectionChanged
        ' Changing the end of the range only aligns the bis number combo and leaves the von side
        ' alone.
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    Private Sub ComboInstalledPrinters_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
   End Sub


   Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbFakDat.Leave, CbDirekt.Leave, GroupBox2.Leave, _
         TxtRapZusatz.Leave
      ' tabindex is read late-bound from whichever control raised Leave.
      intLastField = sender.tabindex
   End Sub

   Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
      ' Handles three cases. Empty text resets to the first project after a message. Text matching
      ' no item keeps focus here with a message. A valid choice replaces the typed text with the
      ' item's display text and aligns the number combo by index, which works because both use
      ' DsVonProjekt1. SetVonProjekteNummerItem then aligns by project id in every case.
      If CmbVonPro.Text = "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
            CmbVonPro.SelectedIndex = 0
                CmbVonProNr.SelectedIndex = 0
                CmbVonPro.Focus()
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbVonPro.Focus()
      Else
         CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
         CmbVonPro.Refresh()
         CmbVonProNr.SelectedIndex = CmbVonPro.SelectedIndex
      End If
      SetVonProjekteNummerItem()
      intLastField = sender.tabindex
   End Sub

   Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
      ' Works like CmbVonPro_Leave for the end of the range, but an empty or unknown entry falls
      ' back to the von project's index, which gives a one-project range.
      If CmbBisPro.Text = "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
                CmbBisPro.Focus()
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
            CmbBisPro.Focus()
      Else
         CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
         CmbBisPro.Refresh()
         CmbBisProNr.SelectedIndex = CmbBisPro.SelectedIndex
      End If
      SetBisProjekteNummerItem()
      intLastField = sender.tabindex
   End Sub

   Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
      ' Typed text that is not in the list keeps focus here. An empty field with no selection
      ' resets both von combos to the first entry. Otherwise the code combo follows by index.
      If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonProNr.Focus()
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
                CmbVonProNr.Refresh()
            End If
        ElseIf CmbVonProNr.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonProNr.Items.Count > 0 Then
                CmbVonProNr.SelectedIndex = 0
                CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
            End If
            CmbVonProNr.Focus()
      Else
         CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
         CmbVonProNr.Refresh()
         CmbVonPro.SelectedIndex = CmbVonProNr.SelectedIndex
      End If
      SetVonProjekteCodeItem()
      intLastField = sender.tabindex
   End Sub

   Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
      ' An unknown typed number falls back to the von number's index, while an empty field with no
      ' selection jumps to the last entry.
      If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
                CmbBisProNr.Focus()
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
                CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
            End If
        ElseIf CmbBisProNr.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisProNr.Items.Count > 0 Then
                CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
            End If
            CmbBisProNr.Focus()
      Else
         CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
         CmbBisProNr.Refresh()
         CmbBisPro.SelectedIndex = CmbBisProNr.SelectedIndex
      End If
      SetbisProjekteCodeItem()
      intLastField = sender.tabindex
   End Sub

   Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
      ' A typed name that is not in the list produces a message and keeps focus; a listed name is
      ' normalised to its display text.
      If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
   End Sub

   Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        ' Clearing the printer field reloads the whole list and restores the selection from
        ' gDruckerSIEMI.
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
   End Sub


   ''' <summary>
   ''' The date text is handled as parts at character positions 0-1, 3-4 and 6-9; on entry the first
   ''' part is selected.
   ''' </summary>
   Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        With DtpVonDat
            .SelectionStart = 0
            .SelectionLength = 2
        End With
    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        ' If IsDate fails on the picker's Value, gBeginnGeschaeftsJahr is restored and focus
        ' stays.
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection between the date parts. Left at the start wraps to the last part, and
    ''' Right at position 10 wraps to the first. When typing leaves the caret at 2 or 5, it jumps to
    ''' the next part if that part's first character is numeric. Example: typing "1" and "5" leaves
    ''' the caret at 2, the first character is a digit, so positions 3-4 get selected.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        Dim InputKey As Keys
        Dim KeyValue As Integer
        Dim Temporaer As String

        KeyValue = e.KeyValue
        InputKey = KeyValue

        If InputKey = Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf InputKey = Keys.Right Then
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                Temporaer = Mid(DtpVonDat.Text, 1, 1)
                If IsNumeric(Temporaer) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                Temporaer = Mid(DtpVonDat.Text, 4, 1)
                If IsNumeric(Temporaer) Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        ' Snaps the selection to the clicked part: positions 0 to 2 select the first part, 3 and 4
        ' the second, 5 and above the last. It acts only on the first click after arriving from
        ' another field and then records its own tab index, so later clicks can place the caret
        ' freely.
        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' The DtpBisDat Enter, KeyUp and MouseClick handlers use the same part positions as the
    ''' DtpVonDat ones.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        With DtpBisDat
            .SelectionStart = 0
            .SelectionLength = 2
        End With
    End Sub

    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        ' An invalid value here falls back to today instead of gBeginnGeschaeftsJahr.
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        Dim InputKey As Keys
        Dim KeyValue As Integer
        Dim Temporaer As String

        KeyValue = e.KeyValue
        InputKey = KeyValue

        If InputKey = Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf InputKey = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                Temporaer = Mid(DtpBisDat.Text, 1, 1)
                If IsNumeric(Temporaer) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 5 Then
                Temporaer = Mid(DtpBisDat.Text, 4, 1)
                If IsNumeric(Temporaer) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If

            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> DtpBisDat.TabIndex Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.AfterEnterEditMode, _
   CmbVonProNr.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, _
   CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, TxtRapZusatz.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode
        ' Bei Getfocus Inhalt in der Textbox/Maskedbox markieren
        sender.SelectionStart = 0
        ' sender is late-bound, so every control listed in Handles needs SelectionStart,
        ' SelectionLength and Text.
        sender.SelectionLength = sender.Text.Length
    End Sub


    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CmbVonMit.Leave
        ' An unknown employee only produces a message. The typed text stays and becomes a range
        ' bound in the BtnOK_Click query.
        If CmbVonMit.SelectedIndex < 0 Then
            MsgBox("Von Mitarbeiter nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
            CmbVonMit.Refresh()
        End If
    End Sub

    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CmbBisMit.Leave
        If CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
        Else
            CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            CmbBisMit.Refresh()
        End If
    End Sub


   ''' <summary>
   ''' Selects the von code item whose DataValue equals the selected number item's project id; with
   ''' no number selected, focus returns to the number combo. The search relies on the id existing
   ''' in CmbVonPro, which holds while both combos are bound to DsVonProjekt1.
   ''' </summary>
   Private Sub SetVonProjekteCodeItem()
      Dim vonProjekteId As Integer
      Dim index As Integer = 0

      If Not IsNothing(CmbVonProNr.SelectedItem) Then
         vonProjekteId = CmbVonProNr.SelectedItem.DataValue
         Do While CmbVonPro.Items(index).DataValue <> vonProjekteId
            index += 1
         Loop
         CmbVonPro.SelectedItem = CmbVonPro.Items(index)
      Else
         CmbVonProNr.Focus()
      End If
   End Sub

   ''' <summary>
   ''' Same lookup in the other direction, from the von code combo to the von number combo.
   ''' </summary>
   Private Sub SetVonProjekteNummerItem()
      Dim vonProjekteId As Integer
        Dim index As Integer = 0

        If Not IsNothing(CmbVonPro.SelectedItem) Then
            vonProjekteId = CmbVonPro.SelectedItem.DataValue
            Do While CmbVonProNr.Items(index).DataValue <> vonProjekteId
                index += 1
            Loop
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(index)
        Else
         CmbVonPro.Focus()
      End If
   End Sub

   ''' <summary>
   ''' Same lookup for the bis pair, from number to code.
   ''' </summary>
   Private Sub SetbisProjekteCodeItem()
      Dim bisProjekteId As Integer
      Dim index As Integer = 0

      If Not IsNothing(CmbBisProNr.SelectedItem) Then
         bisProjekteId = CmbBisProNr.SelectedItem.DataValue
         Do While CmbBisPro.Items(index).DataValue <> bisProjekteId
            index += 1
         Loop
         CmbBisPro.SelectedItem = CmbBisPro.Items(index)
      Else
         CmbBisProNr.Focus()
      End If
   End Sub


   Private Sub FrmAusStuPro_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
      Try
         ' Informs the IFormAction at the top of the MDI parent's chain, passing the form caption.
         ' A NotImplementedException is shown as information instead of failing the close.
         Me.GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
      Catch ex As NotImplementedException
         MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
      End Try
   End Sub

   ''' <summary>
   ''' Same lookup for the bis pair, from code to number.
   ''' </summary>
   Private Sub SetBisProjekteNummerItem()
      Dim index As Integer = 0
      Dim bisProjekteId As Integer

      If Not IsNothing(CmbBisPro.SelectedItem) Then
         bisProjekteId = CmbBisPro.SelectedItem.DataValue
         Do While CmbBisProNr.Items(index).DataValue <> bisProjekteId
            index += 1
         Loop
         CmbBisProNr.SelectedItem = CmbBisProNr.Items(index)
      Else
         CmbBisPro.Focus()
      End If
   End Sub

    Private Sub on_changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.ValueChanged, CmbBisPro.ValueChanged
        ' The export format is offered only when von and bis show the same code text, i.e. a
        ' single project. Otherwise it is hidden and reset to the blank first entry, so
        ' BtnOK_Click passes no export format and the viewer is shown.
        If (CmbVonPro.Text = CmbBisPro.Text) Then
            CmbExport.Visible = True
            LblExportFormat.Visible = True
        Else
            CmbExport.Visible = False
            LblExportFormat.Visible = False
            CmbExport.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Each level overwrites its own match with the parent's
    ''' result, so the function returns the top control of the chain when it implements IFormAction
    ''' and Nothing otherwise. Example: for a form inside an MdiClient inside a main window, only
    ''' the main window decides the result.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction
      Dim ifaca As IFormAction = Nothing
      If TypeOf ctrl Is IFormAction Then
         ifaca = ctrl
      End If

      If Not ctrl.Parent Is Nothing Then
         ifaca = Me.GetMIDParent(ctrl.Parent)
      End If
      Return ifaca
   End Function

End Class
