' Shows a selection form for an invoice overview. On load it restores the last list type, sort
' order, checkbox states, window position, export choice and invoice number range from the current
' user's registry, and falls back to defaults when a read fails. It then fills the project,
' department, bank, invoice and staff lists from SQL Server for the company in gFirma. On closing
' it writes the same settings back, using the same numeric codes. Project and address group
' selections pass between the list boxes and the group dialogs as fixed-length marker strings,
' which are built from the list and read back into it through SQL.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusFakUe
  Inherits Form

#Region "Form_Load"
  ''' <summary>
  ''' Saved settings are read first because later steps depend on them: strSortPro must be known
  ''' before the project combos are filled, and the invoice number range before the number fields
  ''' are set.
  ''' </summary>
  Private Sub FrmAusFakUe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    PopulateInstalledPrintersCombo()
    Dim Liste As Integer
    Dim intx As Short
    Dim inty As Integer
    Dim StrExport As String
    Dim strSoftware As String = gSoftware
    Dim strPfadReg As String = gPfadReg

    ' Positionierung

    On Error GoTo ReadDefaultValues
    ' If no value named Liste is found for "SIEMI2023", the code switches to gSoftwareVV and
    ' gPfadRegVV and reads settings from that location instead. The closing handler writes back
    ' under gPfadReg in either case.
    If Not FuncRegistry("CurrentUser", "AuswertungenFakturenUebersicht", "Liste", "SIEMI2023") Then
      strSoftware = gSoftwareVV
      strPfadReg = gPfadRegVV
    End If

    ' If this check also fails, execution falls through to ReadDefaultValues. Any runtime error
    ' inside this block jumps there as well, and the defaults then replace the values they cover.
    If FuncRegistry("CurrentUser", "AuswertungenFakturenUebersicht", "Liste", strSoftware) Then

      Dim myReg As RegistryKey
      myReg = Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenFakturenUebersicht", True)

      ' Positions Defaultwerte einlesen
      On Error GoTo ReadDefaultValues
      'Positionen in Registry eintragen und beim Ladevorgang prüfen
      'Wenn Wert 0 oder größer bildschirm breite oder höhe dann auf bildschirm breite von parent minus standardbreite von form oder Bildschirm höhe des parent minus Standardhöhe von form

      inty = CInt(myReg.GetValue("Left")) 'Left
      ' inty carries the Left value and intx the Top value, and they are applied in that pairing
      ' further down.
      intx = CType(myReg.GetValue("Top"), Int16) ' Top
      ' A missing value converts to 0 through CInt, which matches no case below, so this code
      ' checks no list button.
      Liste = CInt(myReg.GetValue("Liste"))

      ' Setzen der einzelnen Optionsbuttons
      Select Case Liste
        ' Codes 1 to 7 are the same ones the closing handler writes for the list buttons.
        Case 1
          RbOffen.Checked = True
        Case 2
          RbFaellig.Checked = True
        Case 3
          RbBezahlt.Checked = True
        Case 4
          RbAlle.Checked = True
        Case 5
          RbZahlungen.Checked = True
        Case 6
          RbVereinnahmt.Checked = True
        Case 7
          RbVereinbart.Checked = True
      End Select

      ' Setzen der einzelnen Optionsbuttons für die Sortierung
      Liste = CInt(myReg.GetValue("Sort"))
      ' Sort codes are 1, 2, 3 and 5, which are the only values the closing handler writes besides
      ' 0; 4 is never produced.
      Select Case Liste
        Case 1
          RbSortFakNr.Checked = True
        Case 2
          RbSortSaldo.Checked = True
        Case 3
          RbSortPro.Checked = True
        Case 5
          RbSortFakDat.Checked = True
      End Select

      ' Setzen der einzelnen Checkboxen für den Ausdruck und die Anzeige von Kommentaren
      If myReg.GetValue("MitKommentar") = 1 Then
        CbKomm.Checked = True
      Else
        CbKomm.Checked = False
      End If

      ' Setzen der einzelnen Checkboxen für den Ausdruck und die Anzeige von Kommentaren
      If myReg.GetValue("OhneSpZahlungen") = 1 Then
        CbohneSpZa.Checked = True
      Else
        CbohneSpZa.Checked = False
      End If

      ' Setzen der einzelnen Checkboxen für den Ausdruck und die Anzeige nur mit Projektnummer
      If myReg.GetValue("NurProjektNummer") = 1 Then
        CbNurProNr.Checked = True
      Else
        CbNurProNr.Checked = False
      End If

      ' Setzen der einzelnen Checkboxen für den Ausdruck und die Anzeige nur mit Projektnummer
      If myReg.GetValue("MWSTproLst") = 1 Then
        CbMWSTLst.Checked = True
      Else
        CbMWSTLst.Checked = False
      End If

      'Vom Projekt soritert
      strSortPro = CStr(myReg.GetValue("SortPro", "pro"))

      ' The saved invoice number range is held in intFakNrVon and intFakNrBis. It reaches
      ' UneFakNrKreisVon and UneFakNrKreisBis later in the load.
      intFakNrVon = CType(myReg.GetValue("VonFakturaNrKreis"), Integer)
      ' Positionsdefaultwerte einlesen
      intFakNrBis = CType(myReg.GetValue("BisFakturaNrKreis"), Integer)
      ' Positionsdefaultwerte einlesen
      StrExport = CStr(myReg.GetValue("Export", ""))

      ' Closing the key and jumping past the defaults is the only exit from the successful read
      ' path.
      myReg.Close()
      myReg = Nothing
      GoTo ReadContinue

    End If

    ' Positionen defaultwerte setzen
ReadDefaultValues:
    ' Reached when no saved settings exist or a read above failed. Sets position 0/0, RbAlle,
    ' RbSortFakNr, the listed checkboxes off, a number range of 0 to 0 and no export.
    inty = 0
    intx = 0
    RbAlle.Checked = True
    RbSortFakNr.Checked = True
    CbKomm.Checked = False
    CbohneSpZa.Checked = False
    CbNurProNr.Checked = False

    strSortPro = "pro"
    intFakNrVon = 0
    intFakNrBis = 0
    StrExport = ""

ReadContinue:
    ' Error trapping ends here, so later errors are no longer redirected to the defaults.
    On Error GoTo 0

    ' Resets a stored position that lies outside the parent. With a parent height of 800, a stored
    ' Top of 750 exceeds 700 and becomes 0; negative values are reset as well.
    If intx < 0 Or intx > Parent.Height - 100 Then intx = 0
    If inty < 0 Or inty > Parent.Width - 100 Then inty = 0
    Left = inty
    Top = intx

    ' ComboExport auffüllen
    CmbExport.Items.Clear()
    ' The blank first item lets an empty saved export value match an entry.
    CmbExport.Items.Add("")
    ' intx is reused as the loop counter now that Top is set. The loop stops at UBound - 1, so
    ' with UBound 3 the elements 0, 1 and 2 are added.
    For intx = 0 To UBound(gaExport) - 1
      CmbExport.Items.Add(gaExport(intx))
    Next
    CmbExport.Text = StrExport

    ' Formularfarbe mit Applikationsfarbe füllen

    BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2),
                               myArrColorBackColor(3))

    ' Datum vonbis füllen
    DtpVonDat.Value = SetVonDatum()
    ' The start date comes from SetVonDatum, while the end date and the Stichdatum both start at
    ' today.
    DtpBisDat.Value = Date.Today
    DtpStichDatum.Value = Date.Today

    ' Funktion zur Veränderung der Anzeige
    AnzeigeAnpassen()

    ' Gemäß Auswahl Datumsfeld aus- oder einblenden
    RbFaellig_CheckedChanged(sender, e)

    ' Objektwerte der Nummernfelder beim Start
    UneVonBetrag.Value = 0
    UneBisBetrag.Value = 0
    ' intFakNrVon and intFakNrBis come either from the registry or from the defaults as 0.
    UneFakNrKreisVon.Value = intFakNrVon
    UneFakNrKreisBis.Value = intFakNrBis

    ' Projektecode listen und Projektecode laden
    PopulateVonProjekteCode()
    ' Both project loaders read strSortPro to decide which combo of each pair leads, so it must
    ' hold its registry value by now.
    PopulateBisProjekteCode()

    ' Abteilungen laden
    PopulateAbteilungen()

    ' Banken laden
    PopulateBanken()

    ' Rechnungen laden
    PopulateFakturen()

    ' Mitarbeiter laden
    PopulateMitarbeiter()

    ' Textboxen der Checkboxen mit Bezeichnungen füllen
    CbNurProNr.Text = "nur mit " + gProjektBezeichnungEW & "-Nr."
    ' The labels are assembled from gProjektBezeichnungEW, EZ and MZ, so their wording follows
    ' those global terms.
    CbGruProjekte.Text = "pro " + gProjektBezeichnungEZ
    LblVonPro.Text = "von " & gProjektBezeichnungEZ
    LblBisPro.Text = "bis " & gProjektBezeichnungEZ
    LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
    LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
    LblProGru.Text = gProjektBezeichnungEW & "gruppen"
    LblAbteilung.Text = "Abteilung " & gProjektBezeichnungMZ
    ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW + "gruppe hinzufügen")

    ' Without active project numbers, the number combos are hidden, moved to tab positions 102 and
    ' 103, and strSortPro is forced to "pro". Because this happens after the combos were filled,
    ' it affects only the highlight and focus below and the value saved on close.
    If gProjektNrAktiv Then
      CmbVonProNr.TabIndex = 2
      CmbBisProNr.TabIndex = 3
      LblVonProNr.Visible = True
      CmbVonProNr.Visible = True
      LblBisProNr.Visible = True
      CmbBisProNr.Visible = True
    Else
      ' Tabindexmäßig die nicht angezeigten Objekte nach hinten verschieben
      CmbVonProNr.TabIndex = 102
      CmbBisProNr.TabIndex = 103
      LblVonProNr.Visible = False
      CmbVonProNr.Visible = False
      LblBisProNr.Visible = False
      CmbBisProNr.Visible = False
      strSortPro = "pro"
    End If

    ' The label of the leading combo is colored with myArrColorMarkierung3, and that combo
    ' receives focus. This matches the combo the loaders used to set the initial selection.
    If strSortPro = "pronr" Then
      LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
      CmbVonProNr.Focus()
    Else
      LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
      CmbVonPro.Focus()
    End If
  End Sub
#End Region

#Region "Form_Closing"
  ''' <summary>
  ''' Saves the form state under gPfadReg, using the same codes the load handler reads.
  ''' </summary>
  Private Sub FrmAusFakUe_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

    Dim intListe As Integer
    Dim intSort As Integer

    ' Welcher Optionsbutton ist ausgewählt?
    If RbOffen.Checked Then
      ' If no list button is checked, intListe stays 0, which matches no case in the load handler.
      intListe = 1
    ElseIf RbFaellig.Checked Then
      intListe = 2
    ElseIf RbBezahlt.Checked Then
      intListe = 3
    ElseIf RbAlle.Checked Then
      intListe = 4
    ElseIf RbZahlungen.Checked Then
      intListe = 5
    ElseIf RbVereinnahmt.Checked Then
      intListe = 6
    ElseIf RbVereinbart.Checked Then
      intListe = 7
    End If

    ' Welcher Sortieroptionsbutton ist ausgewählt?
    If RbSortFakNr.Checked Then
      intSort = 1
    ElseIf RbSortSaldo.Checked Then
      intSort = 2
    ElseIf RbSortPro.Checked Then
      intSort = 3
    ElseIf RbSortFakDat.Checked Then
      intSort = 5
    End If

    Dim myReg As RegistryKey
    myReg = Registry.CurrentUser.OpenSubKey(gPfadReg + "AuswertungenFakturenUebersicht", True)
    ' The key is opened writable so SetValue can store values. Checkbox states are stored as 1 or
    ' 0 and compared with 1 on load.
    myReg.SetValue("Top", Me.Top)
    myReg.SetValue("Left", Me.Left)
    myReg.SetValue("Liste", intListe)
    myReg.SetValue("Sort", intSort)
    If CbKomm.Checked Then myReg.SetValue("MitKommentar", 1) Else myReg.SetValue("MitKommentar", 0)
    If CbohneSpZa.Checked Then myReg.SetValue("OhneSpZahlungen", 1) Else myReg.SetValue("OhneSpZahlungen", 0)
    If CbNurProNr.Checked Then myReg.SetValue("NurProjektNummer", 1) Else myReg.SetValue("NurProjektNummer", 0)
    If CbMWSTLst.Checked Then myReg.SetValue("MWSTproLst", 1) Else myReg.SetValue("MWSTproLst", 0)
    myReg.SetValue("SortPro", strSortPro)
    ' The numeric field values are stored as returned by Value and converted back to Integer with
    ' CType on load.
    myReg.SetValue("VonFakturaNrKreis", UneFakNrKreisVon.Value)
    myReg.SetValue("BisFakturaNrKreis", UneFakNrKreisBis.Value)
    myReg.SetValue("Export", CmbExport.Text)
    myReg.Close()
  End Sub
