Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' Collects the filters for a target-versus-actual report: an employee range, a project range
''' chosen by code or by number, a department, a date range, a Budget/Aufgaben mode and some
''' exclusion and grouping check boxes. Load restores these settings from the registry and fills the
''' combos from the database, and Closing writes them back. The OK button turns the employee and
''' project ranges into ID lists, builds one report query and fills a DataSet. It then picks one of
''' four list templates and passes the template, the data and twelve name/value parameters either to
''' AuswertungLLGo (design mode) or to a new FrmViewControlLL. Each pair of project code and number
''' combos is bound to the same DataSet and kept in step by matching item DataValues. The marker
''' colour on LblVonProNr, along with strSortPro, decides whether the number range or the code range
''' filters the projects.
''' </summary>
Public Class FrmAusSollIst

  ''' <summary>
  ''' Holds the query text last built by PopulateMitarbeiter or PopulateAbteilungen; each of them
  ''' overwrites it before use.
  ''' </summary>
  Private SqlString As String
  ''' <summary>
  ''' Tab index of the control whose Leave handler ran last; the date pickers' MouseClick handlers
  ''' compare it with their own TabIndex, so segment snapping only happens on the first click after
  ''' coming from another field.
  ''' </summary>
  Private intLastField As Integer
  ''' <summary>
  ''' Either "pro" or "pronr"; "pronr" makes the project number combos drive the selection. It is
  ''' read from the registry, forced to "pro" when project numbers are inactive, switched by the two
  ''' label clicks and saved on closing.
  ''' </summary>
  Private strSortPro As String = ""

  ''' <summary>
  ''' The printer list is filled first, then the saved settings are read and the window position is
  ''' restored within the parent's bounds. The combos are filled from the database, and the labels,
  ''' tab order and sort marker are set to match gProjektNrAktiv and strSortPro.
  ''' </summary>
  Private Sub FrmAusSollIstMit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim intI As Integer
    Dim intX As Integer
    Dim intWindowsState As Integer
    Dim strExport As String
    Dim strWriteRegistry As String = gSoftware
    Dim strRegPfadLesen As String = gPfadReg


    PopulateInstalledPrintersCombo()

    ' Default Startdatum
    DtpVonDat.Value = gBeginnGeschaeftsJahr

    ' From here on, a runtime error, such as a registry value that cannot be converted to Integer,
    ' jumps to constructor_error2. That resets position and check boxes to their defaults, and
    ' Load continues after End If.
    On Error GoTo constructor_error2
    ' The key under the "SIEMI2023" name is checked first; if it is absent, the settings are read
    ' through gSoftwareVV and gPfadRegVV instead.
    If Not FuncRegistry("CurrentUser", "AuswertungenBudgetMitarbeiter", "Liste", "SIEMI2023") Then
      strWriteRegistry = gSoftwareVV
      strRegPfadLesen = gPfadRegVV
    End If

    If FuncRegistry("CurrentUser", "AuswertungenBudgetMitarbeiter", "Liste", strWriteRegistry) Then
      Dim SubKey As RegistryKey
      SubKey = Registry.CurrentUser.OpenSubKey(strRegPfadLesen & "AuswertungenBudgetMitarbeiter", True)
      ' Fehlerbehandlung lesen aus Registry.
      On Error GoTo constructor_error2
      ' GetValue returns Object; a missing value converts to 0 here, so absent entries fall into
      ' the Case 0 branches below.
      intX = SubKey.GetValue("Left")
      intI = SubKey.GetValue("Top")
      intWindowsState = SubKey.GetValue("Liste")

      ' "Liste" stores the mode: 0 selects Budget, 1 selects Aufgaben. Any other value leaves the
      ' radio buttons as the designer set them.
      Select Case (intWindowsState)
        Case 0
          RbBudget.Checked = True
        Case 1
          RbAufgaben.Checked = True
      End Select
      ' Each flag is stored as 0 or 1 and mapped back onto its check box; other values leave the
      ' check box unchanged.
      intWindowsState = SubKey.GetValue("ohneNV")
      Select Case (intWindowsState)
        Case 0
          CbohneNV.Checked = False
        Case 1
          CbohneNV.Checked = True
      End Select
      intWindowsState = SubKey.GetValue("ohneBar")
      Select Case (intWindowsState)
        Case 0
          CbohneBar.Checked = False
        Case 1
          CbohneBar.Checked = True
      End Select
      intWindowsState = SubKey.GetValue("ProZusammen")
      Select Case (intWindowsState)
        Case 0
          CbProZu.Checked = False
        Case 1
          CbProZu.Checked = True
      End Select
      intWindowsState = SubKey.GetValue("MitZusammen")
      Select Case (intWindowsState)
        Case 0
          CbMitZu.Checked = False
        Case 1
          CbMitZu.Checked = True
      End Select
      ' When these values are absent, sorting defaults to "pro" and the export format to empty,
      ' which means no export.
      strSortPro = SubKey.GetValue("SortPro", "pro")
      strExport = SubKey.GetValue("Export", "")

      SubKey.Close()
      SubKey = Nothing

    Else

' Reached when no settings key exists or a read fails. RbBudget, RbAufgaben and CbMitZu are not
' reset here and keep their designer or already-read state.
constructor_error2:
      intX = 0
      intI = 0
      CbohneNV.Checked = False
      CbohneBar.Checked = False
      CbProZu.Checked = False
      strExport = ""


    End If
    ' A saved position is only kept if it lies at least 100 pixels inside the parent. Example:
    ' with a parent 700 pixels high, a saved Top of 650 exceeds 600 and is reset to 0.
    If intI < 0 Or intI > Parent.Height - 100 Then
      intI = 0
    End If
    If intX < 0 Or intX > Parent.Width - 100 Then
      intX = 0
    End If
    Left = intX
    Top = intI

    ' The blank first entry stands for "no export". It is followed by gaExport entries 0 through
    ' UBound-1; for an upper bound of 3 that adds indexes 0, 1 and 2.
    CmbExport.Items.Clear()
    CmbExport.Items.Add(New String(""))
    For intI = 0 To UBound(gaExport) - 1
      CmbExport.Items.Add(gaExport(intI))
    Next
    ' Setting Text re-selects the saved export format when it matches an entry.
    CmbExport.Text = strExport

    ' The four array entries are passed as alpha, red, green and blue to the FromArgb overload.
    BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    DtpVonDat.Value = gBeginnGeschaeftsJahr
    ' Defaultdatum bis.
    DtpBisDat.Value = Today
    'Lesen Mitarbeiter
    PopulateMitarbeiter()
    'Lesen der Projekten
    PopulateVonProjekteCode()
    'Lesen der Projekten
    PopulateBisProjekteCode()
    'Lesen der Abteilungen in Combobox
    PopulateAbteilungen()


    ' Captions are built from the configured project terms, so the labels follow whatever term the
    ' installation uses for projects.
    CbProZu.Text = gProjektBezeichnungMZ & " zusammenziehen"
    LblVonPro.Text = "von " & gProjektBezeichnungEZ
    LblbPro.Text = "bis " & gProjektBezeichnungEZ
    LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
    LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."

    ' Projektnummer anzeigen und TabIndex ändern.   
    If gProjektNrAktiv = True Then
      ' With project numbers active, the number combos are shown and take tab positions 4 and 5
      ' right after the code combos. Otherwise they are hidden and moved to 104/105, and sorting
      ' is forced to "pro" because no number can be chosen.
      CmbVonProNr.TabIndex = 4
      CmbBisProNr.TabIndex = 5
      LblVonProNr.Visible = True
      CmbVonProNr.Visible = True
      LblBisProNr.Visible = True
      CmbBisProNr.Visible = True
    Else
      CmbVonProNr.TabIndex = 104
      CmbBisProNr.TabIndex = 105
      LblVonProNr.Visible = False
      CmbVonProNr.Visible = False
      LblBisProNr.Visible = False
      CmbBisProNr.Visible = False
      strSortPro = "pro"
    End If

    ' The marker colour flags the active selection label. BtnOK_Click later compares
    ' LblVonProNr.ForeColor with this exact colour to decide between number and code filtering, so
    ' the colour must come from myArrColorMarkierung3 here too.
    If strSortPro = "pronr" Then
      LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
    Else
      LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
    End If

    CmbVonMit.Focus()

  End Sub
  ''' <summary>
  ''' Saves the mode, the check boxes, the window position, the sort mode and the export format
  ''' under the gPfadReg key that Load reads. The local names do not match what they hold: intWoche
  ''' carries CbohneNV, intAbgeschlofort carries CbohneBar, intVormon carries CbProZu and intInklMan
  ''' carries CbMitZu.
  ''' </summary>
  Private Sub FrmAusSollIstMit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    Dim intWoche As Integer
    Dim intAbgeschlofort As Integer
    Dim intVormon As Integer
    Dim intInklMan As Integer
    Dim intWindowsState As Integer
    'in Registry schreiben.
    If RbAufgaben.Checked Then
      intWindowsState = 1
    ElseIf RbBudget.Checked Then
      intWindowsState = 0
    End If
    If CbohneNV.Checked Then
      intWoche = 1
    Else
      intWoche = 0
    End If
    If CbohneBar.Checked Then
      intAbgeschlofort = 1
    Else
      intAbgeschlofort = 0
    End If
    If CbProZu.Checked Then
      intVormon = 1
    Else
      intVormon = 0
    End If
    If CbMitZu.Checked Then
      intInklMan = 1
    Else
      intInklMan = 0
    End If
    Dim SubKey As RegistryKey
    ' Always written under gPfadReg, whichever path Load read from.
    SubKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenBudgetMitarbeiter", True)
    SubKey.SetValue("Top", Top)
    SubKey.SetValue("Left", Left)
    SubKey.SetValue("ohneNV", intWoche)
    SubKey.SetValue("ohneBar", intAbgeschlofort)
    SubKey.SetValue("ProZusammen", intVormon)
    SubKey.SetValue("MitZusammen", intInklMan)
    SubKey.SetValue("Liste", intWindowsState)
    SubKey.SetValue("SortPro", strSortPro)
    SubKey.SetValue("Export", CmbExport.Text)
    SubKey.Close()

  End Sub
  Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

    Close()

  End Sub
  ''' <summary>
  ''' Fills both employee combos with the firm's Kurzzeichen in alphabetical order. When
  ''' gEigeneDaten is set, only the row whose trimmed value equals gKurzz is added, so both combos
  ''' offer only the user's own entry.
  ''' </summary>
  Private Sub PopulateMitarbeiter()

    Dim myConnection As New SqlConnection
    Dim myCommand As New SqlCommand
    Dim myDataReader As SqlDataReader

    SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaID "
    SqlString &= " ORDER BY Kurzzeichen"

    myConnection.ConnectionString = myConnectionString
    myConnection.Open()

    Try
      myCommand.Connection = myConnection
      myCommand.CommandText = SqlString
      myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      myDataReader = myCommand.ExecuteReader()
      CmbVonMit.Items.Clear()
      CmbBisMit.Items.Clear()
      Do While myDataReader.Read()
        If gEigeneDaten Then
          ' Only the database value is trimmed before the comparison; gKurzz is compared as it
          ' stands.
          If myDataReader.GetString(0).Trim = gKurzz Then
            CmbVonMit.Items.Add(myDataReader.GetString(0))
            CmbBisMit.Items.Add(myDataReader.GetString(0))
          End If
        Else
          CmbVonMit.Items.Add(myDataReader.GetString(0))
          CmbBisMit.Items.Add(myDataReader.GetString(0))
        End If
      Loop
      myDataReader.Close()

    Catch ex As SqlException
      MsgBox(ex.Message)
    End Try

    myCommand.Dispose()
    myConnection.Close()
    ' Both combos start at the first entry. BtnOK_Click counts the employee range as unrestricted
    ' only when von is at index 0 and bis is at the last index.
    CmbVonMit.SelectedIndex = 0
    CmbBisMit.SelectedIndex = 0

  End Sub
  ''' <summary>
  ''' Loads the firm's projects into DsVonProjekt1 and binds both the code and the number combo to
  ''' it. It then selects the first entry in the combo that matches the sort mode and moves the
  ''' other combo to the item with the same DataValue.
  ''' </summary>
  Sub PopulateVonProjekteCode()

    Try

      Dim SelectString As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
      SelectString &= " FirmaId= @FirmaId "

      SqlConnection1.ConnectionString = myConnectionString
      SqlConnection1.Open()
      SqlDataAdapter1.SelectCommand.CommandText = SelectString
      SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      ' The reader returned here is not kept, and closing the connection ends it. Fill then runs
      ' the same command again, opening and closing the connection itself because it finds it
      ' closed.
      SqlDataAdapter1.SelectCommand.ExecuteReader()
      ' Clearing first keeps a repeated fill from appending rows to the previous ones.
      DsVonProjekt1.Clear()
      SqlDataAdapter1.SelectCommand.Connection.Close()
      SqlDataAdapter1.Fill(DsVonProjekt1)

      CmbVonPro.DataSource = DsVonProjekt1
      CmbVonProNr.DataSource = DsVonProjekt1

      If CmbVonPro.Items.Count > 0 Then
        Dim intX As Integer
        Dim intProjekteId As Integer = 0

        ' The partner item is searched by DataValue rather than by reusing the index, so the code
        ' does not depend on both combos listing rows in the same order. Example: the first number
        ' item has DataValue 17; the loop walks the code items until one has 17, say at index 5,
        ' and selects it.
        If strSortPro = "pronr" Then
          CmbVonProNr.SelectedIndex = 0
          intProjekteId = CInt(CmbVonProNr.SelectedItem.DataValue)
          intX = 0
          Do While CmbVonPro.Items(intX).DataValue <> intProjekteId
            intX += 1
          Loop
          CmbVonPro.SelectedItem = CmbVonPro.Items(intX)
        Else
          CmbVonPro.SelectedIndex = 0
          intProjekteId = CInt(CmbVonPro.SelectedItem.DataValue)
          intX = 0
          Do While CmbVonProNr.Items(intX).DataValue <> intProjekteId
            intX += 1
          Loop
          CmbVonProNr.SelectedItem = CmbVonProNr.Items(intX)
        End If

      End If

    Catch myException As SqlException
      SqlConnection1.Close()
      MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, Text)
    End Try

  End Sub

  ''' <summary>
  ''' Same as PopulateVonProjekteCode, but for the bis combos, DsBisProjekt1 and SqlDataAdapter2; it
  ''' shares SqlConnection1. The bis side also starts at the first entry.
  ''' </summary>
  Sub PopulateBisProjekteCode()

    Try

      Dim SelectString As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
      SelectString &= " FirmaId = @FirmaId "

      SqlConnection1.ConnectionString = myConnectionString
      SqlConnection1.Open()
      SqlDataAdapter2.SelectCommand.CommandText = SelectString
      SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      SqlDataAdapter2.SelectCommand.ExecuteReader()
      DsBisProjekt1.Clear()
      SqlDataAdapter2.SelectCommand.Connection.Close()
      SqlDataAdapter2.Fill(DsBisProjekt1)

      CmbBisPro.DataSource = DsBisProjekt1
      CmbBisProNr.DataSource = DsBisProjekt1

      If CmbBisPro.Items.Count > 0 Then
        Dim intX As Integer = 0
        Dim intProjekteId As Integer

        If strSortPro = "pronr" Then
          CmbBisProNr.SelectedIndex = 0
          intProjekteId = CInt(CmbBisProNr.SelectedItem.DataValue)
          Do While CmbBisPro.Items(intX).DataValue <> intProjekteId
            intX += 1
          Loop
          CmbBisPro.SelectedItem = CmbBisPro.Items(intX)
        Else
          CmbBisPro.SelectedIndex = 0
          intProjekteId = CInt(CmbBisPro.SelectedItem.DataValue)
          Do While CmbBisProNr.Items(intX).DataValue <> intProjekteId
            intX += 1
          Loop
          CmbBisProNr.SelectedItem = CmbBisProNr.Items(intX)
        End If

      End If
    Catch myException As SqlException
      MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, Text)
    End Try

  End Sub
  ''' <summary>
  ''' Fills the department combo; the blank first entry means "no department filter" in BtnOK_Click.
  ''' Rows with a NULL name are skipped, and no ORDER BY is given, so the database order is kept.
  ''' </summary>
  Private Sub PopulateAbteilungen()

    Dim myConnection As New SqlConnection
    Dim myCommand As New SqlCommand
    Dim myDataReader As SqlDataReader

    SqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
    myConnection.ConnectionString = myConnectionString
    myConnection.Open()

    Try
      myCommand.Connection = myConnection
      myCommand.CommandText = SqlString
      myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      myDataReader = myCommand.ExecuteReader()
      CmbAbteilung.Items.Clear()
      CmbAbteilung.Items.Add(New String(""))
      Do While myDataReader.Read()
        If Not myDataReader.IsDBNull(0) Then
          CmbAbteilung.Items.Add(myDataReader.GetString(0))
        End If
      Loop
      myDataReader.Close()

    Catch ex As SqlException
      MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
    End Try

    myCommand.Dispose()
    myConnection.Close()

  End Sub

  ''' <summary>
  ''' Runs the report in this order: resolve employee IDs, resolve project IDs, look up the
  ''' department, build and run the main query, choose the template, build the parameters, then hand
  ''' everything to design mode or the viewer. Every early exit closes myConnection before
  ''' returning.
  ''' </summary>
  Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click

    Dim strSelectString As String
    Dim myConnection As New SqlConnection
    Dim myDA As New SqlDataAdapter
    Dim myDS As New DataSet
    Dim myCommand As SqlCommand
    Dim myCommandProjekt As SqlCommand
    Dim myDataReaderMit As SqlDataReader
    Dim myDataReaderPro As SqlDataReader
    Dim mainForm As FrmViewControlLL
    Dim intAbteilungId As Integer
    Dim strMitId As String
    Dim strProjektId As String
    Dim DesingModusSQL As Boolean
    Dim strKriterien As String = ""

    ' Holding Ctrl while clicking OK switches to design mode, which later goes to AuswertungLLGo
    ' instead of opening a viewer window.
    If My.Computer.Keyboard.CtrlKeyDown Then
      MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
      DesingModusSQL = True
    Else
      DesingModusSQL = False
    End If
    Cursor.Current = Cursors.AppStarting

    myConnection.ConnectionString = myConnectionString
    myConnection.Open()

    ' Hole ID's von der DB.
    ' Für Mitarbeiter
    myCommand = New SqlCommand
    ' The employee range is a string comparison in SQL. Example: von "AB" and bis "CD" also
    ' include "BX".
    strSelectString = "SELECT MitarbeiterId FROM mMitarbeiter "
    strSelectString &= " WHERE Kurzzeichen >= @vonKurzz AND "
    strSelectString &= " Kurzzeichen <= @bisKurzz AND FirmaId = @FirmaId "
    Try
      myCommand.CommandText = strSelectString
      myCommand.Connection = myConnection
      myCommand.Parameters.Add("@vonKurzz", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
      myCommand.Parameters.Add("@bisKurzz", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
      myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      myCommand.CommandType = CommandType.Text
      myDataReaderMit = myCommand.ExecuteReader()
      strMitId = ""

      Do While myDataReaderMit.Read()
        If Not myDataReaderMit.IsDBNull(0) Then
          ' Builds for example "3,7,12,"; the trailing comma is cut below to give "3,7,12" for the
          ' IN clause of the main query.
          strMitId &= myDataReaderMit.GetInt32(0) & ","
        End If
      Loop
      If strMitId.Length > 0 Then
        strMitId = Strings.Left(strMitId, strMitId.Length - 1)
      End If
      myCommand.Dispose()
      myDataReaderMit.Close()
    Catch myException As SqlException
      MsgBox("Fehler beim Einlesen der Mitarbeiter: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
      myConnection.Close()
      Exit Sub
    End Try

    ' An empty list stops here with a message, because "IN ()" would not be valid SQL.
    If strMitId.Length = 0 Then
      MsgBox("Keine Mitarbeiter zu diesen Suchkriterien vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      myConnection.Close()
      Exit Sub
    ElseIf CmbVonMit.SelectedIndex <> 0 Or CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1 Then
      If strKriterien.Length > 0 Then
        strKriterien &= ", Mitarbeiterauswahl eingeschränkt"
      Else
        strKriterien &= "Auswahl: Mitarbeiterauswahl eingeschränkt"

      End If
    End If

    ' Für Projekte
    myCommandProjekt = New SqlCommand

    strSelectString = "SELECT ProjekteId FROM mProjekte "
    ' The number range is used only if numbers are active, LblVonProNr carries the marker colour
    ' and both number combos hold text; otherwise the code range is used. The same condition
    ' appears again when the parameters are added, and the two must stay identical so the
    ' parameters match the placeholders.
    If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
      strSelectString &= " WHERE ProjekteNummer >= @vonProjektNummer AND "
      strSelectString &= " ProjekteNummer <= @bisProjektNummer "
    Else
      strSelectString &= " WHERE ProjekteCode >= @vonProjekt AND "
      strSelectString &= " ProjekteCode <= @bisProjekt "

    End If
    ' The firm filter is appended after either branch, so it applies to both number and code
    ' ranges.
    strSelectString &= " AND FirmaId = @FirmaId "
    Try
      myCommandProjekt.CommandText = strSelectString
      myCommandProjekt.Connection = myConnection
      myCommandProjekt.CommandType = CommandType.Text
      myCommandProjekt.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
        myCommandProjekt.Parameters.Add("@vonProjektNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
        myCommandProjekt.Parameters.Add("@bisProjektNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
      Else
        myCommandProjekt.Parameters.Add("@vonProjekt", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
        myCommandProjekt.Parameters.Add("@bisProjekt", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
      End If
      myDataReaderPro = myCommandProjekt.ExecuteReader()
      strProjektId = ""
      Do While myDataReaderPro.Read
        If Not myDataReaderPro.IsDBNull(0) Then
          strProjektId &= myDataReaderPro.GetInt32(0) & ","
        End If
      Loop
      If strProjektId.Length > 0 Then
        strProjektId = Strings.Left(strProjektId, strProjektId.Length - 1)
      End If
      myCommandProjekt.Dispose()
      myDataReaderPro.Close()
    Catch myException As SqlException
      MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
      myConnection.Close()
      Exit Sub
    End Try

    If strProjektId.Length = 0 Then
      MsgBox("Keine " & gProjektBezeichnungMZ & " zu diesen Suchkriterien vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      myConnection.Close()
      Exit Sub
    ElseIf CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
      If strKriterien.Length > 0 Then
        strKriterien &= ", Projektauswahl eingeschränkt"
      Else
        strKriterien &= "Auswahl: Projektauswahl eingeschränkt"

      End If
    End If

    'Lesen der Abteilungs-Id
    If CmbAbteilung.Text.Trim.Length > 0 Then
      intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
      If strKriterien.Length > 0 Then
        strKriterien &= ", Abteilung = " & CmbAbteilung.Text

      Else
        strKriterien &= "Auswahl: Abteilung = " & CmbAbteilung.Text
      End If
    Else
      intAbteilungId = 0
    End If
    ' Sentence to select Rapportsätze.
    strSelectString = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Einheit, mRapporte.RapporteNummer, mRapporte.RapporteDatum, mRapporte.AnsatzNummer, mRapporte.AnsatzBetrag, mRapporte.Jahr, mRapporte.Anzahl, mRapporte.Kommentar, mRapporte.FixSpesen, mRapporte.FakturenArt, mRapporte.WaehrungFaktor, mRapporte.LeistungenFaktor, mRapporte.ZeitIn, mRapporte.ZeitOut, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mAdressen.Name, mAdressen.VorName, mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, mRapporte.MitarbeiterId, "
    strSelectString &= " mRapporte.ProAnzahl, mRapporte.Rabatt "
    strSelectString &= "FROM  (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
    strSelectString &= "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
    strSelectString &= "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
    strSelectString &= "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "
    ' Bemerkungszeile ausschliessen.
    strSelectString &= "AND (mLeistungen.LeistungenCode < 800000 OR mLeistungen.LeistungenCode > 899999) "
    'Mitarbeiter
    strSelectString &= "AND mRapporte.MitarbeiterId in (" & strMitId & ") "
    ' Projekte
    strSelectString &= "AND mRapporte.ProjekteId in (" & strProjektId & ") "

    ' Ohne nicht verrechenbare Leistungen
    If CbohneNV.Checked = True Then
      ' This option keeps only codes below 900000.
      strSelectString &= " AND mLeistungen.LeistungenCode < 900000 "
      If strKriterien.Length > 0 Then
        strKriterien &= ", nur verr. Leistungen"
      Else
        strKriterien &= "Auswahl: Nur verr. Leistungen"
      End If
    End If
    'Ohne Barauslagen 
    If CbohneBar.Checked = True Then
      ' Excludes codes from 400000 to 599999 and from 700000 to 700099. Example: 450000 and 700050
      ' are dropped, while 700150 is kept.
      strSelectString &= "AND ((mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode > 599999 ) AND (mLeistungen.LeistungenCode < 700000 or mLeistungen.LeistungenCode > 700099)) "
      If strKriterien.Length > 0 Then
        strKriterien &= ", ohne Barauslagen"
      Else
        strKriterien &= "Auswahl: Ohne Barauslagen"
      End If
    End If

    'Abteilung
    If intAbteilungId > 0 Then
      ' The ID is an Integer, so concatenation puts only digits into the IN clause.
      strSelectString &= "AND mProjekte.AbteilungId in (" & intAbteilungId & ") "
    End If

    ' Both date limits are inclusive. If the picker's Value is Nothing, the If operator passes
    ' DBNull instead.
    strSelectString &= " and (mRapporte.RapporteDatum >= @vonDatum and mRapporte.RapporteDatum <= @bisDatum) "

    ' Budget keeps FakturenArt '0', '1' and '9', and Aufgaben keeps '0', '1' and '8'. If neither
    ' radio button is checked, no FakturenArt filter is added.
    If RbBudget.Checked Then
      strSelectString &= " and ((mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
      strSelectString &= " or mRapporte.FakturenArt = '9')"
    ElseIf RbAufgaben.Checked Then
      strSelectString &= " and ((mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
      strSelectString &= " or mRapporte.FakturenArt = '8')"

    End If

    ' Rows are sorted by date, then by project number or project code, then by service code,
    ' following the same marker test as the project filter.
    If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
      strSelectString &= " Order By mRapporte.RapporteDatum, mProjekte.ProjekteNummer, mLeistungen.LeistungenCode"
    Else
      strSelectString &= " Order By mRapporte.RapporteDatum, mProjekte.ProjekteCode, mLeistungen.LeistungenCode"
    End If

    myCommand = New SqlCommand
    myCommand.CommandText = strSelectString
    myCommand.Connection = myConnection
    myCommand.CommandType = CommandType.Text
    myCommand.Parameters.Add("@vonDatum", SqlDbType.DateTime).Value = If(DtpVonDat.Value, DBNull.Value)
    myCommand.Parameters.Add("@bisDatum", SqlDbType.DateTime).Value = If(DtpBisDat.Value, DBNull.Value)
    Try
      myDA.SelectCommand = myCommand
      ' The rows land in a table named "Auswertung", and myDS is handed on unchanged to the report
      ' call.
      myDA.Fill(myDS, "Auswertung")
    Catch z As SqlException
      MsgBox("Fehler beim Einlesen der Rapporte :" & z.Message, MsgBoxStyle.OkOnly)
      myConnection.Close()
      Exit Sub
    End Try
    myDA.Dispose()
    myCommand.Dispose()
    myConnection.Close()
    ' With no rows, only a message is shown and no viewer is opened.
    If myDS.Tables(0).Rows.Count = 0 Then
      MsgBox("Keine Daten vorhanden!")
      Exit Sub

    End If
    ' An upper bound of 11 gives twelve elements, indexes 0 to 11, one for each parameter set
    ' below.
    Dim strParaName(11) As String
    Dim strParaWert(11) As String
    strParaName(0) = "strZeile1"
    strParaWert(0) = gFirmaName

    strParaName(1) = "strZeile2"
    If RbBudget.Checked Then
      strParaWert(1) = "Budget - Vergleich"
    Else
      strParaWert(1) = "Aufgaben - Vergleich"
    End If


    strParaName(2) = "strZeile3"
    Dim stdTemplate As String = ""
    Dim strTitel As String = ""
    ' The two grouping boxes choose the template: both checked →
    ' SollIst_alleProjekte_alleMitarbeiter; only CbProZu → alleProjekte_proMitarbeiter; only
    ' CbMitZu → proProjekt_alleMitarbeiter; neither → proProjekt_proMitarbeiter. strZeile3 then
    ' reads, for example, "<plural term> zus.-Mitarbeiter einz.-<mode text>, Zeitbereich: <von> -
    ' <bis>".
    If CbProZu.Checked Then
      If CbMitZu.Checked Then
        stdTemplate = GetAuswertung("SollIst_alleProjekte_alleMitarbeiter.lst", False)
        strParaWert(2) &= gProjektBezeichnungMZ & " zus.-Mitarbeiter zus.-"
      Else
        stdTemplate = GetAuswertung("SollIst_alleProjekte_proMitarbeiter.lst", False)
        strParaWert(2) &= gProjektBezeichnungMZ & " zus.-Mitarbeiter einz.-"
      End If
    Else
      If CbMitZu.Checked Then
        stdTemplate = GetAuswertung("SollIst_proProjekt_alleMitarbeiter.lst", False)
        strParaWert(2) &= gProjektBezeichnungMZ & " einz.-Mitarbeiter zus.-"
      Else
        stdTemplate = GetAuswertung("SollIst_proProjekt_proMitarbeiter.lst", False)
        strParaWert(2) &= gProjektBezeichnungMZ & " einz.-Mitarbeiter einz.-"
      End If
    End If
    If RbBudget.Checked Then
      strParaWert(2) &= RbBudget.Text
      strTitel = "Budget"
    ElseIf RbAufgaben.Checked Then
      strParaWert(2) &= RbAufgaben.Text
      strTitel = "Aufgaben"
    End If
    strParaWert(2) &= ", Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value

    strParaName(3) = "Kriterien"
    strParaWert(3) = strKriterien

    strParaName(4) = "Art"
    strParaWert(4) = strTitel

    strParaName(5) = "Projekt"
    strParaWert(5) = gProjektBezeichnungEZ

    strParaName(6) = "ProjektNummer"
    strParaWert(6) = gProjektBezeichnungEW & "-Nr."

    strParaName(7) = "mitProjektNummer"
    ' The Boolean is assigned to a String element and becomes "True" or "False".
    strParaWert(7) = gProjektNrAktiv

    strParaName(8) = "vonbisProjekte"
    Dim strVonBisPro As String
    ' The project range text is filled only when projects are grouped. With the number label
    ' marked it reads like "1001 (ALPHA) - 1050 (OMEGA)", number first. Otherwise the code comes
    ' first, with the number in parentheses only when numbers are active.
    If CbProZu.Checked Then
      If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
        strVonBisPro = CmbVonProNr.Text & " (" & CmbVonPro.Text & ") - " & CmbBisProNr.Text & " (" & CmbBisPro.Text & ")"
      Else
        If gProjektNrAktiv Then
          strVonBisPro = CmbVonPro.Text & " (" & CmbVonProNr.Text & ") - " & CmbBisPro.Text & " (" & CmbBisProNr.Text & ")"
        Else
          strVonBisPro = CmbVonPro.Text & " - " & CmbBisPro.Text
        End If
      End If
      strParaWert(8) = strVonBisPro
    Else
      strParaWert(8) = ""
    End If

    strParaName(9) = "vonbisMitarbeiter"
    ' The employee range text is filled only when employees are grouped.
    If CbMitZu.Checked Then
      strParaWert(9) = CmbVonMit.Text & " - " & CmbBisMit.Text
    Else
      strParaWert(9) = ""
    End If

    strParaName(10) = "Projekte"
    strParaWert(10) = gProjektBezeichnungMZ

    strParaName(11) = "SortProjekte"
    If gProjektNrAktiv = True And LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
      strParaWert(11) = "ProjektNummer"
    Else
      strParaWert(11) = "Projekt"
    End If

    ' Design mode goes straight to AuswertungLLGo with the "List" argument and no viewer form.
    If DesingModusSQL Then
      AuswertungLLGo(stdTemplate, myDS, strParaName, strParaWert, DesingModusSQL, CbDirekt.Checked, "List", Nothing, "", "")
    Else
      ' Aufruf der Records.
      gWindowsStateParent = WindowState
      mainForm = New FrmViewControlLL(stdTemplate, myDS, strParaName, strParaWert, DesingModusSQL, CbDirekt.Checked, Text, "", CmbExport.Text, "")
      mainForm.MdiParent = Me.MdiParent
      ' For direct printing or an export format, the viewer is created with these flags and closed
      ' again without being shown. Otherwise it is shown, and the top IFormAction above this
      ' form's Parent is asked to present it under the template name.
      If CbDirekt.Checked Or CmbExport.Text <> "" Then
        mainForm.Close()
      Else
        mainForm.Show()
        Try
          GetMIDParent(Parent).MdiFensterDarstellen(stdTemplate)
        Catch ex As AccessViolationException
          MsgBox(ex.Message(), MsgBoxStyle.Information, "SIEMI")
        End Try
        Exit Sub
      End If
    End If

  End Sub
  ''' <summary>
  ''' Lists the installed printers and selects gDruckerSIEMI. If the saved printer is not installed,
  ''' gDruckerSIEMI is reset to the default printer of a new PrintDocument and the list is rebuilt.
  ''' If that name is not found either, the first printer is selected; with no printers installed,
  ''' nothing is selected.
  ''' </summary>
  Private Sub PopulateInstalledPrintersCombo()

    Dim PrinterName As String
    Dim PrintDoc As New PrintDocument
    Dim intX As Integer
    ComboInstalledPrinters.Items.Clear()
    If gDruckerSIEMI Is "" Then
      gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
    End If
    For intX = 0 To PrinterSettings.InstalledPrinters.Count - 1
      PrinterName = PrinterSettings.InstalledPrinters.Item(intX)
      ComboInstalledPrinters.Items.Add(PrinterName)
      If PrinterName = gDruckerSIEMI Then
        ComboInstalledPrinters.SelectedIndex = intX
      End If
    Next intX

    If ComboInstalledPrinters.SelectedIndex < 0 Then
      ComboInstalledPrinters.Items.Clear()
      gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
      For intX = 0 To PrinterSettings.InstalledPrinters.Count - 1
        PrinterName = PrinterSettings.InstalledPrinters.Item(intX)
        ComboInstalledPrinters.Items.Add(PrinterName)
        If PrinterName = gDruckerSIEMI Then
          ComboInstalledPrinters.SelectedIndex = intX
        End If
      Next intX
      If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
        ComboInstalledPrinters.SelectedIndex = 0
      End If
    End If
    PrintDoc.Dispose()

  End Sub

  ''' <summary>
  ''' Keeps the global printer name in step with the combo, so the choice reaches gDruckerSIEMI.
  ''' </summary>
  Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
    gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
  End Sub

  ''' <summary>
  ''' Reacts only while the combo has focus, so selections made in code by the Set helpers do not
  ''' trigger it again. It syncs the number combo, then copies both von indexes to the bis combos,
  ''' so the range starts as one project. Example: choosing code index 4 sets the bis code combo to
  ''' index 4 as well.
  ''' </summary>
  Private Sub CmbVonPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonPro.SelectionChanged

    If CmbVonPro.Focused Then
      SetVonProjekteNummerItem()
      CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
      CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
    End If

  End Sub

  Private Sub CmbVonProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbVonProNr.SelectionChanged

    If CmbVonProNr.Focused Then
      SetVonProjekteCodeItem()
      CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
      CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
    End If

  End Sub

  ''' <summary>
  ''' A bis change only syncs its partner combo and leaves the von side alone.
  ''' </summary>
  Private Sub CmbBisPro_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisPro.SelectionChanged

    If CmbBisPro.Focused Then
      SetBisProjekteNummerItem()
    End If

  End Sub

  Private Sub CmbBisProNr_SelectionChanged(sender As Object, e As EventArgs) Handles CmbBisProNr.SelectionChanged

    If CmbBisProNr.Focused Then
      SetbisProjekteCodeItem()
    End If

  End Sub

  ''' <summary>
  ''' Clicking a label makes it the active selection: it gets the marker colour, the other label is
  ''' reset, the tab order changes and strSortPro is set. The check uses ToArgb because equality
  ''' between Color values also compares whether the colour is named, and SystemColors.ControlText
  ''' is a named system colour.
  ''' </summary>
  Private Sub LblVonPro_Click(sender As Object, e As EventArgs) Handles LblVonPro.Click

    If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
      LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
      LblVonProNr.ForeColor = SystemColors.ControlText
      CmbVonProNr.TabIndex = 104
      CmbBisProNr.TabIndex = 105
      strSortPro = "pro"
    End If

  End Sub

  Private Sub LblVonProNr_Click(sender As Object, e As EventArgs) Handles LblVonProNr.Click

    If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
      LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
      LblVonPro.ForeColor = SystemColors.ControlText
      CmbVonProNr.TabIndex = 4
      CmbBisProNr.TabIndex = 5
      strSortPro = "pronr"
    End If

  End Sub

  Private Sub ComboInstalledPrinters_SelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
    gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
  End Sub

  ''' <summary>
  ''' Records the tab index of the check box or group being left, for the date pickers' MouseClick
  ''' handlers.
  ''' </summary>
  Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbohneNV.Leave, CbohneBar.Leave, CbProZu.Leave, CbDirekt.Leave, CbMitZu.Leave, _
                                                                                           GroupBox1.Leave
    intLastField = sender.tabindex
  End Sub

  ''' <summary>
  ''' Empty text prompts the user and falls back to the first project. Text that matches no item
  ''' only shows a message and leaves the selection at -1. A match normalises the text to the item's
  ''' display text. The number combo is synced in every case; with no selection, the helper puts the
  ''' focus back here.
  ''' </summary>
  Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
    If CmbVonPro.Text Is "" Then
      If CmbVonPro.Items.Count > 0 Then
        MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
        CmbVonPro.SelectedIndex = 0
      End If
    Else
      If CmbVonPro.SelectedIndex < 0 Then
        MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      Else
        CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
        CmbVonPro.Refresh()
      End If
    End If
    SetVonProjekteNummerItem()
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Empty or unknown text falls back to the von project's index, so the range still covers at
  ''' least one project.
  ''' </summary>
  Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
    If CmbBisPro.Text Is "" Then
      If CmbBisPro.Items.Count > 0 Then
        MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
        CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
      End If
    Else
      If CmbBisPro.SelectedIndex < 0 Then
        MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
      Else
        CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
        CmbBisPro.Refresh()
      End If
    End If
    SetBisProjekteNummerItem()
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Unknown number text only shows a message. Empty text with no selection falls back to the first
  ''' entry. The code combo is synced afterwards in every case.
  ''' </summary>
  Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
    If CmbVonProNr.Text.Length > 0 Then
      If CmbVonProNr.SelectedIndex < 0 Then
        MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      Else
        CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
        CmbVonProNr.Refresh()
      End If
    Else
      If CmbVonProNr.SelectedIndex < 0 Then
        MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        If CmbVonProNr.Items.Count > 0 Then
          CmbVonProNr.SelectedIndex = 0
        End If
      Else
        CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
        CmbVonProNr.Refresh()
      End If
    End If
    SetVonProjekteCodeItem()
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Unknown text takes the von number's index. Empty text with no selection takes the last entry,
  ''' which opens the range to its end.
  ''' </summary>
  Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
    If CmbBisProNr.Text.Length > 0 Then
      If CmbBisProNr.SelectedIndex < 0 Then
        MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
      Else
        CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
        CmbBisProNr.Refresh()
      End If
    Else
      If CmbBisProNr.SelectedIndex < 0 Then
        MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        If CmbBisProNr.Items.Count > 0 Then
          CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count() - 1
        End If
      Else
        CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
        CmbBisProNr.Refresh()
      End If
    End If
    SetbisProjekteCodeItem()
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Empty text falls back to the first employee. Unknown text only shows a message.
  ''' </summary>
  Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
    If CmbVonMit.Text Is "" Then
      If CmbVonMit.Items.Count > 0 Then
        MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
        CmbVonMit.SelectedIndex = 0
      End If
    Else
      If CmbVonMit.SelectedIndex < 0 Then
        MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      Else
        CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
        CmbVonMit.Refresh()
      End If
    End If
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Empty text falls back to the von employee's index, giving a range of one employee.
  ''' </summary>
  Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
    If CmbBisMit.Text Is "" Then
      If CmbBisMit.Items.Count > 0 Then
        MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
        CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
      End If
    Else
      If CmbBisMit.SelectedIndex < 0 Then
        MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      Else
        CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
        CmbBisMit.Refresh()
      End If
    End If
    intLastField = sender.tabindex
  End Sub
  ''' <summary>
  ''' Blank text is allowed and means no department filter. Text that matches no entry shows a
  ''' message, beeps and puts the focus back into the combo.
  ''' </summary>
  Private Sub CmbAbteilung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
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
  ''' <summary>
  ''' Blank text rebuilds the list, which reselects the saved or the default printer.
  ''' </summary>
  Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave

    If ComboInstalledPrinters.Text.Trim.Length = 0 Then
      PopulateInstalledPrintersCombo()
    ElseIf ComboInstalledPrinters.SelectedIndex < 0 Then
      If ComboInstalledPrinters.Items.Count >= 0 Then
        MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Beep()
        ComboInstalledPrinters.Focus()
      End If
    Else
      ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
    End If
    intLastField = sender.tabindex

  End Sub
  ''' <summary>
  ''' The segment positions used throughout (0–1, 3–4, 6–9) assume a ten-character text of two, two
  ''' and four digits separated by single characters; entering selects the first segment.
  ''' </summary>
  Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles DtpVonDat.Enter

    DtpVonDat.SelectionStart = 0
    DtpVonDat.SelectionLength = 2

  End Sub
  ''' <summary>
  ''' An invalid value is replaced by the start of the business year, and the focus returns here
  ''' with a beep.
  ''' </summary>
  Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles DtpVonDat.Leave

    If Not IsDate(DtpVonDat.Value) Then
      DtpVonDat.Value = gBeginnGeschaeftsJahr
      DtpVonDat.Focus()
      Beep()
    End If
    intLastField = sender.tabindex

  End Sub
  ''' <summary>
  ''' Left at position 0 wraps to the four-digit segment, and Right at position 10 wraps to the
  ''' first segment. For other keys, typing moves on: after two digits the caret is at 2 and the
  ''' selection jumps to 3–4; at 5 it jumps to 6–9.
  ''' </summary>
  Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DtpVonDat.KeyUp

    If e.KeyCode = Keys.Left Then
      If DtpVonDat.SelectionStart = 0 Then
        DtpVonDat.SelectionStart = 6
        DtpVonDat.SelectionLength = 10
      End If
    ElseIf e.KeyCode = Keys.Right Then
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
        If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
          DtpVonDat.SelectionStart = 3
          DtpVonDat.SelectionLength = 2
        End If
      ElseIf DtpVonDat.SelectionStart = 3 Then
        DtpVonDat.SelectionLength = 2
      ElseIf DtpVonDat.SelectionStart = 5 Then
        If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
          DtpVonDat.SelectionStart = 6
          DtpVonDat.SelectionLength = 4
        End If
      ElseIf DtpVonDat.SelectionStart = 6 Then
        DtpVonDat.SelectionStart = 6
        DtpVonDat.SelectionLength = 4
      End If
    End If
  End Sub
  ''' <summary>
  ''' Snapping happens only on the first click after arriving from another field; setting
  ''' intLastField afterwards lets later clicks place the caret freely. Example: a first click at
  ''' position 4 selects positions 3–4.
  ''' </summary>
  Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DtpVonDat.MouseClick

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
  ''' Entering selects the first two-character segment.
  ''' </summary>
  Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles DtpBisDat.Enter

    DtpBisDat.SelectionStart = 0
    DtpBisDat.SelectionLength = 2

  End Sub
  ''' <summary>
  ''' An invalid value falls back to today's date, and the focus returns here with a beep.
  ''' </summary>
  Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles DtpBisDat.Leave
    If Not IsDate(DtpBisDat.Value) Then
      DtpBisDat.Value = Today
      DtpBisDat.Focus()
      Beep()
    End If
    intLastField = sender.tabindex

  End Sub
  ''' <summary>
  ''' Same segment navigation as DtpVonDat_KeyUp, applied to the bis picker.
  ''' </summary>
  Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DtpBisDat.KeyUp
    If e.KeyCode = Keys.Left Then
      If DtpBisDat.SelectionStart = 0 Then
        DtpBisDat.SelectionStart = 6
        DtpBisDat.SelectionLength = 10
      End If
    ElseIf e.KeyCode = Keys.Right Then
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
        If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
          DtpBisDat.SelectionStart = 3
          DtpBisDat.SelectionLength = 2
        End If
      ElseIf DtpBisDat.SelectionStart = 3 Then
        DtpBisDat.SelectionLength = 2
      ElseIf DtpBisDat.SelectionStart = 5 Then
        If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
          DtpBisDat.SelectionStart = 6
          DtpBisDat.SelectionLength = 4
        End If
      ElseIf DtpBisDat.SelectionStart = 6 Then
        DtpBisDat.SelectionStart = 6
        DtpBisDat.SelectionLength = 4
      End If
    End If
  End Sub
  ''' <summary>
  ''' Same first-click snapping as DtpVonDat_MouseClick, keyed on this picker's TabIndex.
  ''' </summary>
  Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DtpBisDat.MouseClick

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
  ''' <summary>
  ''' Selects the whole text when a combo enters edit mode, so typing replaces it. sender is used
  ''' late-bound, so every control listed must expose SelectionStart, SelectionLength and Text.
  ''' </summary>
  Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles CmbVonProNr.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode

    sender.SelectionStart = 0
    sender.SelectionLength = sender.Text.Length

  End Sub
  ''' <summary>
  ''' Moves the von code combo to the item whose DataValue equals the selected number item's. A
  ''' matching item must exist, or the unbounded loop runs past the end and indexing throws; both
  ''' combos are bound to DsVonProjekt1, which supplies the same rows. With no number selected, the
  ''' focus returns to the number combo.
  ''' </summary>
  Private Sub SetVonProjekteCodeItem()

    Dim intIndex As Integer
    Dim intProjekteId As Integer
    If Not IsNothing(CmbVonProNr.SelectedItem) Then

      intProjekteId = CInt(CmbVonProNr.SelectedItem.DataValue)
      intIndex = 0
      Do While CmbVonPro.Items(intIndex).DataValue <> intProjekteId
        intIndex += 1
      Loop
      CmbVonPro.SelectedItem = CmbVonPro.Items(intIndex)
    Else
      CmbVonProNr.Focus()
    End If

  End Sub
  ''' <summary>
  ''' Mirror of SetVonProjekteCodeItem: moves the von number combo to the code item's DataValue, or
  ''' focuses the code combo when nothing is selected.
  ''' </summary>
  Private Sub SetVonProjekteNummerItem()
    Dim intIndex As Integer
    Dim intProjekteId As Integer
    If Not IsNothing(CmbVonPro.SelectedItem) Then
      intProjekteId = CInt(CmbVonPro.SelectedItem.DataValue)
      intIndex = 0
      Do While CmbVonProNr.Items(intIndex).DataValue <> intProjekteId
        intIndex += 1
      Loop
      CmbVonProNr.SelectedItem = CmbVonProNr.Items(intIndex)
    Else
      CmbVonPro.Focus()
    End If

  End Sub


  ''' <summary>
  ''' Bis version of SetVonProjekteCodeItem, over the DsBisProjekt1 bindings.
  ''' </summary>
  Private Sub SetbisProjekteCodeItem()

    Dim intIndex As Integer
    Dim intProjekteId As Integer

    If Not IsNothing(CmbBisProNr.SelectedItem) Then

      intProjekteId = CInt(CmbBisProNr.SelectedItem.DataValue)
      intIndex = 0
      Do While CmbBisPro.Items(intIndex).DataValue <> intProjekteId
        intIndex += 1
      Loop
      CmbBisPro.SelectedItem = CmbBisPro.Items(intIndex)
    Else
      CmbBisProNr.Focus()
    End If

  End Sub
  ''' <summary>
  ''' Bis version of SetVonProjekteNummerItem; with no code selected, the focus goes back to
  ''' CmbBisPro.
  ''' </summary>
  Private Sub SetBisProjekteNummerItem()
    Dim intIndex As Integer
    Dim intProjekteId As Integer
    If Not IsNothing(CmbBisPro.SelectedItem) Then
      intProjekteId = CInt(CmbBisPro.SelectedItem.DataValue)
      intIndex = 0
      Do While CmbBisProNr.Items(intIndex).DataValue <> intProjekteId
        intIndex += 1
      Loop
      CmbBisProNr.SelectedItem = CmbBisProNr.Items(intIndex)
    Else
      CmbBisPro.Focus()
    End If

  End Sub


  ''' <summary>
  ''' After closing, asks the top IFormAction above the MDI parent to refresh its window display,
  ''' passing this form's caption. Only NotImplementedException is caught.
  ''' </summary>
  Private Sub FrmAusSollIst_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    Try
      GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
    Catch ex As NotImplementedException
      MsgBox(ex.Message(), MsgBoxStyle.Information, "SIEMI")
    End Try

  End Sub

  ''' <summary>
  ''' Recurses up the Parent chain, and each level with a parent replaces its own result with the
  ''' recursive one. So it returns the root of the chain if that root implements IFormAction,
  ''' otherwise Nothing. Example: passing an MDI client returns its owning form when that form
  ''' implements IFormAction. ctrl must not be Nothing, because ctrl.Parent is read.
  ''' </summary>
  Private Function GetMIDParent(ctrl As Control) As IFormAction

    Dim result As IFormAction = Nothing

    If TypeOf (ctrl) Is IFormAction Then
      result = DirectCast(ctrl, IFormAction)
    End If

    If ctrl.Parent IsNot Nothing Then
      result = GetMIDParent(ctrl.Parent)
    End If

    Return result
  End Function
End Class
