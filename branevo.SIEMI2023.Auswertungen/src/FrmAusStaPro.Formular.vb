' Drives a Windows Forms dialog for a master-data report on projects. On load it restores the
' user's last choices from a registry key, fills the from/to project combos and the department and
' employee lists from SQL Server for the current company, and labels the controls with the
' configured project terms. On closing it writes the same choices back to the registry. Each of
' the from and to selections binds two combos, by code and by number, to one dataset and keeps
' them on the same project, with the shared strSortPro deciding which combo leads. Project groups
' travel as a position-coded string between the list box, a selection dialog and a lookup query.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common
Imports System.ComponentModel
Imports System.Data.SqlTypes

Partial Public Class FrmAusStaPro
    Inherits System.Windows.Forms.Form

#Region "Form-Deklarationen"

#Region "Menü"
#End Region

#Region "Sonstige"
#End Region

#End Region

#Region "FÜR TEST von combo wegen Mutli Column Combobox"
#End Region

    ''' <summary>
    ''' Order matters here: the registry read sets strSortPro before the populate calls, which use
    ''' it to pick the leading combo, and the labels and focus at the end depend on both.
    ''' </summary>
    Private Sub FrmAusStaPro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateInstalledPrintersCombo()
        ' strSoftware and strRegistry start at the main values and are swapped for the VV values
        ' when FuncRegistry reports no "Liste" entry under "SIEMI2023".
        Dim bListe As Short, strSoftware As String = gSoftware, strRegistry As String = gPfadReg
        ' Any runtime error from here on jumps to Fehler inside the Else branch, so a failing
        ' registry read ends with the same defaults as a missing key; values set before the error,
        ' such as the sort radio button, stay as they were.
        On Error GoTo Fehler
        If Not FuncRegistry("CurrentUser", "AuswertungenStammdatenProjekte", "Liste", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strRegistry = gPfadRegVV
        End If

        Dim regedit As Microsoft.Win32.RegistryKey
        Dim strProEx As String
        If FuncRegistry("CurrentUser", "AuswertungenStammdatenProjekte", "Liste", strSoftware) Then
            ' Opened writable although it is only read here.
            regedit = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strRegistry & "AuswertungenStammdatenProjekte", True)
            On Error GoTo Fehler

            ' Liste holds the report type 1 to 5 written by the Closing handler; any other value,
            ' including 0, leaves the radio buttons as designed.
            bListe = regedit.GetValue("Liste")
            'Form 45,20970
            Select Case bListe
                Case 1 : Me.RbUeber.Checked = True
                Case 2 : Me.RbDetail.Checked = True
                    ' ENDE Form 6,1592
                    ' Form 85,21426
                Case 3 : Me.RbProGru.Checked = True
                    ' ENDE Form 85,21426
                Case 4
                    RbUeberAZ.Checked = True
                Case 5
                    RbUeberRap.Checked = True
            End Select
            'ENDE Form 45,20970

            bListe = regedit.GetValue("Sortierung")
            ' Sortierung 1 selects sort by project and 2 by date; the Closing handler writes 0
            ' when neither is checked, and this Select ignores it.
            Select Case bListe
                Case 1 : RbSortPro.Checked = True

                Case 2 : RbSortDatum.Checked = True
            End Select

            If regedit.GetValue("Gesperrt") = 1 Then
                CbGesperrt.Checked = True
            Else
                CbGesperrt.Checked = False
            End If

            If regedit.GetValue("NurGesperrt") = 1 Then
                CbNurGesperrt.Checked = True
            Else
                CbNurGesperrt.Checked = False
            End If

            ' SortPro falls back to "pro"; "pronr" makes the number combos lead.
            Me.strSortPro = regedit.GetValue("SortPro", "pro")
            strProEx = regedit.GetValue("Export", "")
            regedit.Close()
            regedit = Nothing
        Else
