Imports System.Data.SqlClient
Imports Microsoft.Win32

Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load restores the last saved settings from the current user's registry, or defaults, before
    ''' it fills any list. The project combos read strSortPro while they fill, so the registry block
    ''' must run first. After that come positioning, the lookup lists, the labels built from the
    ''' project terms, and preselection of a project passed in from FrmProjekte.
    ''' </summary>
    Private Sub FrmAusUms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Short
        Dim shtTop As Short
        Dim shtLeft As Short
        Dim shtLeistungen As Short
        Dim strSoftware As String
        Dim strPfadReg As String

        PopulateInstalledPrintersCombo()

        ' The default range runs from the start of the business year to today.
        DtpVonDat.Value = ModuleVariablen.gBeginnGeschaeftsJahr
        DtpBisDat.Value = DateTime.Today
        ' The global product name and registry path are copied here because the block below may
        ' switch them to the VV values. They are put back at EndRegLesen, so the rest of the
        ' program never sees the switch.
        strSoftware = ModuleVariablen.gSoftware
        strPfadReg = ModuleVariablen.gPfadReg

        ' Any runtime error while reading jumps to ErrorHandler, so the form opens with defaults.
        ' Examples are a missing key, where OpenSubKey returns Nothing and GetValue then fails, or
        ' a stored value that CShort cannot convert.
        On Error GoTo ErrorHandler
        If Not ModuleTools.FuncRegistry("CurrentUser", "AuswertungenUmsatzliste", "Leistungen", "SIEMI2023") Then
            ' Ein eventuell evtl. in dieser Auswertung gespeicherte Konfiguration
            ' vom SIEMI2023 VV hole ich mir, wenn es kein SIEMI2023 gibt.
            ModuleVariablen.gSoftware = ModuleVariablen.gSoftwareVV
            ModuleVariablen.gPfadReg = ModuleVariablen.gPfadRegVV
        End If

        ' The check is repeated with whatever gSoftware now holds. If it fails, execution falls
        ' through into ErrorHandler below, so the defaults apply in that case too.
        If ModuleTools.FuncRegistry("CurrentUser", "AuswertungenUmsatzliste", "Leistungen", ModuleVariablen.gSoftware) Then
            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(ModuleVariablen.gPfadReg & "AuswertungenUmsatzliste", True)
            On Error GoTo ErrorHandler

            ' A missing value makes GetValue return Nothing, and CShort(Nothing) is 0, so a
            ' missing Left or Top places the form at 0.
            shtLeft = CShort(regkey.GetValue("Left"))
            shtTop = CShort(regkey.GetValue("Top"))

            shtLeistungen = CShort(regkey.GetValue("Leistungen"))
            ' The codes 1 to 5 match the ones FrmAusUms_Closing writes. Any other value, including
            ' 0 from a missing entry, leaves the radios as they were designed.
            Select Case shtLeistungen
                Case 1 : RbAlle.Checked = True
                Case 2 : RbOffene.Checked = True
                Case 3 : RbFakturierte.Checked = True
                Case 4 : RbAufgaben.Checked = True
                Case 5 : RbBudget.Checked = True
            End Select

            shtLeistungen = CShort(regkey.GetValue("Sortierung"))
            Select Case shtLeistungen
                Case 1 : RbSortPro.Checked = True
                Case 2 : RbSortHon.Checked = True
                Case 3 : RbSortSaldo.Checked = True
            End Select

            shtLeistungen = CShort(regkey.GetValue("Richtung"))
            Select Case shtLeistungen
                Case 1 : RbAuf.Checked = True
                Case 2 : RbAb.Checked = True
            End Select

            ' The stored Object is compared late-bound with 1. A missing value counts as Nothing,
            ' which is 0, so the box ends up unchecked.
            If regkey.GetValue("NachFakturaDatum") = 1 Then
                CbFakDat.Checked = True
            Else
                CbFakDat.Checked = False
            End If

            ' The name is read as mitBudget and written as MitBudget. Registry value names are not
            ' case-sensitive, so both refer to the same entry.
            If regkey.GetValue("mitBudget") = 1 Then
                CbmitBudget.Checked = True
            Else
                CbmitBudget.Checked = False
            End If

            If regkey.GetValue("mitAkonto") = 1 Then
                CbAkonto.Checked = True
            Else
                CbAkonto.Checked = False
            End If

            ' Setting Checked raises CheckedChanged when the state changes. The handler then
            ' overwrites CbmitBudget and TxtProBudget, so CbmitBudget, which was set above, can
            ' end up different from its stored value.
            If regkey.GetValue("UmsatzProMitarbeiter") = 1 Then
                CbProMit.Checked = True
            Else
                CbProMit.Checked = False
            End If

            If regkey.GetValue("UmsatzProAdresse") = 1 Then
                CbProAdr.Checked = True
            Else
                CbProAdr.Checked = False
            End If

            If regkey.GetValue("AlleProjekte") = 1 Then
                CbAllePro.Checked = True
            Else
                CbAllePro.Checked = False
            End If
            If regkey.GetValue("mitnvStd") = 1 Then
                Cbnverr.Checked = True
            Else
                Cbnverr.Checked = False
            End If
            ' The second argument of GetValue is returned when the value is missing. So the sort
            ' falls back to "pro", the project code, and the export to an empty string.
            strSortPro = regkey.GetValue("SortPro", "pro")

            ' This runs after CbProMit, so a stored percentage replaces the 0 that the CbProMit
            ' handler may just have written.
            TxtProBudget.Value = regkey.GetValue("ProzentBudget", 0)
            strExport = regkey.GetValue("Export", "")

            ' The jump skips the defaults block. Without it the values just read would be
            ' overwritten.
            regkey = Nothing
            GoTo EndRegLesen
        End If