#End Region

#Region "PopulateVonProjekteCode"
  ''' <summary>
  ''' Loads the company's projects into one DataSet bound to both CmbVonPro and CmbVonProNr. It then
  ''' selects the first row in the leading combo and the same project in the other.
  ''' </summary>
  Private Sub PopulateVonProjekteCode()

    Dim sqlQuery As String

    Try
      ' TableAdapter Füllung
      sqlQuery = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
      ' Suchabfrage nur nach der Firmenid
      sqlQuery = sqlQuery + " FirmaId= @FirmaId "

      SqlConnection1.ConnectionString = myConnectionString
      SqlConnection1.Open()

      SqlDataAdapter1.SelectCommand.CommandText = sqlQuery
      ' gFirma restricts the rows to the current company.
      SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      SqlDataAdapter1.SelectCommand.ExecuteReader()

      DsVonProjekt1.Clear()
      SqlDataAdapter1.SelectCommand.Connection.Close()
      ' Fill opens and closes the connection itself when it finds it closed, so closing it just
      ' before does not stop the load.
      SqlDataAdapter1.Fill(DsVonProjekt1)
      CmbVonPro.DataSource = DsVonProjekt1
      CmbVonProNr.DataSource = DsVonProjekt1

      ' With strSortPro "pronr" the number combo leads and the code combo follows; otherwise the
      ' roles are reversed. The follower is searched item by item for the leader's DataValue; for
      ' example, leader DataValue 17 found at follower index 4 ends the loop with intKey 4.
      If CmbVonPro.Items.Count > 0 Then
        Dim intKey As Integer = 0
        Dim intSort As Integer

        ' Index der Combobox Vonprojekt setzen
        If strSortPro = "pronr" Then
          CmbVonProNr.SelectedIndex = 0

          ' Index im Key aufsuchen und in SelectedItem setzen
          intSort = CmbVonProNr.SelectedItem.DataValue
          Do Until CmbVonPro.Items(intKey).DataValue = intSort
            intKey = intKey + 1
          Loop
          CmbVonPro.SelectedItem = CmbVonPro.Items(intKey)
        Else
          CmbVonPro.SelectedIndex = 0

          ' Index im Key aufsuchen und in SelectedItem setzen
          intSort = CmbVonPro.SelectedItem.DataValue
          Do Until CmbVonProNr.Items(intKey).DataValue = intSort
            intKey = intKey + 1
          Loop
          CmbVonProNr.SelectedItem = CmbVonProNr.Items(intKey)
        End If
      End If

    Catch ex As SqlException
      ' Only SqlException is shown to the user. The Finally block closes SqlConnection1 in every
      ' case.
      MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
    Finally
      SqlConnection1.Close()
    End Try
  End Sub