' Reached both when the key is missing and through On Error; resets report type, lock filters,
' sort key and export to their defaults.
Fehler:
            'Form45,20970
            Me.RbUeber.Checked = True
            Me.CbGesperrt.Checked = False
            Me.CbNurGesperrt.Checked = False
            Me.strSortPro = "pro"
            strProEx = ""
        End If

        ' Index 0 is a blank entry meaning no export.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        ' Runs only to UBound - 1, so the last element of gaExport is not offered; for example,
        ' UBound 3 adds indices 0, 1 and 2.
        For bEx As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(bEx))
        Next bEx
        ' Matches the stored export by its text.
        CmbExport.Text = strProEx

        ' myArrColorBackColor holds alpha, red, green and blue in the order Color.FromArgb takes
        ' them.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateAbteilungen()
        PopulateMitarbeiter()

        ' Captions combine gProjektBezeichnungEZ, gProjektBezeichnungEW and gProjektBezeichnungMZ
        ' with fixed German text.
        Me.RbSortPro.Text = gProjektBezeichnungEZ & " bzw. -Nr."
        Me.Text = "Auswertungen - Stammdaten - " & gProjektBezeichnungMZ
        Me.CbGesperrt.Text = "ohne gesperrte " & gProjektBezeichnungMZ
        '...Labels
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblbPro.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(Me.BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")
        Me.LblEroeffnung.Text = gProjektBezeichnungEW & "eröffnung"
        Me.LblEnde.Text = gProjektBezeichnungEW & "ende"


        ' Form 85,21426
        RbProGru.Text = "mit " & gProjektBezeichnungEW & "gruppen"
        ' ENDE Form 85,21426
        Me.CbNurGesperrt.Text = "nur gesperrte " & gProjektBezeichnungMZ

        DtpVonDat.Value = Nothing
        DtpBisDat.Value = Nothing
        DtpVonDatE.Value = Nothing
        DtpBisDatE.Value = Nothing

        ' Without project numbers the number combos are hidden, moved to tab indices 102 and 103
        ' behind the visible controls, and the sort key is forced to "pro".
        If gProjektNrAktiv = True Then
            Me.CmbVonProNr.TabIndex = 2
            Me.CmbBisProNr.TabIndex = 3
            Me.LblVonProNr.Visible = True
            Me.CmbVonProNr.Visible = True
            Me.LblBisProNr.Visible = True
            Me.CmbBisProNr.Visible = True
        Else
            Me.CmbVonProNr.TabIndex = 102
            Me.CmbBisProNr.TabIndex = 103
            Me.LblVonProNr.Visible = False
            Me.CmbVonProNr.Visible = False
            Me.LblBisProNr.Visible = False
            Me.CmbBisProNr.Visible = False
            ' This reset comes after the combos were filled, so their initial selection was made
            ' with the stored key.
            Me.strSortPro = "pro"
        End If

        ' The label of the leading combo is highlighted with myArrColorMarkierung3, and that combo
        ' gets the focus.
        If gProjektNrAktiv = True And Me.strSortPro = "pronr" Then
            Me.LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            Me.CmbVonProNr.Focus()
        Else
            Me.LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            Me.CmbVonPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Persists the dialog state under gPfadReg, the main path, even when the load read from the VV
    ''' path.
    ''' </summary>
    Private Sub FrmAusStaPro_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' bSort stays 0 if neither sort option is checked, and 0 is then stored.
        Dim bSort As Integer
        ' Schreiben in Registry: 
        Dim regedit As Microsoft.Win32.RegistryKey
        ' OpenSubKey with True opens the key writable; the writes below assume the key exists.
        regedit = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStammdatenProjekte", True)

        'Form 45,20970
        If Me.RbUeber.Checked Then
            ' Report type is stored with the same 1 to 5 mapping that the load Select uses; no
            ' selection falls back to 1.
            regedit.SetValue("Liste", 1)
        ElseIf Me.RbDetail.Checked Then
            regedit.SetValue("Liste", 2)
        ElseIf Me.RbProGru.Checked Then
            regedit.SetValue("Liste", 3)
        ElseIf Me.RbUeberAZ.Checked Then
            regedit.SetValue("Liste", 4)
        ElseIf Me.RbUeberRap.Checked Then
            regedit.SetValue("Liste", 5)
        Else
            regedit.SetValue("Liste", 1)
        End If
        'ENDE Form 45,20970

        If Me.RbSortPro.Checked Then
            bSort = 1
        ElseIf Me.RbSortDatum.Checked Then
            bSort = 2
        End If

        If Me.CbGesperrt.Checked = True Then
            regedit.SetValue("Gesperrt", 1)
        Else
            regedit.SetValue("Gesperrt", 0)
        End If
        If Me.CbNurGesperrt.Checked = True Then
            regedit.SetValue("NurGesperrt", 1)
        Else
            regedit.SetValue("NurGesperrt", 0)
        End If

        ' Written as a string and read back with the default "pro".
        regedit.SetValue("SortPro", Me.strSortPro)

        regedit.SetValue("Export", CmbExport.Text)

        regedit.SetValue("Sortierung", bSort)
        regedit.Close()

    End Sub

#Region "Select-Anweisungen"
    ''' <summary>
    ''' Fills the "from" combos. The code combo and the number combo are both bound to
    ''' DsVonProjekt1; the one named by strSortPro then gets its first item, and the other is moved
    ''' to the item with the same DataValue.
    ''' </summary>
    Private Sub PopulateVonProjekteCode()
        Try
            Dim mySqlSelectCommand As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = mySqlSelectCommand
            ' The parameter is added to the adapter's SelectCommand on every call, so this method
            ' relies on being called once per form instance.
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The reader returned here is not used; closing the connection below lets Fill open
            ' and close it on its own.
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            ' Clearing before Fill keeps rows from piling up in the dataset.
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsVonProjekt1)
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1

            If CmbVonPro.Items.Count > 0 Then
                Dim iNr, iProjekteId As Integer
                iNr = 0
                If Me.strSortPro = "pronr" Then
                    Me.CmbVonProNr.SelectedIndex = 0
                    iProjekteId = Me.CmbVonProNr.SelectedItem.DataValue
                    ' Linear search for the matching item, relying on the id being present in the
                    ' other combo because both share one dataset; for example, if the first number
                    ' entry has DataValue 17, iNr advances until CmbVonPro.Items(iNr).DataValue is
                    ' 17.
                    While Me.CmbVonPro.Items(iNr).DataValue <> iProjekteId
                        iNr = iNr + 1
                    End While
                    Me.CmbVonPro.SelectedItem = Me.CmbVonPro.Items(iNr)
                Else
                    Me.CmbVonPro.SelectedIndex = 0
                    iProjekteId = Me.CmbVonPro.SelectedItem.DataValue
                    While Me.CmbVonProNr.Items(iNr).DataValue <> iProjekteId
                        iNr = iNr + 1
                    End While
                    Me.CmbVonProNr.SelectedItem = Me.CmbVonProNr.Items(iNr)
                End If
            End If

        Catch ex As SqlClient.SqlException
            ' Only SQL errors are caught here, and the connection is closed so that a later Open
            ' can succeed.
            SqlConnection1.Close()
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message(), MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Same as the from version but for DsBisProjekt1, and the leading combo starts at its last
    ''' item, so the default range spans all projects; with 25 items, index 24 is selected.
    ''' </summary>
    Private Sub PopulateBisProjekteCode()
        Try
            Dim mySqlSelectCommand As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter2.SelectCommand.CommandText = mySqlSelectCommand
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1

            If CmbBisPro.Items.Count > 0 Then
                Dim iNr, iProjekteId As Integer
                iNr = 0
                If Me.strSortPro = "pronr" Then
                    Me.CmbBisProNr.SelectedIndex = Me.CmbBisProNr.Items.Count - 1
                    iProjekteId = Me.CmbBisProNr.SelectedItem.DataValue
                    While Me.CmbBisPro.Items(iNr).DataValue <> iProjekteId
                        iNr = iNr + 1
                    End While
                    Me.CmbBisPro.SelectedItem = Me.CmbBisPro.Items(iNr)
                Else
                    Me.CmbBisPro.SelectedIndex = Me.CmbBisPro.Items.Count - 1
                    iProjekteId = Me.CmbBisPro.SelectedItem.DataValue
                    While Me.CmbBisProNr.Items(iNr).DataValue <> iProjekteId
                        iNr = iNr + 1
                    End While
                    Me.CmbBisProNr.SelectedItem = Me.CmbBisProNr.Items(iNr)
                End If
            End If

        Catch ex As SqlClient.SqlException
            ' Unlike the from version, this catch leaves SqlConnection1 as it is.
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message(), MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Fills CmbAbteilung with a blank first entry followed by the company's department names,
    ''' skipping NULL names; sqlString is a shared field that the other queries also use.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim mySqlConnection As New SqlConnection
        Dim mySqlSelectCommand As New SqlCommand

        sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
        mySqlConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so a failed Open propagates to the caller,
        ' where the Load handler's On Error is still active.
        mySqlConnection.Open()
        Try
            mySqlSelectCommand.Connection = mySqlConnection
            mySqlSelectCommand.CommandText = sqlString
            mySqlSelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim mySqlDataReader As SqlDataReader
            mySqlDataReader = mySqlSelectCommand.ExecuteReader

            CmbAbteilung.Items.Clear()
            CmbAbteilung.Items.Add("")

            While mySqlDataReader.Read
                If Not mySqlDataReader.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(mySqlDataReader.GetString(0))
                End If
            End While

            mySqlDataReader.Close()

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)
        End Try
        mySqlSelectCommand.Dispose()
        mySqlConnection.Close()
    End Sub

    ''' <summary>
    ''' Same pattern for employee codes, ordered by Kurzzeichen, with a blank first entry.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim mySqlConnection As New SqlConnection
        Dim mySqlSelectCommand As New SqlCommand

        sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId ORDER BY Kurzzeichen"
        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            mySqlSelectCommand.Connection = mySqlConnection
            mySqlSelectCommand.CommandText = sqlString
            mySqlSelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim mySqlDataReader As SqlDataReader
            mySqlDataReader = mySqlSelectCommand.ExecuteReader

            CmbMitarbeiter.Items.Clear()
            CmbMitarbeiter.Items.Add("")

            While mySqlDataReader.Read
                ' GetSqlString returns an SqlString, so a NULL adds an entry instead of throwing.
                CmbMitarbeiter.Items.Add(mySqlDataReader.GetSqlString(0))
            End While

            mySqlDataReader.Close()

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message())
        End Try
        mySqlSelectCommand.Dispose()
        mySqlConnection.Close()
    End Sub