' This block is reached either through an error above or by falling through when the registry
' check fails. It resets every saved option to its default.
ErrorHandler:
        shtLeft = 0 : shtTop = 0
        RbAlle.Checked = True
        RbSortPro.Checked = True
        RbAuf.Checked = True
        CbFakDat.Checked = False
        CbmitBudget.Checked = False
        CbAkonto.Checked = False
        CbProMit.Checked = False
        CbProAdr.Checked = False
        CbAllePro.Checked = False
        Cbnverr.Checked = False
        strSortPro = "pro"
        strExport = ""
        TxtProBudget.Value = 0

EndRegLesen:
        ' Error trapping is switched off here, so any error in the remaining setup is raised
        ' normally instead of resetting the options.
        On Error GoTo 0
        ModuleVariablen.gSoftware = strSoftware
        ModuleVariablen.gPfadReg = strPfadReg

        ' A saved position is discarded when it lies outside the parent's area minus 100 pixels.
        ' For example, with a parent height of 800, a saved Top of 750 exceeds 700 and becomes 0.
        If shtTop < 0 Or shtTop > (Me.Parent.Height - 100) Then shtTop = 0
        If shtLeft < 0 Or shtLeft > (Me.Parent.Width - 100) Then shtLeft = 0

        Me.Left = shtLeft
        Me.Top = shtTop

        ' The extra report field and its label appear only when gRapportJahr is above 0. The label
        ' text comes from gRapportZusatz.
        If ModuleVariablen.gRapportJahr > 0 Then
            LblRapZusatz.Text = ModuleVariablen.gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        ' The list starts with a blank entry, followed by gaExport from index 0 up to UBound - 1.
        ' With a UBound of 3, the entries at indexes 0, 1 and 2 are added.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For i = 0 To UBound(ModuleVariablen.gaExport) - 1
            CmbExport.Items.Add(ModuleVariablen.gaExport(i))
        Next
        ' This selects the saved export, or the blank entry when the defaults were applied.
        CmbExport.Text = strExport

        Me.BackColor = Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Each project pair is bound and synchronised inside its own routine. The From pair starts
        ' on the first item and the To pair on the last, so the default range covers every
        ' project.
        PopulateVonProjekteCode()

        PopulateBisProjekteCode()

        PopulateMitarbeiter()

        PopulateLeistungen()

        PopulateAbteilungen()

        PopulateStdAnsaetze()

        ' The labels are built from the configured project terms gProjektBezeichnungEZ,
        ' gProjektBezeichnungMZ and gProjektBezeichnungEW. A change to those globals changes the
        ' captions.
        RbSortPro.Text = ModuleVariablen.gProjektBezeichnungEZ & " bzw. -Nr."
        CbAllePro.Text = "alle " & ModuleVariablen.gProjektBezeichnungMZ
        LblVonPro.Text = "von " & ModuleVariablen.gProjektBezeichnungEZ
        LblbPro.Text = "bis " & ModuleVariablen.gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & ModuleVariablen.gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & ModuleVariablen.gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = ModuleVariablen.gProjektBezeichnungEW & "gruppen"
        LblAbteilung.Text = "Abteilung " & ModuleVariablen.gProjektBezeichnungMZ
        ToolTip1.SetToolTip(BtnProGru, ModuleVariablen.gProjektBezeichnungEW & "gruppe hinzufügen")

        ' The loop walks CmbVonPro by index until its text equals gUeProjekt, then selects the
        ' same index i in CmbBisPro, so the range covers exactly that project. If nothing matches,
        ' CmbVonPro is left on its last item and CmbBisPro keeps its earlier selection.
        If ModuleVariablen.gWoher = "FrmProjekte" And ModuleVariablen.gUeProjekt IsNot Nothing Then

            For i = 0 To CmbVonPro.Items.Count - 1
                'für die DropDown-List die Selektion einrichten
                CmbVonPro.SelectedIndex = i

                If CmbVonPro.Text = ModuleVariablen.gUeProjekt Then
                    CmbVonPro.Text = CmbVonPro.Items.Item(CmbVonPro.SelectedIndex).DisplayText

                    CmbBisPro.SelectedIndex = i
                    CmbBisPro.Text = CmbBisPro.Items.Item(CmbBisPro.SelectedIndex).DisplayText
                    Exit For
                End If
            Next
        End If
        ' When project numbers are inactive, the number combos are hidden and moved to tab
        ' positions 102 and 103, out of the normal tab order. Sorting is also forced back to
        ' "pro", and FrmAusUms_Closing then saves that value.
        If ModuleVariablen.gProjektNrAktiv Then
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
        ' The label of the leading field is colored from myArrColorMarkierung3, and focus goes to
        ' that field's combo.
        If strSortPro = "pronr" Then
            LblVonProNr.ForeColor = Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonProNr.Focus()
        Else
            LblVonPro.ForeColor = Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonPro.Focus()
        End If

        ' This guards against a stored budget percentage that is not numeric.
        If Not IsNumeric(TxtProBudget.Value) Then
            TxtProBudget.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Closing writes the same values that Load reads, under the same names. If no radio in a group
    ''' is checked, its code stays 0, and Load ignores that value.
    ''' </summary>
    Private Sub FrmAusUms_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim intWert As Integer
        If RbAlle.Checked Then
            intWert = 1
        ElseIf RbOffene.Checked Then
            intWert = 2
        ElseIf RbFakturierte.Checked Then
            intWert = 3
        ElseIf RbAufgaben.Checked Then
            intWert = 4
        ElseIf RbBudget.Checked Then
            intWert = 5
        End If

        Dim intSortPro As Integer
        If RbSortPro.Checked Then
            intSortPro = 1
        ElseIf RbSortHon.Checked Then
            intSortPro = 2
        ElseIf RbSortSaldo.Checked Then
            intSortPro = 3
        End If

        ' Any state other than RbAuf checked is saved as 2, descending.
        Dim intRichtung As Integer
        If RbAuf.Checked Then
            intRichtung = 1
        Else
            intRichtung = 2
        End If

        Dim regkey As Microsoft.Win32.RegistryKey

        ' gPfadReg has already been restored in Load at this point. So settings that came from the
        ' VV path are saved under the current product's path, where the next Load finds them.
        regkey = Registry.CurrentUser.OpenSubKey(ModuleVariablen.gPfadReg & "AuswertungenUmsatzliste", True)
        regkey.SetValue("Top", Me.Top)
        regkey.SetValue("Left", Me.Left)

        regkey.SetValue("Leistungen", intWert)
        regkey.SetValue("Sortierung", intSortPro)
        regkey.SetValue("Richtung", intRichtung)
        If CbFakDat.Checked Then
            regkey.SetValue("NachFakturaDatum", 1)
        Else
            regkey.SetValue("NachFakturaDatum", 0)
        End If

        If CbmitBudget.Checked Then
            regkey.SetValue("MitBudget", 1)
        Else
            regkey.SetValue("MitBudget", 0)
        End If

        If CbAkonto.Checked Then
            regkey.SetValue("mitAkonto", 1)
        Else
            regkey.SetValue("mitAkonto", 0)
        End If

        If CbProMit.Checked Then
            regkey.SetValue("UmsatzProMitarbeiter", 1)
        Else
            regkey.SetValue("UmsatzProMitarbeiter", 0)
        End If

        If CbProAdr.Checked Then
            regkey.SetValue("UmsatzProAdresse", 1)
        Else
            regkey.SetValue("UmsatzProAdresse", 0)
        End If

        If CbAllePro.Checked Then
            regkey.SetValue("AlleProjekte", 1)
        Else
            regkey.SetValue("AlleProjekte", 0)
        End If
        If Cbnverr.Checked Then
            regkey.SetValue("mitnvStd", 1)
        Else
            regkey.SetValue("mitnvStd", 0)
        End If

        regkey.SetValue("SortPro", strSortPro)

        ' A non-numeric percentage is not written, so the previously saved value stays in place.
        If IsNumeric(TxtProBudget.Value) Then
            regkey.SetValue("ProzentBudget", TxtProBudget.Value)
        End If
        regkey.SetValue("Export", CmbExport.Text)
        regkey.Close()
    End Sub

    ''' <summary>
    ''' This loads the company's projects into DsVonProjekt1 and binds both the code combo and the
    ''' number combo to that dataset. It then selects the first item in whichever combo strSortPro
    ''' makes the leading one, and moves the other combo to the item with the same DataValue.
    ''' </summary>
    Sub PopulateVonProjekteCode()

        Try
            Dim strStd_1 As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId " &
                                     "FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = strStd_1

            ' The company filter is passed as an Int parameter taken from gFirma.
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            DsVonProjekt1.Clear()

            SqlDataAdapter1.SelectCommand.Connection.Close()
            ' Fill opens the connection itself when it is closed and closes it again afterwards.
            ' DsVonProjekt1 is cleared first, so each call replaces the rows.
            SqlDataAdapter1.Fill(DsVonProjekt1)

            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1

            If CmbVonPro.Items.Count > 0 Then
                Dim z As Integer
                Dim shtP As Integer = 0

                ' With "pronr", the number combo leads. For example, its first item's DataValue z
                ' is looked for in CmbVonPro from index 0 upwards until the values are equal, and
                ' that item is selected. The loop relies on z being present in the other combo.
                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0
                    z = CmbVonProNr.SelectedItem.DataValue
                    While CmbVonPro.Items(shtP).DataValue <> z
                        shtP += 1
                    End While
                    CmbVonPro.SelectedItem = CmbVonPro.Items(shtP)
                Else
                    CmbVonPro.SelectedIndex = 0
                    z = CmbVonPro.SelectedItem.DataValue
                    While CmbVonProNr.Items(shtP).DataValue <> z
                        shtP += 1
                    End While
                    CmbVonProNr.SelectedItem = CmbVonProNr.Items(shtP)
                End If
            End If

        Catch SqlEx As SqlException
            ' Only SqlException is caught and shown. The Finally block closes the connection in
            ' every case.
            MsgBox("Fehler beim Einlesen der Projekte: " & SqlEx.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")

        Finally
            SqlConnection1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' This mirrors PopulateVonProjekteCode with DsBisProjekt1, but selects the last item so the
    ''' range ends at the final project. With 120 items, the leading combo gets index 119.
    ''' </summary>
    Sub PopulateBisProjekteCode()

        Try
            Dim strStd_1 As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId " &
                                     "FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = ModuleVariablen.myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = strStd_1

            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()

            DsBisProjekt1.Clear()

            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)

            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1

            If CmbBisPro.Items.Count > 0 Then
                Dim shtP As Integer = 0
                Dim intW As Integer

                If strSortPro = "pronr" Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                    intW = CmbBisProNr.SelectedItem.DataValue
                    While CmbBisPro.Items(shtP).DataValue <> intW
                        shtP += 1
                    End While
                    CmbBisPro.SelectedItem = CmbBisPro.Items(shtP)
                Else
                    CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
                    intW = CmbBisPro.SelectedItem.DataValue
                    While CmbBisProNr.Items(shtP).DataValue <> intW
                        shtP += 1
                    End While
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(shtP)
                End If

            End If

        Catch SqlEx As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & SqlEx.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' This fills the From and To employee combos and the responsible combo from the same sorted
    ''' Kurzzeichen query. CmbZust gets a blank first entry. The final selections are the blank
    ''' entry, the first abbreviation and the last abbreviation, so the default range spans all
    ''' employees.
    ''' </summary>
    Private Sub PopulateMitarbeiter()

        Dim MyConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim mySqlDataReader As SqlDataReader
        Dim strStd_1 As String

        strStd_1 = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId " &
                   "ORDER BY Kurzzeichen"

        MyConnection = New SqlConnection
        myCommand = New SqlCommand

        MyConnection.ConnectionString = ModuleVariablen.myConnectionString
        MyConnection.Open()

        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = strStd_1

            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

            mySqlDataReader = myCommand.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            CmbZust.Items.Clear()
            CmbZust.Items.Add("")
            While mySqlDataReader.Read()
                CmbVonMit.Items.Add(mySqlDataReader.GetString(0))
                CmbBisMit.Items.Add(mySqlDataReader.GetString(0))
                CmbZust.Items.Add(mySqlDataReader.GetString(0))
            End While

            mySqlDataReader.Close()

        Catch SqlEx As SqlException
            MsgBox(SqlEx.Message)
        End Try

        myCommand.Dispose()
        MyConnection.Close()
        CmbZust.SelectedIndex = 0
        CmbVonMit.SelectedIndex = 0
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1

    End Sub

    ''' <summary>
    ''' This fills both service combos with entries of the form "code - Bezeichnung", in ascending
    ''' code order. shtP counts the added entries, so CmbBisLst ends on the last one. With 40 rows,
    ''' shtP is 40 and the index set is 39.
    ''' </summary>
    Private Sub PopulateLeistungen()

        Dim shtP As Integer = 0
        Dim strText1 As String
        Dim MyConnection As SqlConnection
        Dim myCommand As SqlCommand

        Dim strStd_1 As String


        MyConnection = New SqlConnection
        myCommand = New SqlCommand

        MyConnection.ConnectionString = ModuleVariablen.myConnectionString
        MyConnection.Open()

        strStd_1 = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        strStd_1 = strStd_1 & " order by LeistungenCode ASC "

        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = strStd_1

            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

            Dim mySqlDataReader As SqlDataReader = myCommand.ExecuteReader()

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            While mySqlDataReader.Read()
                ' A null code is shown as "000000 - ". A non-null code is read with GetInt32 and
                ' is not padded, so code 12 becomes "12 - " followed by the description.
                If mySqlDataReader.IsDBNull(0) Then
                    strText1 = "000000" & " - "
                Else
                    strText1 = CStr(mySqlDataReader.GetInt32(0)) & " - "
                End If
                If Not mySqlDataReader.IsDBNull(1) Then
                    strText1 &= mySqlDataReader.GetString(1)
                End If
                If strText1.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strText1)
                    CmbBisLst.Items.Add(strText1)
                    shtP += 1
                End If
            End While
            mySqlDataReader.Close()
        Catch SqlEx As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & SqlEx.Message)
        End Try

        myCommand.Dispose()
        MyConnection.Close()
        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        CmbBisLst.SelectedIndex = shtP - 1

    End Sub

    ''' <summary>
    ''' This fills CmbAbteilung with a blank first entry followed by every non-null department name
    ''' of the company. No selection is set here.
    ''' </summary>
    Private Sub PopulateAbteilungen()

        Dim MyConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim mySqlDataReader As SqlDataReader
        Dim strStd_1 As String

        strStd_1 = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "

        MyConnection = New SqlConnection
        myCommand = New SqlCommand

        MyConnection.ConnectionString = ModuleVariablen.myConnectionString
        MyConnection.Open()

        Try
            myCommand.Connection = MyConnection
            myCommand.CommandText = strStd_1
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

            mySqlDataReader = myCommand.ExecuteReader()

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")
            While mySqlDataReader.Read()
                If Not mySqlDataReader.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(mySqlDataReader.GetString(0))
                End If
            End While

        Catch SqlEx As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & SqlEx.Message)

        End Try

        myCommand.Dispose()
        MyConnection.Close()

    End Sub

    ''' <summary>
    ''' The rate combo offers a blank entry and the numbers 1 to 8 as text.
    ''' </summary>
    Private Sub PopulateStdAnsaetze()

        CmbAnsatzNr.Items.Clear()
        CmbAnsatzNr.Items.Add("")
        CmbAnsatzNr.Items.Add("1")
        CmbAnsatzNr.Items.Add("2")
        CmbAnsatzNr.Items.Add("3")
        CmbAnsatzNr.Items.Add("4")
        CmbAnsatzNr.Items.Add("5")
        CmbAnsatzNr.Items.Add("6")
        CmbAnsatzNr.Items.Add("7")
        CmbAnsatzNr.Items.Add("8")

    End Sub

    ''' <summary>
    ''' The current project groups are turned into a string and handed to the shared
    ''' FrmProjektGruppen dialog. Only on OK is the returned string loaded back into
    ''' LbProjektGruppen. The AppStarting cursor covers the time it takes to build the dialog.
    ''' </summary>
    Private Sub BtnProGru_Click(sender As Object, e As System.EventArgs) Handles BtnProGru.Click

        Dim strProGru As String

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.AppStarting

        strProGru = ProjektGruppenZuString()
        Dim frmProGru As New Common.FrmProjektGruppen
        frmProGru.strPProGru = strProGru

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        If frmProGru.ShowDialog(Me) = DialogResult.OK Then
            strProGru = frmProGru.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If

        frmProGru.Dispose()

    End Sub

    ''' <summary>
    ''' This works the same way as BtnProGru_Click, for address groups. The search key is passed
    ''' empty and the result is loaded into LbAdressgruppen.
    ''' </summary>
    Private Sub BtnAdrGru_Click(sender As Object, e As System.EventArgs) Handles BtnAdrGru.Click

        Dim strAdrGru As String

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.AppStarting

        strAdrGru = AdressGruppenZuString()
        Dim frmAdrGru As New Common.FrmAdressgruppen
        frmAdrGru.strPAdrgru = strAdrGru
        frmAdrGru.strPSuchschluessel = ""

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        If frmAdrGru.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru = frmAdrGru.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If
        frmAdrGru.Dispose()

    End Sub

    ''' <summary>
    ''' This shows the given project groups as "Code&lt;Tab&gt;Beschreibung" lines in
    ''' LbProjektGruppen, ordered by code. An empty input is first replaced by LeereProjektgruppe(),
    ''' and the result is then converted by ProjektGruppenReturn.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim objConn As New SqlClient.SqlConnection
        Dim objComm As New SqlClient.SqlCommand
        Dim objReader As SqlClient.SqlDataReader
        Dim strStd_1 As String
        Dim strCont As String
        Dim strProjektGruppenListe As String

        strProjektGruppenListe = ""
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If strProjektGruppen IsNot "" Then
            strProjektGruppenListe = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        ' The converted list is placed as text inside the IN clause, so it must already be a valid
        ' SQL value list. Only FirmaId is passed as a parameter. An empty list simply clears the
        ' list box.
        If strProjektGruppenListe IsNot "" Then
            strStd_1 = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            strStd_1 = strStd_1 & "FirmaID = @FirmaId"
            strStd_1 = strStd_1 & " and Code In (" & strProjektGruppenListe & ") Order By Code"

            objConn.ConnectionString = ModuleVariablen.myConnectionString
            objConn.Open()

            Try
                objComm.Connection = objConn
                objComm.CommandText = strStd_1
                objComm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

                objReader = objComm.ExecuteReader()
                LbProjektGruppen.Items.Clear()
                While objReader.Read()
                    ' GetString on columns 1 and 2 requires that Code and Beschreibung are not
                    ' null in the matching rows.
                    strCont = objReader.GetString(1)
                    strCont &= vbTab
                    strCont &= objReader.GetString(2)
                    LbProjektGruppen.Items.Add(strCont)
                End While
                objReader.Close()

            Catch SqlEx As SqlException
                MsgBox(SqlEx.Message)
            Finally
                objComm.Dispose()
                objConn.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()
        End If
        objComm.Dispose()
        objConn.Close()

    End Sub

End Class