#End Region

#Region "PopulateBisProjekteCode"
  ''' <summary>
  ''' Works like the Von loader but uses SqlDataAdapter2 and DsBisProjekt1, and starts at the last
  ''' row. With 5 projects the leading combo gets index 4, so the default range covers all projects.
  ''' </summary>
  Public Sub PopulateBisProjekteCode()
    Dim sqlQuery As String
    Try
      ' TableAdapter Füllung
      sqlQuery = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
      ' Suchabfrage nur nach der Firmenid
      sqlQuery = sqlQuery + " FirmaId= @FirmaId "

      SqlConnection1.ConnectionString = myConnectionString
      SqlConnection1.Open()

      SqlDataAdapter2.SelectCommand.CommandText = sqlQuery
      SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      SqlDataAdapter2.SelectCommand.ExecuteReader()

      DsBisProjekt1.Clear()
      SqlDataAdapter2.SelectCommand.Connection.Close()
      SqlDataAdapter2.Fill(DsBisProjekt1)
      CmbBisPro.DataSource = DsBisProjekt1
      CmbBisProNr.DataSource = DsBisProjekt1

      If CmbBisPro.Items.Count > 0 Then
        Dim intKey As Integer = 0
        Dim intSort As Integer

        ' Index der Combobox Bisprojekt setzen
        If strSortPro = "pronr" Then
          CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1

          ' Index im Key aufsuchen und in SelectedItem setzen
          intSort = CmbBisProNr.SelectedItem.DataValue
          Do Until CmbBisPro.Items(intKey).DataValue = intSort
            intKey = intKey + 1
          Loop
          CmbBisPro.SelectedItem = CmbBisPro.Items(intKey)
        Else
          CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1

          ' Index im Key aufsuchen und in SelectedItem setzen
          intSort = CmbBisPro.SelectedItem.DataValue
          Do Until CmbBisProNr.Items(intKey).DataValue = intSort
            intKey = intKey + 1
          Loop
          CmbBisProNr.SelectedItem = CmbBisProNr.Items(intKey)
        End If
      End If

    Catch ex As SqlException
      MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
    End Try
  End Sub