#End Region

#Region "Projektgruppen"
    ''' <summary>
    ''' Round trip: the list box becomes a coded string in strProGru, the string goes to the dialog,
    ''' and on OK the returned string is turned back into list box lines through
    ''' ProjektGruppenLesen.
    ''' </summary>
    Private Sub BtnProGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProGru.Click

        Cursor.Current = Cursors.AppStarting
        'Besetzung des Strings für die Wahl der Projektgruppe
        strProGru = ProjektGruppenZuString()

        ' Öffnen des Fensters zur Wahl der Projektgruppen
        Dim frmProGruWahl As New FrmProjektGruppen
        frmProGruWahl.strPProGru = Me.strProGru

        Cursor.Current = Cursors.Default
        ' On any result other than OK the list box stays unchanged.
        If frmProGruWahl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.strProGru = frmProGruWahl.strPProGru
            ProjektGruppenLesen(Me.strProGru)
            Me.LbProjektGruppen.Refresh()
        End If
        frmProGruWahl.Dispose()
    End Sub

    ''' <summary>
    ''' Turns a group string into list box lines of the form Code, tab, Beschreibung for the current
    ''' company, ordered by code; an empty code list clears the list box.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim mySqlConnection As SqlConnection = New SqlConnection
        Dim mySqlSelectCommand As SqlCommand = New SqlCommand
        Dim mySqlDataReader As SqlDataReader
        Dim strCode As String
        Dim strProjGruCodeList As String

        'Auswertung des Strings für Projektgruppen und Rückumwandlung in Codes
        strProjGruCodeList = ""
        ' An empty string is first replaced by the template from LeereProjektgruppe before it is
        ' converted to codes.
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If strProjektGruppen IsNot "" Then
            ' ProjektGruppenReturn yields the value list that is pasted into IN (...) as SQL text,
            ' while only FirmaId is passed as a parameter.
            strProjGruCodeList = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        If Not strProjGruCodeList Is "" Then

            'Aufbau sqlString
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            sqlString = sqlString & "FirmaID = @FirmaId and Code In (" & strProjGruCodeList & ") Order By Code"

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()
            Try
                mySqlSelectCommand.Connection = mySqlConnection
                mySqlSelectCommand.CommandText = sqlString
                mySqlSelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                mySqlDataReader = mySqlSelectCommand.ExecuteReader()
                Me.LbProjektGruppen.Items.Clear()
                While mySqlDataReader.Read()
                    ' GetString throws on a NULL Code or Beschreibung.
                    strCode = mySqlDataReader.GetString(1)
                    strCode = strCode & vbTab
                    strCode = strCode & mySqlDataReader.GetString(2)
                    LbProjektGruppen.Items.Add(strCode)
                End While
                mySqlDataReader.Close()

            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message())
            Finally
                mySqlSelectCommand.Dispose()
                mySqlConnection.Close()
            End Try

        Else
            LbProjektGruppen.Items.Clear()
        End If

        mySqlSelectCommand.Dispose()
        mySqlConnection.Close()

    End Sub

    ''' <summary>
    ''' Builds the group string from the list box by overwriting single characters of the
    ''' LeereProjektgruppe template.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        'Zusammenstellung der Liste der Projektgruppen
        Dim iGru As Integer
        Dim strCode As String
        Dim iCount As Integer
        Dim strGruppen As String

        strGruppen = LeereProjektgruppe() ' Form 82,25489
        iCount = 0
        strCode = ""

        For iGru = 0 To LbProjektGruppen.Items.Count - 1
            If Not LbProjektGruppen.Items(iGru) = "" Then
                ' The first two characters of an entry are read as a 1-based position, and the
                ' third as the character to place there.
                iCount = Microsoft.VisualBasic.Left(LbProjektGruppen.Items(iGru), 2)
                strCode = Microsoft.VisualBasic.Mid(LbProjektGruppen.Items(iGru), 3, 1)
            End If
            ' Left keeps the iCount - 1 characters before the position and Right keeps the 40 -
            ' iCount after it, so a 40-character template stays 40 long; for example, entry
            ' "05A..." gives characters 1 to 4, then "A", then characters 6 to 40. An empty entry
            ' reuses the previous position and code.
            strGruppen = Microsoft.VisualBasic.Left(strGruppen, iCount - 1) & strCode & Microsoft.VisualBasic.Right(strGruppen, 40 - iCount)
        Next iGru
        Return strGruppen
    End Function
#End Region

    ''' <summary>
    ''' Closing raises the Closing handler, which stores the current choices.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

End Class
