' Remembers and restores the settings of a project work-statistics selection form and fills its
' range combos from the database. On load, the saved settings are read from the current user's
' registry key: position, which radio option is checked, the check boxes, the sort mode and the
' export choice. If that read fails, defaults are used. The project, employee, service and
' department lists are then filled from tables filtered by the current firm. On closing, the same
' values are written back. The sort mode in strSortPro decides which project combo leads when the
' paired code and number combos are synchronised, so it must be set before the populate methods
' run.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form


    Private Sub FrmAusArbPro1_Load(
                                    ByVal sender As Object,
                                    ByVal e As System.EventArgs) _
                                        Handles MyBase.Load

        Call PopulateInstalledPrintersCombo()

        Dim iTop As Short
        Dim iLeft As Integer
        Dim iLeistungen As Short
        Dim gSoftwarex As String = gSoftware
        Dim gPfadRegx As String = gPfadReg
        Dim exportstring As String
        'Holen der Werte aus der LetzteWerte
        On Error GoTo Modulfehler
        ' First checks for the settings under the product name "SIEMI2023". If FuncRegistry
        ' reports False, the alternate gSoftwareVV / gPfadRegVV pair is used, so settings stored
        ' under that path can still be read.
        If FuncRegistry("CurrentUser",
                        "AuswertungenArbeitsstatistikProjekte",
                        "Leistungen",
                        "SIEMI2023") = False Then
            gSoftwarex = gSoftwareVV
            gPfadRegx = gPfadRegVV
        End If


        If FuncRegistry("CurrentUser",
                        "AuswertungenArbeitsstatistikProjekte",
                        "Leistungen",
                        gSoftwarex) Then
            Dim RegKey As RegistryKey = _
                Registry.CurrentUser.OpenSubKey(gPfadRegx & "AuswertungenArbeitsstatistikProjekte", True)

            ' From here on, any runtime error while reading values jumps to Modulfehler. That
            ' label sits in the Else branch, so a failed read ends with the same defaults as a
            ' missing key.
            On Error GoTo Modulfehler
            iLeft = CInt(RegKey.GetValue("Left"))
            iTop = RegKey.GetValue("Top")
            iLeistungen = RegKey.GetValue("Leistungen")
            ' Codes 1 to 5 map to the five radio buttons, in the same order the Closing handler
            ' writes them. Any other stored value, such as 0, leaves every option unchecked.
            Select Case iLeistungen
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

            If RegKey.GetValue("NachFakturaDatum") = 1 Then
                CbFakDat.Checked = True
            Else
                CbFakDat.Checked = False
            End If
            If RegKey.GetValue("MitGruppen") = 1 Then
                CbmitGruppen.Checked = True
            Else
                CbmitGruppen.Checked = False
            End If
            ' The second argument is the fallback, so a key without SortPro gives "pro", which
            ' sorts by project code. "pronr" selects sorting by project number.
            strSortPro = RegKey.GetValue("SortPro", "pro")
            If RegKey.GetValue("komprimiert") = 1 Then
                Cbkomprimiert.Checked = True
            Else
                Cbkomprimiert.Checked = False
            End If
            exportstring = RegKey.GetValue("Export", "")

            RegKey.Close()
            RegKey = Nothing

        Else