#End Region

#Region "PopulateAbteilungen"
  ''' <summary>
  ''' Fills CmbAbteilung with the company's department names, placed behind a blank first entry so
  ''' that no department can be chosen.
  ''' </summary>
  Private Sub PopulateAbteilungen()
    Dim sqlConnect As New SqlConnection
    Dim sqlCommand As New SqlCommand
    Dim sqlReader As SqlDataReader

    ' sqlString is not declared in this method, so this assignment writes the shared variable,
    ' which ProjektGruppenLesen and AdressGruppenLesen also overwrite.
    sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
    sqlConnect.ConnectionString = myConnectionString
    sqlConnect.Open()

    Try
      sqlCommand.Connection = sqlConnect
      sqlCommand.CommandText = sqlString

      sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      sqlReader = sqlCommand.ExecuteReader()

      CmbAbteilung.Items.Clear()
      CmbAbteilung.Items.Add("")
      Do While sqlReader.Read
        ' Rows with a null name are skipped rather than added as empty entries.
        If Not sqlReader.IsDBNull(0) Then CmbAbteilung.Items.Add(sqlReader.GetString(0))
      Loop

      sqlReader.Close()
    Catch ex As DataException
      MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
    Catch ex As SqlException
      MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
    End Try

    sqlCommand.Dispose()
    sqlConnect.Close()
  End Sub
