' Offers a dialog where the user picks ranges of employees, projects and service codes, a date
' range, a department and a billing state, then queries the matching service entries and hands
' them with header values to a report layout for viewing, printing or export. Load restores the
' last choices from the current user's registry key and fills the combo boxes from the database
' for the company in gFirma; Closing writes the choices back. BtnOK first turns each range into a
' comma list of IDs, then builds one joined query from those lists. The project code and project
' number combos are kept paired through their shared DataValue, and the colour of LblVonProNr
' records which of the two drives the project filter. Leave, key and click handlers keep combo
' texts and the date-picker selection consistent.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports branevo.SIEMI2023.Common

Public Class FrmAusRapLei
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch holder for the SQL text of the Populate methods; each one overwrites it before use,
    ''' so it carries nothing between calls.
    ''' </summary>
    Dim sqlString As String
    ''' <summary>
    ''' TabIndex of the field last left or clicked; the date-picker click handlers compare it with
    ''' their own TabIndex so that only the first click after arriving snaps the selection to a date
    ''' segment.
    ''' </summary>
    Dim intLastField As Integer = 0
    ''' <summary>
    ''' Either "pro" (project filter and highlight on the code) or "pronr" (on the number); restored
    ''' from and saved to the registry, switched by clicking the two project labels, and forced to
    ''' "pro" in Load when project numbers are off.
    ''' </summary>
    Private strSortPro As String
    ''' <summary>
    ''' Held in a field so the viewer outlives BtnOK_Click; each run of BtnOK replaces it with a new
    ''' one.
    ''' </summary>
    Private viewForm As FrmViewControlLL
    ''' <summary>
    ''' Export choice restored from the registry and shown in CmbExport; Closing saves
    ''' CmbExport.Text, not this field.
    ''' </summary>
    Private strExport As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The registry block must run before the Populate calls, because both project Populate methods
    ''' read strSortPro to decide which combo is selected first. When gProjektNrAktiv is off,
    ''' strSortPro is reset to "pro" only after the combos are filled; the number combos are hidden
    ''' in that case.
    ''' </summary>
    Private Sub FrmAusRapLei_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Filled first so gDruckerSIEMI is settled on the stored or the default printer before the
        ' rest of the form is set up.
        PopulateInstalledPrintersCombo()

        ' Both captions name the lead currency, e.g. "Rapport mit EUR" when gLeitWaehrung is
        ' "EUR".
        RbOhneBetr.Text = "Rapport ohne " & gLeitWaehrung
        RbmitBetr.Text = "Rapport mit " & gLeitWaehrung

        ' The period defaults to business-year start through today; stored settings never override
        ' the dates.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

        Dim intL As Integer
        Dim keyInR As RegistryKey
        Dim intS As Short
        Dim intT As Short

        ' Stored settings are read only when FuncRegistry returns True; otherwise control falls
        ' through to the default block after L0.
        If FuncRegistry("CurrentUser", "AuswertungenRapporteLeistungen", "Liste", "SIEMI2023") = True Then
            keyInR = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenRapporteLeistungen", True)
            ' Any read below that raises an error jumps to L0 and thus into the default block,
            ' which overwrites what was already applied, except CbDetailQuer, which the defaults
            ' do not set.
            On Error GoTo L0
            ' The implicit conversions to Integer and Short rely on late binding; Closing writes
            ' these values as integers.
            intL = keyInR.GetValue("Left")
            intT = keyInR.GetValue("Top")
            intS = keyInR.GetValue("Liste")
            ' 1 and 2 are the codes written by Closing; any other value, such as 0 when neither
            ' radio was checked, leaves the designer default.
            Select Case intS
                Case 1
                    RbOhneBetr.Checked = True
                Case 2
                    RbmitBetr.Checked = True
            End Select
            ' Codes 1 to 5 follow the same order as in Closing: all, open, invoiced, tasks,
            ' budget.
            intS = keyInR.GetValue("Leistungen")
            Select Case intS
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
            ' A missing value comes back as Nothing, which does not equal 1, so the box ends up
            ' unchecked.
            If keyInR.GetValue("ohneBarauslagen") = 1 Then
                CbohneBar.Checked = True
            Else
                CbohneBar.Checked = False
            End If
            If keyInR.GetValue("ohneNV") = 1 Then
                CbohneNV.Checked = True
            Else
                CbohneNV.Checked = False
            End If
            intS = keyInR.GetValue("DetailQuer")
            If intS = 1 Then
                CbDetailQuer.Checked = True
            Else
                CbDetailQuer.Checked = False
            End If

            If keyInR.GetValue("MitBemerkungIntern") = 1 Then
                CbMitBemIntern.Checked = True
            Else
                CbMitBemIntern.Checked = False
            End If

            ' The second argument is the fallback for an absent value, so a key without SortPro or
            ' Export still loads with "pro" and an empty export.
            strSortPro = keyInR.GetValue("SortPro", "pro")
            strExport = keyInR.GetValue("Export", "")

            keyInR.Close()
            keyInR = Nothing
            ' Skips the default block after a complete read.
            GoTo L1
L0:
        End If
        ' Reached when no stored settings exist or a read raised an error; the form is then placed
        ' at 0,0.
        intL = 0
        intT = 0
        RbmitBetr.Checked = True
        RbAlle.Checked = True
        CbohneBar.Checked = False
        CbohneNV.Checked = False
        CbMitBemIntern.Checked = False
        strSortPro = "pro"
        strExport = ""