' These defaults apply both when no settings key exists and when reading one raises an error.
Modulfehler:
            iLeft = 0
            iTop = 0
            RbAlle.Checked = True
            CbFakDat.Checked = False
            CbmitGruppen.Checked = False
            strSortPro = "pro"
            Cbkomprimiert.Checked = False
            exportstring = ""
        End If
        'Ende Holen der Werte

        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        ' Keeps the form at least 100 pixels inside its parent. For example, a saved Top of 750
        ' with a parent height of 800 is above 700, so it resets to 0.
        If iTop < 0 Or iTop > Parent.Height - 100 Then iTop = 0
        If iLeft < 0 Or iLeft > Parent.Width - 100 Then iLeft = 0
        Left = iLeft
        Top = iTop

        ' A blank first entry allows "no export". Elements 0 to UBound(gaExport) - 1 are added, so
        ' with an upper bound of 3 the entries at 0, 1 and 2 appear. The saved text is then
        ' reapplied.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next i
        CmbExport.Text = exportstring

        ' Anzeige initialisieren 
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        DtpVonDat.Value = gBeginnGeschaeftsJahr

        ' These run after strSortPro has been restored, because both project populate methods read
        ' it to decide which combo of each pair gets the first selection.
        Call PopulateVonProjekteCode()
        Call PopulateBisProjekteCode()
        Call PopulateMitarbeiter()
        Call PopulateLeistungen()
        Call PopulateAbteilungen()

        ' Captions are built from the configurable project terms, so labels follow whatever
        ' singular and plural wording the global variables hold.
        Me.Text = "Auswertungen - Arbeitsstatistik - " & gProjektBezeichnungMZ
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblbPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")
        LblAbteilung.Text = "Abteilung " & gProjektBezeichnungMZ

        ' When project numbers are inactive, the number combos are hidden and moved to tab indices
        ' 102 and 103. strSortPro is forced to "pro", which affects the highlight and focus below
        ' and the value saved on closing. The populate calls above have already used the restored
        ' value.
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

        ' The label of the leading sort field is coloured with the marker colour, and its combo
        ' gets the focus.
        If strSortPro = "pronr" Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonProNr.Focus()
        Else
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonPro.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Persists the form state to gPfadReg, even when the values were loaded from the alternate
    ''' path. The key is opened writable, so it must already exist under the current user hive.
    ''' </summary>
    Private Sub FrmAusArbPro1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Register schreiben 
        Dim Leistungen As Integer
        ' Encodes the checked option with the codes the Load handler decodes. If no option is
        ' checked, 0 is saved.
        If RbAlle.Checked = True Then
            Leistungen = 1
        ElseIf RbOffene.Checked = True Then
            Leistungen = 2
        ElseIf RbFakturierte.Checked = True Then
            Leistungen = 3
        ElseIf RbAufgaben.Checked = True Then
            Leistungen = 4
        ElseIf RbBudget.Checked = True Then
            Leistungen = 5
        End If


        Dim key As RegistryKey
        key = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenArbeitsstatistikProjekte", True)

        key.SetValue("Top", Me.Top)
        key.SetValue("Left", Me.Left)
        key.SetValue("Leistungen", Leistungen)
        ' Check boxes are stored as 1 or 0, matching the "= 1" tests on load.
        If CbFakDat.Checked = True Then
            key.SetValue("NachFakturaDatum", 1)
        Else
            key.SetValue("NachFakturaDatum", 0)
        End If
        If CbmitGruppen.Checked = True Then
            key.SetValue("MitGruppen", 1)
        Else
            key.SetValue("MitGruppen", 0)
        End If
        key.SetValue("SortPro", strSortPro)
        If Cbkomprimiert.Checked = True Then
            key.SetValue("komprimiert", 1)
        Else
            key.SetValue("komprimiert", 0)
        End If
        key.SetValue("Export", CmbExport.Text)
        key.Close()

    End Sub
    ''' <summary>
    ''' Loads the firm's projects into one data set that backs both the "from" code combo and the
    ''' "from" number combo. It then selects the first row of the leading combo and finds the same
    ''' project in the other combo.
    ''' </summary>
    Private Sub PopulateVonProjekteCode()



        Try

            Dim sqlQuery As String = _
                "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            sqlQuery += " FirmaId= @FirmaId "

            ' Shares SqlConnection1 with PopulateBisProjekteCode, so the connection string is
            ' reassigned on every call.
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            With SqlDataAdapter1.SelectCommand
                .CommandText = sqlQuery
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                .ExecuteReader()
            End With

            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()

            ' Fill fetches the rows that become the data source of both combos, so both see the
            ' same set of projects, possibly in different display order.
            SqlDataAdapter1.Fill(DsVonProjekt1)
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1

            ' Synchronisation happens only when rows exist. The leading combo, chosen by
            ' strSortPro, takes index 0. The other combo is scanned until an item's DataValue
            ' equals that value. For example, if the first number entry has DataValue 17 and that
            ' value is fifth in the code combo, iCount stops at 4.
            If CmbVonPro.Items.Count > 0 Then
                Dim iCount As Integer
                Dim iCurrent As Integer
                iCount = 0
                If strSortPro = "pronr" Then
                    CmbVonProNr.SelectedIndex = 0
                    iCurrent = CmbVonProNr.SelectedItem.DataValue
                    Do Until CmbVonPro.Items(iCount).DataValue = iCurrent
                        iCount = iCount + 1
                    Loop
                    CmbVonPro.SelectedItem = CmbVonPro.Items(iCount)
                Else
                    CmbVonPro.SelectedIndex = 0
                    iCurrent = CmbVonPro.SelectedItem.DataValue
                    Do Until CmbVonProNr.Items(iCount).DataValue = iCurrent
                        iCount = iCount + 1
                    Loop
                    CmbVonProNr.SelectedItem = CmbVonProNr.Items(iCount)
                End If
            End If
        Catch Ex As SqlException
            ' Closes the shared connection before showing the error, so a later populate call can
            ' open it again.
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & Ex.Message,
                MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors PopulateVonProjekteCode for the "to" combos. It uses SqlDataAdapter2 and
    ''' DsBisProjekt1 with the same firm filter and the same first-entry synchronisation.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()

        Try
            Dim sqlQuery As String = _
               "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            sqlQuery += " FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            With SqlDataAdapter2.SelectCommand
                .CommandText = sqlQuery
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                .ExecuteReader()
            End With


            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()

            SqlDataAdapter2.Fill(DsBisProjekt1)
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1
            ' As with the "from" pair, the leading combo gets index 0 and the partner is searched
            ' by matching DataValue.
            If CmbBisPro.Items.Count > 0 Then
                Dim iCount As Integer
                Dim iCurrent As Integer
                iCount = 0
                If strSortPro = "pronr" Then
                    CmbBisProNr.SelectedIndex = 0
                    iCurrent = CmbBisProNr.SelectedItem.DataValue
                    Do Until CmbBisPro.Items(iCount).DataValue = iCurrent
                        iCount = iCount + 1
                    Loop
                    CmbBisPro.SelectedItem = CmbBisPro.Items(iCount)
                Else
                    CmbBisPro.SelectedIndex = 0
                    iCurrent = CmbBisPro.SelectedItem.DataValue
                    Do Until CmbBisProNr.Items(iCount).DataValue = iCurrent
                        iCount = iCount + 1
                    Loop
                    CmbBisProNr.SelectedItem = CmbBisProNr.Items(iCount)
                End If

            End If
        Catch Ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & Ex.Message,
                MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")

        End Try

    End Sub
    ''' <summary>
    ''' Fills both service combos with "code - description" text for the current firm, ordered by
    ''' code. The "from" combo selects the first entry and the "to" combo the last, so the range
    ''' covers every service.
    ''' </summary>
    Private Sub PopulateLeistungen()

        Dim iCount As Integer
        Dim strCombo As String
        Dim mySqlCon As New SqlConnection
        Dim mySqlCmd As New SqlCommand
        Dim myReader As SqlDataReader

        iCount = 0
        mySqlCon.ConnectionString = myConnectionString
        mySqlCon.Open()

        sqlString = "SELECT LeistungenCode, Bezeichnung " & _
                      "from mLeistungen where FirmaId = @FirmaId "

        sqlString += " order by LeistungenCode ASC "
        Try

            mySqlCmd.Connection = mySqlCon
            mySqlCmd.CommandText = sqlString
            mySqlCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = mySqlCmd.ExecuteReader()

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            Do While myReader.Read()
                ' A null code is shown as "0000 - ". A null description leaves just the code
                ' prefix.
                If myReader.IsDBNull(0) Then
                    strCombo = "0000 - "
                Else
                    strCombo = myReader.GetInt32(0) & " - "
                End If
                If Not myReader.IsDBNull(1) Then strCombo = strCombo & myReader.GetString(1)
                If strCombo.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strCombo)
                    CmbBisLst.Items.Add(strCombo)
                    iCount = iCount + 1
                End If
            Loop
            myReader.Close()

        Catch Ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & Ex.Message)
        End Try
        mySqlCmd.Dispose()
        mySqlCon.Close()
        ' iCount counts the added rows, so the "to" combo gets the last row. With no rows the
        ' index set is -1.
        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        CmbBisLst.SelectedIndex = iCount - 1

    End Sub

    ''' <summary>
    ''' Fills the department combo with the firm's department names after a leading blank entry.
    ''' Null names are skipped.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim mySqlCon As New SqlConnection
        Dim mySqlCmd As New SqlCommand
        Dim myReader As SqlDataReader

        ' SQL String erzeugen
        sqlString = "SELECT AbteilungName " & _
                      "from mAbteilung where FirmaId = @FirmaId "


        mySqlCon.ConnectionString = myConnectionString
        mySqlCon.Open()

        Try

            mySqlCmd.Connection = mySqlCon
            mySqlCmd.CommandText = sqlString
            mySqlCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = mySqlCmd.ExecuteReader()

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")
            Do While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(myReader.GetString(0))
                End If

            Loop
            myReader.Close()

        Catch Ex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & Ex.Message)
        End Try
        mySqlCmd.Dispose()
        mySqlCon.Close()

    End Sub

    ''' <summary>
    ''' Fills both employee-abbreviation combos for the current firm, sorted alphabetically. The
    ''' "from" combo selects the first entry and the "to" combo the last, giving the full range by
    ''' default.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim mySqlCon As New SqlConnection
        Dim mySqlCmd As New SqlCommand
        Dim myReader As SqlDataReader
        ' SQL String erzeugen

        sqlString = "SELECT Kurzzeichen " & _
                      "from mMitarbeiter where FirmaId = @FirmaId "

        sqlString += " ORDER BY Kurzzeichen"

        mySqlCon.ConnectionString = myConnectionString
        mySqlCon.Open()

        Try
            mySqlCmd.Connection = mySqlCon
            mySqlCmd.CommandText = sqlString
            mySqlCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = mySqlCmd.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            Do While myReader.Read()
                ' When gEigeneDaten is set, only the row whose trimmed abbreviation equals gKurzz
                ' is added, so both combos hold at most that one employee per matching row.
                If gEigeneDaten Then
                    If myReader.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(myReader.GetString(0))
                        CmbBisMit.Items.Add(myReader.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(myReader.GetString(0))
                    CmbBisMit.Items.Add(myReader.GetString(0))
                End If
            Loop
            myReader.Close()

        Catch Ex As SqlException
            MsgBox(Ex.Message)
        End Try
        mySqlCmd.Dispose()
        mySqlCon.Close()
        If CmbVonMit.Items.Count > 0 Then CmbVonMit.SelectedIndex = 0
        ' With an empty list this sets the index to -1.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Closing the form raises the Closing handler, which saves the current settings.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit.Click
        Close()
    End Sub

End Class