#End Region

#Region "PopulateBanken"
  ''' <summary>
  ''' Fills CmbBanken with one line per bank of the company, placed after a blank entry and before
  ''' the fixed entry "99 Rechnungen ohne EZ".
  ''' </summary>
  Private Sub PopulateBanken()
    Dim sqlString As String
    Dim strBank As String

    Dim sqlConnect As New SqlConnection
    Dim sqlCommand As New SqlCommand
    Dim sqlReader As SqlDataReader

    CmbBanken.Items.Clear()
    CmbBanken.Text = ""

    sqlString = "SELECT BankCode, BankNummer, Bank, BankFlag from dBank where FirmaId = @FirmaId "
    sqlConnect.ConnectionString = myConnectionString

    sqlConnect.Open()

    Try
      sqlCommand.Connection = sqlConnect
      sqlCommand.CommandText = sqlString
      sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      sqlReader = sqlCommand.ExecuteReader()

      CmbBanken.Items.Add("")
      Do While sqlReader.Read
        strBank = ""
        If Not sqlReader.IsDBNull(0) Then
          ' The text is the code, followed by the number and the name, each after two spaces when
          ' present. Code 3, number "12" and name "X" give "3  12  X". Rows without a code are
          ' left out.
          strBank = CStr(sqlReader.GetInt32(0))
          If Not sqlReader.IsDBNull(1) Then strBank = strBank + "  " + sqlReader.GetString(1)
          If Not sqlReader.IsDBNull(2) Then strBank = strBank + "  " + sqlReader.GetString(2)
          CmbBanken.Items.Add(strBank)
        End If
      Loop
      ' Added after the loop, so it is the last item whenever the reader runs through.
      CmbBanken.Items.Add("99 Rechnungen ohne EZ")
      sqlReader.Close()
    Catch ex As DataException
      MsgBox(ex.Message)
    Catch ex As SqlException
      MsgBox(ex.Message)
    End Try

    sqlCommand.Dispose()
    sqlConnect.Close()
  End Sub