L1:
        ' The extra field, labelled with gRapportZusatz, is offered only when gRapportJahr is
        ' positive; BtnOK adds a Jahr filter whenever TxtRapZusatz holds text.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        ' Rejects a stored position that would put the form off its parent; e.g. a stored Top of
        ' 900 in a parent 700 high exceeds 600 and becomes 0. Me.Parent must be set when Load
        ' runs.
        If intT < 0 Or intT > Me.Parent.Height - 100 Then
            intT = 0
        End If

        If intL < 0 Or intL > Me.Parent.Width - 100 Then
            intL = 0
        End If

        Me.Left = intL
        Me.Top = intT

        ' The first entry is an empty choice, which BtnOK treats as showing the viewer instead of
        ' exporting.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        ' Adds gaExport from index 0 up to one below its upper bound; e.g. with an upper bound of
        ' 4 the elements 0 to 3 are offered.
        For sngSchleife As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(sngSchleife))
        Next sngSchleife
        CmbExport.Text = strExport

        ' The four components are passed in the order Color.FromArgb expects: alpha, red, green,
        ' blue.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateVonProjekteCode()
        PopulateBisProjekteCode()

        PopulateMitarbeiter()
        PopulateLeistungen()
        PopulateAbteilungen()

        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblbPro.Text = "bis " & gProjektBezeichnungEZ

        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."

        ' With project numbers off, the number combos are hidden and the sort falls back to code,
        ' so BtnOK's number-range branch, which also tests gProjektNrAktiv, cannot be taken.
        If gProjektNrAktiv = True Then
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True
        Else
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False
            strSortPro = "pro"
        End If


        ' The highlighted label (colour myArrColorMarkierung3) is the flag BtnOK tests to choose
        ' number or code filtering, so the colour must stay in step with strSortPro; the active
        ' pair also gets tab positions 7 and 8.
        If strSortPro = "pronr" Then
            CmbVonPro.TabIndex = 9
            CmbBisPro.TabIndex = 10
            CmbVonProNr.TabIndex = 7
            CmbBisProNr.TabIndex = 8
            LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonPro.TabIndex = 7
            CmbBisPro.TabIndex = 8
            CmbVonProNr.TabIndex = 9
            CmbBisProNr.TabIndex = 10
        End If


        ' When opened from the services form, both bounds are set to the entry chosen there, so
        ' the report covers that single service; CmbVonLst is not focused yet, so its
        ' SelectionChanged handler copies nothing.
        If gWoher = "FrmLeistungen" Then
            CmbVonLst.Text = gAuswahl
            CmbBisLst.Text = gAuswahl
        End If
        CmbVonLst.Focus()
    End Sub
    ''' <summary>
    ''' Writes the current choices to the key Load reads; the radio groups are stored as the numeric
    ''' codes Load's Select Case statements expect.
    ''' </summary>
    Private Sub FrmAusRapLei_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim intS As Integer
        ' intS stays 0 when neither radio is checked, and Load ignores 0.
        If RbOhneBetr.Checked = True Then
            intS = 1
        ElseIf RbmitBetr.Checked = True Then
            intS = 2
        End If
        Dim intL As Integer

        If RbAlle.Checked = True Then
            intL = 1
        ElseIf RbOffene.Checked = True Then
            intL = 2
        ElseIf RbFakturierte.Checked = True Then
            intL = 3
        ElseIf RbAufgaben.Checked = True Then
            intL = 4
        ElseIf RbBudget.Checked = True Then
            intL = 5
        End If

        Dim keyOutR1 As RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist, so the writes below rely on the
        ' key being present.
        keyOutR1 = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenRapporteLeistungen", True)
        keyOutR1.SetValue("Top", Me.Top)
        keyOutR1.SetValue("Left", Me.Left)
        keyOutR1.SetValue("Liste", intS)
        keyOutR1.SetValue("Leistungen", intL)
        ' Check boxes are saved as 1 or 0 because Load compares the stored value with 1.
        If CbohneBar.Checked = True Then
            keyOutR1.SetValue("ohneBarauslagen", 1)
        Else
            keyOutR1.SetValue("ohneBarauslagen", 0)
        End If
        If CbohneNV.Checked = True Then
            keyOutR1.SetValue("ohneNV", 1)
        Else
            keyOutR1.SetValue("ohneNV", 0)
        End If
        If CbDetailQuer.Checked = True Then
            keyOutR1.SetValue("DetailQuer", 1)
        Else
            keyOutR1.SetValue("DetailQuer", 0)
        End If

        If CbMitBemIntern.Checked = True Then
            keyOutR1.SetValue("MitBemerkungIntern", 1)
        Else
            keyOutR1.SetValue("MitBemerkungIntern", 0)
        End If

        ' strSortPro holds the last label click, so the highlighted project field is restored next
        ' time.
        keyOutR1.SetValue("SortPro", strSortPro)
        keyOutR1.SetValue("Export", CmbExport.Text)
        keyOutR1.Close()

    End Sub


    ''' <summary>
    ''' Fills the lower-bound project pair. CmbVonPro and CmbVonProNr are bound to one DataSet, so
    ''' every row appears in both lists and can be matched by DataValue.
    ''' </summary>
    Sub PopulateVonProjekteCode()
        Try
            Dim strSQL As String
            ' Loads every project of the current company; with no ORDER BY, list order is left to
            ' the database and the controls.
            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = strSQL
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            ' Clearing before Fill keeps new rows from being appended to earlier ones.
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            ' Fill opens and closes the connection on its own when it finds it closed.
            SqlDataAdapter1.Fill(DsVonProjekt1)
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1
            ' The combo that leads by strSortPro starts on its first entry, and the other is moved
            ' to the item with the same DataValue. The search loop has no upper bound and relies
            ' on that match existing, which holds because both lists come from one DataSet.
            If CmbVonPro.Items.Count > 0 Then
                Dim ZweitInt As Integer

                Dim IntCount As Integer = 0

                ' Example: with "pronr" the first project number is chosen, say with DataValue 17;
                ' the loop walks CmbVonPro until it reaches DataValue 17 and selects that item.
                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0
                    ZweitInt = CmbVonProNr.SelectedItem.DataValue
                    Do While CmbVonPro.Items.Item(IntCount).DataValue <> ZweitInt
                        IntCount = IntCount + 1
                    Loop
                    CmbVonPro.SelectedItem = CmbVonPro.Items.Item(IntCount)

                Else
                    CmbVonPro.SelectedIndex = 0
                    ZweitInt = CmbVonPro.SelectedItem.DataValue
                    Do While CmbVonProNr.Items.Item(IntCount).DataValue <> ZweitInt
                        IntCount = IntCount + 1
                    Loop
                    CmbVonProNr.SelectedItem = CmbVonProNr.Items.Item(IntCount)

                End If

            End If
        Catch ex As SqlException
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Same as PopulateVonProjekteCode for the upper bound, but starts on the last entry, so the
    ''' default range from first to last covers every project.
    ''' </summary>
    Sub PopulateBisProjekteCode()

        Try
            Dim strSQL As String
            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter2.SelectCommand.CommandText = strSQL
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()

            ' Cleared before Fill for the same reason as in the lower-bound method.
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)

            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1

            If CmbBisPro.Items.Count > 0 Then
                Dim ZweitInt As Integer
                Dim IntCount As Integer = 0

                If strSortPro = "pronr" Then
                    ' Count - 1 is the last entry; with three projects it is index 2.
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    ZweitInt = CmbBisProNr.SelectedItem.DataValue
                    Do While CmbBisPro.Items.Item(IntCount).DataValue <> ZweitInt
                        IntCount = IntCount + 1
                    Loop
                    CmbBisPro.SelectedItem = CmbBisPro.Items.Item(IntCount)
                Else
                    CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
                    ZweitInt = CmbBisPro.SelectedItem.DataValue
                    Do While CmbBisProNr.Items.Item(IntCount).DataValue <> ZweitInt
                        IntCount = IntCount + 1
                    Loop
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items.Item(IntCount)

                End If

            End If
        Catch ex As SqlException
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills both service combos with identical "code - name" texts, which BtnOK later splits at "
    ''' - " to get the code back.
    ''' </summary>
    Private Sub PopulateLeistungen()


        Dim strTmp As String
        Dim strLeistungCode As Integer
        Dim drA As SqlDataReader
        Dim intAnzahl As Integer = 0

        ' Uses its own connection and command, separate from the designer adapters that load the
        ' projects.
        Dim Cnnlei As New SqlConnection
        Dim Cmdlei As New SqlCommand
        Cnnlei.ConnectionString = myConnectionString
        Cnnlei.Open()
        ' Sorted ascending by code, so list position follows code order and a range picked from
        ' the list runs from lower to higher code.
        sqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId ORDER BY LeistungenCode asc"
        Try
            Cmdlei.Connection = Cnnlei
            Cmdlei.CommandText = sqlString
            Cmdlei.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drA = Cmdlei.ExecuteReader

            Me.CmbVonLst.Items.Clear()
            Me.CmbBisLst.Items.Clear()

            While drA.Read
                'Changes 19.1.12
                If Not drA.IsDBNull(0) Then
                    ' A NULL code is shown as "0000", which BtnOK's integer conversion turns into
                    ' 0.
                    strLeistungCode = drA.GetInt32(0)
                    strTmp = strLeistungCode & " - "
                Else
                    strTmp = "0000" & " - "
                End If

                ' A NULL name leaves a text such as "42 - ", which BtnOK still reads as code 42.
                If Not drA.IsDBNull(1) Then
                    strTmp = strTmp & drA.GetString(1)
                End If
                'Changes 19.1.12
                If strTmp.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strTmp)
                    CmbBisLst.Items.Add(strTmp)
                    intAnzahl = intAnzahl + 1
                End If
            End While
            drA.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message)
        End Try

        ' Closed outside the Try so it also runs after an SQL error has been reported.
        Cnnlei.Close()
        ' Both bounds start on the first code, so by default the report covers one service until
        ' the user widens the range.
        If CmbVonLst.Items.Count > 0 Then
            CmbVonLst.SelectedIndex = 0
            CmbBisLst.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills the department filter. The leading empty item stands for no department filter, since
    ''' BtnOK filters only when the text is non-empty.
    ''' </summary>
    Private Sub PopulateAbteilungen()

        Dim drA As SqlDataReader
        Dim Cnnab As New SqlConnection
        Dim Cmdab As New SqlCommand


        sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "

        Cnnab.ConnectionString = myConnectionString
        Cnnab.Open()

        Try

            Cmdab.Connection = Cnnab
            Cmdab.CommandText = sqlString
            Cmdab.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drA = Cmdab.ExecuteReader

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")

            ' NULL names are skipped, so the blank first item stays the only empty entry.
            Do While drA.Read
                If Not drA.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(drA.GetString(0))
                End If
            Loop
            drA.Close()

        Catch ex As SqlException

            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)

        End Try

        Cnnab.Close()

    End Sub
    ''' <summary>
    ''' Fills both employee combos with the short codes (Kurzzeichen) in sorted order.
    ''' </summary>
    Private Sub PopulateMitarbeiter()

        Dim drAm As SqlDataReader
        Dim Cnnam As New SqlConnection
        Dim Cmdam As New SqlCommand
        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"

        Cnnam.ConnectionString = myConnectionString
        Cnnam.Open()

        Try
            Cmdam.Connection = Cnnam
            Cmdam.CommandText = sqlString
            Cmdam.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            drAm = Cmdam.ExecuteReader

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            Do While drAm.Read
                ' With gEigeneDaten set, only the entry whose trimmed code equals gKurzz is added,
                ' so both bounds can cover only that user; the untrimmed value is what the list
                ' holds. Example: gKurzz "AB" matches a stored "AB  ".
                If gEigeneDaten = True Then
                    If drAm.GetString(0).Trim() = gKurzz Then
                        CmbVonMit.Items.Add(drAm.GetString(0))
                        CmbBisMit.Items.Add(drAm.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(drAm.GetString(0))
                    CmbBisMit.Items.Add(drAm.GetString(0))
                End If
            Loop
            drAm.Close()

        Catch ex As SqlException

            MsgBox(ex.Message)

        End Try

        Cnnam.Close()
        ' First to last spans every listed employee, which BtnOK treats as an unrestricted choice.
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
        End If
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1

    End Sub
    ''' <summary>
    ''' Close raises the Closing handler, which saves the current settings.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Close()
    End Sub
    ''' <summary>
    ''' Turns the chosen ranges into three ID lists (employees, projects, services), builds one
    ''' joined query from them, and hands the rows plus twelve named header values to the report
    ''' layout. Holding Ctrl while clicking opens the layout designer instead of the viewer.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim blnDesign As Boolean
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Beispiel AG")
            blnDesign = True
        Else
            blnDesign = False
        End If

        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim SdaA As New SqlDataAdapter
        Dim DataSet As New DataSet
        Dim strReportName As String
        Dim Cnn As New SqlConnection
        Dim Cmd As SqlCommand
        ' One connection serves the three lookups and the main query; every error path closes it
        ' before leaving.
        Cnn.ConnectionString = myConnectionString
        Cnn.Open()
        ' Collects a readable summary of active filters for the report header: the first entry
        ' gets the prefix "Auswahl: ", later ones ", ". Example: restricted employees plus
        ' department "Bau" give "Auswahl: Mitarbeiterauswahl eingeschränkt, Abteilung = Bau".
        Dim strString As String = ""
        Dim saArt() As String
        Dim saDef() As String

        Dim CmdM As New SqlCommand
        Dim Drm As SqlDataReader
        Dim strFeldM As String
        strSQL = "SELECT MitarbeiterId FROM mMitarbeiter "
        ' The bounds are ordered by string comparison, so a reversed choice still works: From "MU"
        ' and To "AB" gives Kurzzeichen >= 'AB' AND <= 'MU'.
        If CmbVonMit.Text.Trim < CmbBisMit.Text.Trim Then
            strSQL = strSQL & " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            strSQL = strSQL & " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "

        End If
        strSQL = strSQL & " AND FirmaId = @FirmaId "
        Try
            CmdM.CommandText = strSQL
            CmdM.Connection = Cnn
            CmdM.CommandType = CommandType.Text
            CmdM.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
            CmdM.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
            CmdM.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' Builds a comma list of IDs; e.g. rows 12, 15 and 40 give "12,15,40" once the
            ' trailing comma is cut. An empty result leaves "", which the check before the main
            ' query catches.
            Drm = CmdM.ExecuteReader
            strFeldM = ""
            Do While Drm.Read
                If Not Drm.IsDBNull(0) Then
                    strFeldM = strFeldM & CStr(Drm.GetValue(0)) & ","
                End If
            Loop
            If strFeldM.Length > 0 Then
                strFeldM = Microsoft.VisualBasic.Left(strFeldM, strFeldM.Length - 1)
            End If
            CmdM.Dispose()
            Drm.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Cnn.Close()
            Exit Sub
        End Try
        ' The range counts as restricted when either bound is moved off the first or last entry;
        ' this only changes the header text, not the query.
        If CmbVonMit.SelectedIndex <> 0 Or CmbBisMit.SelectedIndex <> CmbBisMit.Items.Count - 1 Then
            If strString.Length > 0 Then
                strString = strString & ", Mitarbeiterauswahl eingeschränkt"
            Else
                strString = strString & "Auswahl: Mitarbeiterauswahl eingeschränkt"
            End If

        End If

        Dim CmdP As New SqlCommand
        Dim DrP As SqlDataReader
        Dim strFeldP As String
        strSQL = "SELECT ProjekteId FROM mProjekte "
        ' The number range applies only when numbers are active, the number label carries the
        ' highlight colour set by the label clicks, and both number texts are filled; otherwise
        ' the code range applies. The same test is repeated below so the parameters match the
        ' chosen WHERE text.
        If gProjektNrAktiv = True And LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim().Length > 0 And CmbBisProNr.Text.Trim().Length > 0 Then
            strSQL = strSQL & " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
        Else
            strSQL = strSQL & " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
        End If
        strSQL = strSQL & " AND FirmaId = @FirmaId "

        Try
            CmdP.CommandText = strSQL
            CmdP.Connection = Cnn
            CmdP.CommandType = CommandType.Text
            If gProjektNrAktiv = True And LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim().Length > 0 And CmbBisProNr.Text.Trim().Length > 0 Then
                CmdP.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                CmdP.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
            Else
                CmdP.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                CmdP.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
            End If

            CmdP.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' Collected into a comma list the same way as the employee IDs.
            DrP = CmdP.ExecuteReader
            strFeldP = ""
            Do While DrP.Read
                If Not DrP.IsDBNull(0) Then
                    strFeldP = strFeldP & CStr(DrP.GetInt32(0)) & ","
                End If
            Loop
            If strFeldP.Length > 0 Then
                strFeldP = Microsoft.VisualBasic.Left(strFeldP, strFeldP.Length - 1)
            End If
            CmdP.Dispose()
            DrP.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Cnn.Close()
            Exit Sub
        End Try

        ' Judged from the code combos' indexes, whichever pair drove the filter.
        If CmbVonPro.SelectedIndex <> 0 Or CmbBisPro.SelectedIndex <> CmbBisPro.Items.Count - 1 Then
            If strString.Length > 0 Then
                strString = strString & ", Projektauswahl eingeschränkt"
            Else
                strString = strString & "Auswahl: Projektauswahl eingeschränkt"
            End If

        End If

        Dim intVon As Integer
        Dim intBis As Integer
        Dim DrL As SqlDataReader
        Dim strFeldL As String
        Dim intAKZ As Integer

        ' The code is taken from the part before " - " in the item text "code - Bezeichnung"
        ' built in PopulateLeistungen. For example, "100200 - Beratung" gives 100200. Any change
        ' to that item format must keep the code in front.
        intVon = Microsoft.VisualBasic.Split(CmbVonLst.Text, " - ")(0).Trim()
        ' The Split result is converted to Integer implicitly. The bounds are used as given, so a
        ' From code above the To code matches no rows and ends at the "Keine Daten" check.
        intBis = Microsoft.VisualBasic.Split(CmbBisLst.Text, " - ")(0).Trim()

        strSQL = "SELECT LeistungenId FROM mLeistungen "
        ' CmdM still carries @FirmaId from the employee lookup.
        strSQL = strSQL & " WHERE LeistungenCode >= @vonLst AND LeistungenCode <= @bisLst AND FirmaId = @FirmaId "

        Try
            CmdM.CommandText = strSQL
            CmdM.Connection = Cnn
            CmdM.CommandType = CommandType.Text
            CmdM.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = intVon
            CmdM.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = intBis
            DrL = CmdM.ExecuteReader
            strFeldL = ""
            Do While DrL.Read
                If Not DrL.IsDBNull(0) Then
                    strFeldL = strFeldL & CStr(DrL.GetInt32(0)) & ","
                End If
            Loop
            If strFeldL.Length > 0 Then
                strFeldL = Microsoft.VisualBasic.Left(strFeldL, strFeldL.Length - 1)
            End If
            CmdM.Dispose()
            DrL.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Cnn.Close()
            Exit Sub
        End Try

        ' AbteilungIdLesen turns the name into its ID; intAKZ 0 means no department filter, and
        ' the query adds one only when it is positive.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            intAKZ = AbteilungIdLesen(CmbAbteilung.Text.Trim)

            If strString.Length > 0 Then
                strString = strString & ", Abteilung = " & CmbAbteilung.Text.Trim
            Else
                strString = strString & "Auswahl: Abteilung = " & CmbAbteilung.Text.Trim
            End If
        Else
            intAKZ = 0
        End If

        ' An empty list means no row can match; stopping here also keeps an empty IN () out of the
        ' query, which SQL Server rejects.
        If strFeldM.Length = 0 Or strFeldP.Length = 0 Or strFeldL.Length = 0 Then
            MsgBox("Keine Daten zu diesen Kriterien vorhanden!", vbExclamation, "SIEMI")
            Cnn.Close()
            Exit Sub
        End If

        ' Columns returned in the "Auswertung" table handed to the report layout.
        strSQL = "SELECT mLeistungen.Bezeichnung, mLeistungen.LeistungenCode, mLeistungen.Einheit, " & _
                 "mRapporte.RapporteNummer, mRapporte.RapporteDatum, mRapporte.AnsatzNummer, " & _
                 "mRapporte.AnsatzBetrag, mRapporte.Jahr, mRapporte.Anzahl, mRapporte.Kommentar, " & _
                 "mRapporte.FixSpesen, mRapporte.FakturenArt, mRapporte.WaehrungFaktor, " & _
                 "mRapporte.LeistungenFaktor, mRapporte.ZeitIn, mRapporte.ZeitOut, mProjekte.ProjekteCode, " & _
                 "mProjekte.ProjekteNummer, mProjekte.Limite, mProjekte.LimiteStd, mAdressen.Name, mAdressen.VorName, mMitarbeiter.Kurzzeichen, " & _
                 "mRapporte.RapporteId, mRapporte.MitarbeiterId, "
        strSQL = strSQL & _
                 " mRapporte.ProAnzahl, mRapporte.Rabatt, mRapporte.Bemerkung "
        ' No WHERE follows the joins: the filters below start with AND and attach to the last ON
        ' clause, which for inner joins restricts the rows just as WHERE would.
        strSQL = strSQL & _
                 "FROM  (((mRapporte INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) " & _
                 "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) " & _
                 "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) " & _
                 "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

        ' The ID lists are placed into the text rather than passed as parameters; they are built
        ' from the ID values read just above.
        strSQL = strSQL & "AND mRapporte.MitarbeiterId in (" & strFeldM & ") "
        strSQL = strSQL & "AND mProjekte.ProjekteId in (" & strFeldP & ") "
        strSQL = strSQL & "AND mLeistungen.LeistungenID in (" & strFeldL & ") "
        If intAKZ > 0 Then
            strSQL = strSQL & "AND mProjekte.AbteilungId in (" & intAKZ & ") "
        End If

        ' TxtRapZusatz is visible only when gRapportJahr is positive, but the filter depends only
        ' on its text; the value is passed as a string parameter.
        If TxtRapZusatz.Text.Length > 0 Then
            strSQL = strSQL & " and mRapporte.Jahr = @Jahr"
            If strString.Length > 0 Then
                strString = strString & ", " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            Else
                strString = strString & "Auswahl: " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            End If
        End If

        ' Both ends of the date range are inclusive.
        strSQL = strSQL & " and (mRapporte.RapporteDatum >= @vonDat and mRapporte.RapporteDatum <= @bisDat) "

        ' Billing state maps to FakturenArt: all = '0' or '1', open = '0', invoiced = '1', tasks =
        ' '8', budget = '9'; when no radio is checked the all case applies. strReportName is
        ' appended to the company name in the first header line.
        If RbAlle.Checked Then
            strSQL = strSQL & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strReportName = " (Rapporte)"
        ElseIf RbOffene.Checked Then
            strSQL = strSQL & " and mRapporte.FakturenArt = '0'"
            strReportName = " (offene Leistungen Rapporte)"
        ElseIf RbFakturierte.Checked Then
            strSQL = strSQL & " and mRapporte.FakturenArt = '1'"
            strReportName = " (fakturierte Leistungen Rapporte)"
        ElseIf RbAufgaben.Checked Then
            strSQL = strSQL & " and mRapporte.FakturenArt = '8'"
            strReportName = " (Aufgaben)"
        ElseIf RbBudget.Checked Then
            strSQL = strSQL & " and mRapporte.FakturenArt = '9'"
            strReportName = " (Budget)"
        Else
            strSQL = strSQL & " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
            strReportName = " (Rapporte)"
        End If

        ' Keeps only service codes below 900000; e.g. 899999 stays and 900000 is dropped.
        If CbohneNV.Checked = True Then
            strSQL = strSQL & "AND mLeistungen.LeistungenCode < 900000 "

            If strString.Length > 0 Then
                strString = strString & ", nur verr. Leistungen"
            Else
                strString = strString & "Auswahl: Nur verr. Leistungen"
            End If
        End If
        ' Drops the codes from 400000 to 599999 inclusive; e.g. 450000 is removed, while 399999
        ' and 600000 remain.
        If CbohneBar.Checked = True Then
            strSQL = strSQL & "AND (mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode > 599999)"

            If strString.Length > 0 Then
                strString = strString & ", ohne Barauslagen"
            Else
                strString = strString & "Auswahl: Ohne Barauslagen"
            End If
        End If

        ' Rows come sorted by date, then employee code, then service code.
        strSQL = strSQL & " Order By mRapporte.RapporteDatum, mMitarbeiter.Kurzzeichen, mLeistungen.LeistungenCode"
        Cmd = New SqlCommand
        Cmd.CommandText = strSQL
        Cmd.Connection = Cnn
        Cmd.CommandType = CommandType.Text
        ' Each parameter is added under the same condition that put its name into the text, so
        ' every placeholder has a value.
        If TxtRapZusatz.Text.Length > 0 Then
            Cmd.Parameters.AddWithValue("@Jahr", TxtRapZusatz.Text.Trim)
        End If
        Cmd.Parameters.AddWithValue("@vonDat", DtpVonDat.Value)
        Cmd.Parameters.AddWithValue("@bisDat", DtpBisDat.Value)
        Try
            SdaA.SelectCommand = Cmd
            ' Fill creates the table "Auswertung", which is Tables(0) in the check below.
            SdaA.Fill(DataSet, "Auswertung")

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
            Cnn.Close()
            Exit Sub

        End Try
        SdaA.Dispose()
        Cmd.Dispose()
        Cnn.Close()

        ' The connection is already closed here, so this early exit leaves nothing open.
        If DataSet.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        ' saArt holds twelve names and saDef the matching values at the same index; both arrays go
        ' together to the layout call.
        ReDim saArt(11)
        ReDim saDef(11)

        saArt(0) = "strZeile1"
        saDef(0) = gFirmaName & strReportName

        saArt(1) = "strZeile2"
        Dim strReport As String = ""
        ' Layout choice: without amounts RapLst_ohneWae.lst; with amounts RapLst_mitWaeQ.lst when
        ' CbDetailQuer is checked, otherwise RapLst_mitWae.lst. If neither radio is checked,
        ' strReport stays empty.
        If RbOhneBetr.Checked Then
            strReport = GetAuswertung("RapLst_ohneWae.lst", False)
            saDef(1) = "Rapporte - Leistungen - " & RbOhneBetr.Text
        ElseIf RbmitBetr.Checked Then
            If CbDetailQuer.Checked = True Then
                strReport = GetAuswertung("RapLst_mitWaeQ.lst", False)
            Else
                strReport = GetAuswertung("RapLst_mitWae.lst", False)
            End If
            saDef(1) = "Rapporte - Leistungen - " & RbmitBetr.Text
        End If

        saArt(2) = "strZeile3"
        saDef(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value

        saArt(3) = "Kriterien"
        saDef(3) = strString

        saArt(4) = "Zusatz"
        ' Short header label for the extra field: two known names map to fixed abbreviations, any
        ' other is padded and cut to five characters, e.g. "Bau" gives "Bau  " and "Auftrag" gives
        ' "Auftr".
        If gRapportZusatz = "Kostenstelle" Then
            saDef(4) = "KST"
        ElseIf gRapportZusatz = "Rapportjahr" Then
            saDef(4) = "Jahr"
        Else
            saDef(4) = Microsoft.VisualBasic.Mid(gRapportZusatz & "     ", 1, 5)
        End If
        saArt(5) = "ZusatzEin"
        ' Stored as the string "0" or "1" because saDef is a String array.
        If gRapportJahr = 0 Then
            saDef(5) = 0
        Else
            saDef(5) = 1
        End If

        saArt(6) = "Waehrung"
        saDef(6) = gLeitWaehrung

        saArt(7) = "Projekt"
        saDef(7) = gProjektBezeichnungEZ

        saArt(8) = "ProjektNummer"
        saDef(8) = gProjektBezeichnungEW & "-Nr."
        saArt(9) = "mitProjektNummer"
        ' A Boolean assigned to a String element becomes "True" or "False".
        saDef(9) = gProjektNrAktiv
        saArt(10) = "SortProjekte"
        ' Tells the layout which project field is highlighted, decided by gProjektNrAktiv and the
        ' number label's colour.
        If gProjektNrAktiv = True And LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) Then
            saDef(10) = "ProjektNummer"
        Else
            saDef(10) = "Projekt"
        End If

        saArt(11) = "mitBemerkungIntern"
        If CbMitBemIntern.Checked = True Then
            saDef(11) = 1
        Else
            saDef(11) = 0
        End If

        ' Design mode calls AuswertungLLGo directly and opens no viewer form.
        If blnDesign Then
            'setDataSource method passes the dataset to Liste
            AuswertungLLGo(strReport, DataSet, saArt, saDef, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")

        Else

            ' The window state of this form is stored in a global before the viewer is created.
            gWindowsStateParent = WindowState
            viewForm = New FrmViewControlLL(strReport, DataSet, saArt, saDef, blnDesign, _
                                CbDirekt.Checked, Text, "List", CmbExport.Text, "")

            viewForm.MdiParent = MdiParent

            ' With direct printing or an export chosen, the viewer is created and closed again
            ' without being shown; otherwise it is shown as an MDI child and the parent is told
            ' the report name.
            If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strReport)
                Catch ex As System.AccessViolationException
                    MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
                End Try
            End If

        End If

    End Sub

    Private Sub CmbVonLst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CmbBisLst.SelectedIndex = CmbVonLst.SelectedIndex
    End Sub

    ''' <summary>
    ''' Fills the printer list and selects gDruckerSIEMI; if that name is not installed, falls back
    ''' to the default printer of a fresh PrintDocument, and finally to the first entry.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        Dim sSysPrinter As String
        Dim dummyPrintDoc As New PrintDocument

        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = dummyPrintDoc.PrinterSettings.PrinterName
        End If

        Dim i As Integer
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            sSysPrinter = PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(sSysPrinter)
            If sSysPrinter = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next i

        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = dummyPrintDoc.PrinterSettings.PrinterName
            ' Cleared first because the first pass already added every printer; refilling without
            ' it would list each one twice.
            ComboInstalledPrinters.Items.Clear()
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                sSysPrinter = PrinterSettings.InstalledPrinters.Item(i)
                ComboInstalledPrinters.Items.Add(sSysPrinter)
                If sSysPrinter = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next i

            ' With no printers installed the list stays empty and nothing is selected.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If

        End If

    End Sub
    ''' <summary>
    ''' Every selection change updates the global gDruckerSIEMI, so the choice made here is seen by
    ''' the rest of the program.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = Me.ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' The Focused guard lets only user changes sync the partner combo; the change
    ''' SetVonProjekteNummerItem makes raises SelectionChanged on CmbVonProNr, which is not focused
    ''' and so does not call back.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If Me.CmbVonPro.Focused = True Then
            SetVonProjekteNummerItem()

        End If
    End Sub
    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If Me.CmbVonProNr.Focused = True Then
            SetVonProjekteCodeItem()
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If Me.CmbBisPro.Focused = True Then

            SetBisProjekteNummerItem()

        End If
    End Sub
    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If Me.CmbBisProNr.Focused = True Then
            SetbisProjekteCodeItem()
        End If

    End Sub

    ''' <summary>
    ''' Records the TabIndex of the date or text field just left, in the same field the combo Leave
    ''' handlers update.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave, DtpBisDat.Leave, TxtRapZusatz.Leave
        intLastField = sender.TabIndex
    End Sub
    ''' <summary>
    ''' Makes project code the active sort: its label gets the highlight, the number label returns
    ''' to ControlText, and the number combos move far back in tab order (107, 108). Nothing changes
    ''' when the label is already highlighted.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonPro.Click

        If Me.LblVonPro.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            Me.LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            Me.LblVonProNr.ForeColor = System.Drawing.SystemColors.ControlText
            CmbVonProNr.TabIndex = 107
            CmbBisProNr.TabIndex = 108
            strSortPro = "pro"
        End If
    End Sub
    ''' <summary>
    ''' The counterpart of LblVonPro_Click: highlights the number label, puts the number combos at
    ''' tab 7 and 8, and sets "pronr", which BtnOK reads through the label colour to use the number
    ''' range.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click

        If Me.LblVonProNr.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            Me.LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            Me.LblVonPro.ForeColor = System.Drawing.SystemColors.ControlText

            CmbVonProNr.TabIndex = 7
            CmbBisProNr.TabIndex = 8
            strSortPro = "pronr"
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text on entering edit mode so typing replaces it; the late-bound sender
    ''' must offer SelectionStart, SelectionLength and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, CmbAbteilung.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbBisLst.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode, TxtRapZusatz.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    ''' <summary>
    ''' Empty text with items present gives a message and a reset to the first entry; text matching
    ''' no item (SelectedIndex &lt; 0) gives a message only; a match has its text normalized to the
    ''' item's DisplayText.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave

        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' For the upper bound, an empty or unknown entry falls back to the lower bound's index; e.g.
    ''' an unknown To project with From at index 3 leaves a one-project range at index 3.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave

        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' An empty number field counts as an error only when nothing is selected, and is then reset to
    ''' the first entry; typed text that matches no item gives a message.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave

        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub


    ''' <summary>
    ''' An unknown To number falls back to the From number's index; an empty field with no selection
    ''' goes to the last entry.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave


        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex

            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If

        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same rules as CmbVonPro_Leave, applied to the From employee.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave

        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty To employee falls back to the From employee's index, giving a single-employee
    ''' range.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave

        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same rules as CmbVonPro_Leave, applied to the From service code.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave

        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Unlike the employee and project upper bounds, an empty To service resets to the last code
    ''' rather than to the From index.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave

        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text is accepted as no department; an unknown name gives a message and a beep and puts
    ''' focus back on the combo.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave


        If Me.CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count < 0 Then
                Else
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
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
    ''' Empty text reloads the list, which reselects the stored or default printer.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        ' sender wäre hier auch möglich. Ich übergebe aber aus Sicherheitsgründen das Element.
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count < 0 Then
                Else
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ' Normalizing the text to the item keeps it equal to an installed printer name.
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText

            End If
        End If

        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Entering the picker selects the day segment, positions 0 and 1.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid From date is reset to the business-year start and focus stays on the picker.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection among the day (start 0, length 2), month (start 3, length 2) and year
    ''' (start 6, length 4) segments, with separators at positions 2 and 5. Left on the day wraps to
    ''' the year; Right at position 10 wraps to the day.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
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
            ' After typing, a caret at 2 or 5 means a segment was filled, so the next one is
            ' selected; e.g. typing "1" and "5" leaves the caret at 2 and, with a digit in the
            ' first position, selects the month.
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

    Private Sub DtpVonDat_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        ' Snaps only on the first click after arriving from another field; intLastField is then
        ' set so later clicks place the caret freely.
        If Not intLastField = DtpVonDat.TabIndex Then
            ' Set focus to the first clicked section.
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or _
            DtpVonDat.SelectionStart = 4 Then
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
    ''' Entering the To picker selects its day segment, as for the From picker.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2

    End Sub

    ''' <summary>
    ''' An invalid To date is reset to today and focus stays on the picker.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()

        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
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
    ''' Same first-click snapping as DtpVonDat_MouseClick.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick


        If Not intLastField = DtpBisDat.TabIndex Then
            ' Set focus to the first clicked section.
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or _
                            DtpBisDat.SelectionStart = 4 Then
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
    ''' Only user changes copy the From index to the To combo, so picking a From service narrows the
    ''' range to that one entry; programmatic changes, as in Load, are not copied.
    ''' </summary>
    Private Sub CmbVonLst_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.SelectionChanged
        If CmbVonLst.Focused = True Then
            CmbBisLst.SelectedIndex = CmbVonLst.SelectedIndex
        End If
    End Sub
    Private Sub RbOhneBetr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbOhneBetr.CheckedChanged
        'siehe Sub AnzeigeAnpassen()
        'http://www.eggheadcafe.com/forumarchives/vbprogrammingmsnetke/Feb2004/post24532122.asp
        AnzeigeAnpassen()
    End Sub
    ''' <summary>
    ''' The detail check box only affects the layout choice with amounts, so it is shown only while
    ''' that option is checked; Load's radio settings also trigger this through the CheckedChanged
    ''' handler.
    ''' </summary>
    Private Sub AnzeigeAnpassen()
        If RbmitBetr.Checked = True Then
            CbDetailQuer.Visible = True
        Else
            CbDetailQuer.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Selects in CmbVonPro the item whose DataValue equals that of the chosen number item; without
    ''' a selection focus returns to the number combo. The search relies on a match existing, as
    ''' both combos share one DataSet.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        ' entspr. gewähltem Namen wird VonPro. eingestellt
        If Not IsNothing(CmbVonProNr.SelectedItem) Then
            Dim IntZweit As Integer = CmbVonProNr.SelectedItem.DataValue
            Dim intCount As Integer = 0
            Do While CmbVonPro.Items.Item(intCount).DataValue <> IntZweit
                intCount = intCount + 1
            Loop
            CmbVonPro.SelectedItem = CmbVonPro.Items.Item(intCount)
        Else
            CmbVonProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selects in CmbVonProNr the item whose DataValue equals that of the chosen code item; without
    ''' a selection focus returns to the code combo.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        ' entspr. gewähltem Namen wird VonPronr. eingestellt
        If Not IsNothing(CmbVonPro.SelectedItem) Then
            Dim IntZweit As Integer = CmbVonPro.SelectedItem.DataValue
            Dim intCount As Integer = 0
            Do While CmbVonProNr.Items.Item(intCount).DataValue <> IntZweit
                intCount = intCount + 1
            Loop
            CmbVonProNr.SelectedItem = CmbVonProNr.Items.Item(intCount)
        Else
            CmbVonPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of SetVonProjekteCodeItem for the upper bound.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        ' entspr. gewähltem Namen wird BisPro. eingestellt
        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            Dim IntZweit As Integer = CmbBisProNr.SelectedItem.DataValue
            Dim intCount As Integer = 0
            Do While CmbBisPro.Items.Item(intCount).DataValue <> IntZweit
                intCount = intCount + 1
            Loop
            CmbBisPro.SelectedItem = CmbBisPro.Items.Item(intCount)
        Else
            CmbBisProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of SetVonProjekteNummerItem for the upper bound.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        ' entspr. gewähltem Namen wird BisPronr. eingestellt
        If Not IsNothing(CmbBisPro.SelectedItem) Then
            Dim IntZweit As Integer = CmbBisPro.SelectedItem.DataValue
            Dim intCount As Integer = 0
            Do While CmbBisProNr.Items.Item(intCount).DataValue <> IntZweit
                intCount = intCount + 1
            Loop
            CmbBisProNr.SelectedItem = CmbBisProNr.Items.Item(intCount)

        Else
            CmbBisPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' On close, the MDI parent is called with this form's caption.
    ''' </summary>
    Private Sub FrmAusRapLei_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Follows Parent links up to the control that has no parent and returns it when it implements
    ''' IFormAction, otherwise Nothing; a match on an intermediate control is replaced by the deeper
    ''' call's result. Example: form, then MdiClient, then main window returns the main window if it
    ''' implements the interface.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim mid As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            mid = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then
            mid = GetMIDParent(ctrl.Parent)
        End If
        Return mid
    End Function

End Class