#End Region

#Region "PopulateMitarbeiter"
  ''' <summary>
  ''' Fills CmbZust with the company's Kurzzeichen in alphabetical order, behind a blank entry.
  ''' </summary>
  Private Sub PopulateMitarbeiter()
    Dim sqlConnect As New SqlConnection
    Dim sqlCommand As New SqlCommand
    Dim sqlReader As SqlDataReader
    Dim sqlString As String

    sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
    sqlString += " ORDER BY Kurzzeichen"

    sqlConnect.ConnectionString = myConnectionString
    sqlConnect.Open()

    Try
      sqlCommand.Connection = sqlConnect
      sqlCommand.CommandText = sqlString

      sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      sqlReader = sqlCommand.ExecuteReader()

      CmbZust.Items.Clear()
      CmbZust.Items.Add("")
      Do While sqlReader.Read
        CmbZust.Items.Add(sqlReader.GetString(0))
      Loop

      sqlReader.Close()
    Catch ex As SqlException
      MsgBox(ex.Message)
    End Try

    sqlConnect.Close()

    ' Index 0 is the blank entry added before the rows, so no staff member is preselected.
    CmbZust.SelectedIndex = 0
  End Sub
#End Region

#Region "Buttonclick"
  Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
    Close()
  End Sub
#End Region

#Region "BtnProGru_Click"
  ''' <summary>
  ''' Converts the current project group list into the marker string and hands it to
  ''' FrmProjektGruppen. Only on OK is the list rebuilt from the string the dialog returns; on
  ''' cancel the list stays as it was.
  ''' </summary>
  Private Sub BtnProGru_Click(sender As Object, e As EventArgs) Handles BtnProGru.Click
    Cursor.Current = Cursors.AppStarting
    strProGru = ProjektGruppenZuString()

    Dim ProGru As New FrmProjektGruppen
    ProGru.strPProGru = strProGru

    Cursor.Current = Cursors.Default
    If ProGru.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
      strProGru = ProGru.strPProGru

      ProjektGruppenLesen(strProGru)
      LbProjektGruppen.Refresh()
    End If

    ProGru.Dispose()
  End Sub
#End Region

#Region "BtnAdrGru_Click"
  ''' <summary>
  ''' Performs the same round trip for address groups through FrmAdressgruppen, passing
  ''' strPSuchschluessel as empty.
  ''' </summary>
  Private Sub BtnAdrGru_Click(sender As Object, e As EventArgs) Handles BtnAdrGru.Click
    Cursor.Current = Cursors.AppStarting
    strAdrGru = AdressGruppenZuString()

    Dim AdGru As New FrmAdressgruppen
    AdGru.strPAdrgru = strAdrGru
    'Suchschlüssel-Übersichtsform stellt keine Adresssgruppen zur Verfügung
    AdGru.strPSuchschluessel = ""
    Cursor.Current = Cursors.Default
    If AdGru.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
      strAdrGru = AdGru.strPAdrgru

      AdressGruppenLesen(strAdrGru)
      LbAdressgruppen.Refresh()
    End If

    AdGru.Dispose()
  End Sub
#End Region

#Region "ProjektGruppenLesen"
  ''' <summary>
  ''' Turns a marker string into list entries. An empty string is replaced by LeereProjektgruppe(),
  ''' and ProjektGruppenReturn converts the result into the text placed inside the SQL IN clause. If
  ''' that text is empty, the list is cleared without querying.
  ''' </summary>
  Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)

    Dim sqlConnect As New SqlConnection
    Dim sqlCommand As New SqlCommand
    Dim sqlReader As SqlDataReader
    Dim strItem As String
    Dim strProjektGrupp As String = ""

    If strProjektGruppen Is "" Then strProjektGruppen = LeereProjektgruppe()
    If Not strProjektGruppen Is "" Then strProjektGrupp = ProjektGruppenReturn(strProjektGruppen.Trim)

    If strProjektGrupp Is "" Then
      LbProjektGruppen.Items.Clear()
      GoTo ExitPrj
    End If

    sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
    ' The converted codes are inserted into the statement text as they are, while FirmaId stays a
    ' parameter.
    sqlString += "FirmaID = @FirmaId and Code In (" & strProjektGrupp & ") Order By Code"
    sqlConnect.ConnectionString = myConnectionString
    sqlConnect.Open()

    Try
      sqlCommand.Connection = sqlConnect
      sqlCommand.CommandText = sqlString
      sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      sqlReader = sqlCommand.ExecuteReader

      LbProjektGruppen.Items.Clear()
      Do While sqlReader.Read
        strItem = sqlReader.GetString(1)

        ' Each entry is Code, a tab, then Beschreibung. ProjektGruppenZuString reads the first two
        ' characters of this text as a position and the third as the marker.
        strItem &= vbTab
        strItem &= sqlReader.GetString(2)
        LbProjektGruppen.Items.Add(strItem)
      Loop
      sqlReader.Close()
    Catch ex As DataException
      MsgBox(ex.Message)
    Catch ex As SqlException
      MsgBox(ex.Message)
    Finally
      sqlCommand.Dispose()
      sqlConnect.Close()
    End Try
' Reached both by the jump above and after the Try block, so the command and connection are also
' released on the empty-selection path.
ExitPrj:
    sqlCommand.Dispose()
    sqlConnect.Close()
  End Sub
#End Region

#Region "ProjektGruppenZuString"
  ''' <summary>
  ''' Rebuilds the marker string from the list, starting from LeereProjektgruppe(). Each entry
  ''' writes its third character at the position given by its first two. For the entry "05A", a
  ''' 40-character template becomes Left(s, 4) + "A" + Right(s, 35), which is still 40 characters
  ''' long.
  ''' </summary>
  Private Function ProjektGruppenZuString() As String
    Dim strName As String
    Dim strProGru As String
    Dim intIndex As Integer
    Dim intnr As Integer
    Dim strZeichen As String

    strProGru = LeereProjektgruppe()
    intnr = 0
    strZeichen = ""
    For intIndex = 0 To LbProjektGruppen.Items.Count - 1
      ' An empty entry keeps the previous intnr and strZeichen, so it rewrites the same position
      ' again.
      If LbProjektGruppen.Items.Item(intIndex) IsNot "" Then
        intnr = CInt(Strings.Left(CStr(LbProjektGruppen.Items.Item(intIndex)), 2))
        strZeichen = Mid(CStr(LbProjektGruppen.Items.Item(intIndex)), 3, 1)
      End If
      strProGru = Strings.Left(strProGru, intnr - 1) + strZeichen + Strings.Right(strProGru, 40 - intnr)
    Next intIndex

    strName = strProGru

    Return strName
  End Function
#End Region

#Region "AdressGruppenZuString"
  ''' <summary>
  ''' Works like ProjektGruppenZuString but over LbAdressgruppen, with a 60-character template from
  ''' LeereAdressgruppe(). The entry "12B" gives Left(s, 11) + "B" + Right(s, 48).
  ''' </summary>
  Private Function AdressGruppenZuString() As String
    Dim strName As String
    Dim strAdrGru As String
    Dim intIndex As Integer
    Dim intnr As Integer
    Dim strZeichen As String

    strAdrGru = LeereAdressgruppe()

    strZeichen = ""
    For intIndex = 0 To LbAdressgruppen.Items.Count - 1
      If LbAdressgruppen.Items.Item(intIndex) IsNot "" Then
        intnr = CInt(Strings.Left(CStr(LbAdressgruppen.Items.Item(intIndex)), 2))
        strZeichen = Mid(CStr(LbAdressgruppen.Items.Item(intIndex)), 3, 1)
      End If
      strAdrGru = Strings.Left(strAdrGru, intnr - 1) + strZeichen + Strings.Right(strAdrGru, 60 - intnr)
    Next intIndex

    strName = strAdrGru

    Return strName
  End Function
#End Region

#Region "AdressGruppenLesen"
  ''' <summary>
  ''' Address counterpart of ProjektGruppenLesen. It uses LeereAdressgruppe() for an empty input,
  ''' the same ProjektGruppenReturn conversion, and queries mAdressenGruppen.
  ''' </summary>
  Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)

    Dim sqlConnect As New SqlConnection
    Dim sqlCommand As New SqlCommand
    Dim sqlReader As SqlDataReader
    Dim strItem As String
    Dim strAdressGrupp As String = ""

    If strAdressGruppen Is "" Then strAdressGruppen = LeereAdressgruppe()
    If Not strAdressGruppen Is "" Then strAdressGrupp = ProjektGruppenReturn(strAdressGruppen.Trim)

    If strAdressGrupp Is "" Then
      LbAdressgruppen.Items.Clear()
      GoTo ExitAdr
    End If

    sqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
    sqlString += "FirmaID = @FirmaId and Code In (" & strAdressGrupp & ") Order By Code"

    sqlConnect.ConnectionString = myConnectionString
    sqlConnect.Open()

    Try
      sqlCommand.Connection = sqlConnect
      sqlCommand.CommandText = sqlString
      sqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
      sqlReader = sqlCommand.ExecuteReader

      LbAdressgruppen.Items.Clear()
      Do While sqlReader.Read
        strItem = sqlReader.GetString(1)
        strItem += vbTab

        strItem &= sqlReader.GetString(2)

        LbAdressgruppen.Items.Add(strItem)
      Loop

      sqlReader.Close()
    Catch ex As DataException
      MsgBox(ex.Message)
    Finally
      sqlCommand.Dispose()
      sqlConnect.Close()
    End Try
' Also reached by the jump when no address group is selected, so cleanup runs on that path too.
ExitAdr:
    sqlCommand.Dispose()
    sqlConnect.Close()
  End Sub
#End Region

End Class
