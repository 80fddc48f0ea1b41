' Lets the user pick a range of Leistungen codes, a list variant and a filter on locked entries,
' then loads matching mLeistungen rows with their MWST code for the current firm and passes them,
' with header fields, to a List & Label report viewer or designer. On load, the form restores its
' position, list variant, locked filter and export target from the current user's registry, fills
' the printer list, and fills both code combos. On closing, it writes those settings back.
' BtnOK_Click takes its range bounds from the combo entry text built in PopulateLeistungen, so
' both depend on the "code - text" entry format. The printer choice is kept in the shared
' gDruckerSIEMI.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmAusStaLeistung


    ''' <summary>
    ''' Holds the viewer created by the most recent non-design run of BtnOK_Click; each run replaces
    ''' it with a new instance.
    ''' </summary>
    Private viewForm As branevo.SIEMI2023.Common.FrmViewControlLL

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Form-level buffer for the query text; only PopulateLeistungen uses it.
    ''' </summary>
    Dim SqlString As String

    ''' <summary>
    ''' Restores the saved settings or falls back to defaults, clamps the position, fills the export
    ''' choices and the code combos, and puts the focus on the start code.
    ''' </summary>
    Private Sub FrmAusStaLeistung_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim Liste As Short
        Dim i As Short
        Dim Left As Integer
        Dim Top As Integer
        Dim FrmKey As RegistryKey
        Dim VersionsName As String
        Dim PfadReg As String
        Dim ExportFile As String

        'Aufruf der Druckerauswahl
        PopulateInstalledPrintersCombo()

        VersionsName = gSoftware
        PfadReg = gPfadReg
        ' From here on, any runtime error jumps to L0 inside the Else branch, so unreadable or
        ' missing stored values end in the defaults instead of an exception.
        On Error GoTo L0
        ' If FuncRegistry reports False for the current software name, the settings are read under
        ' the gSoftwareVV name and the gPfadRegVV path instead.
        If FuncRegistry("CurrentUser", "AuswertungenStammdatenLeistungen", "Liste", "SIEMI2023") = False Then
            VersionsName = gSoftwareVV
            PfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenStammdatenLeistungen", "Liste", VersionsName) = True Then
            FrmKey = Registry.CurrentUser.OpenSubKey(PfadReg & "AuswertungenStammdatenLeistungen", True)
            On Error GoTo L0
            Left = FrmKey.GetValue("Left")
            Top = FrmKey.GetValue("Top")
            Liste = FrmKey.GetValue("Liste")
            ' Stored values 1, 2 and 3 select the overview, detail and hourly-rate variants; any
            ' other value leaves the radio buttons unchanged.
            Select Case Liste
                Case 1
                    RbUeber.Checked = True
                Case 2
                    RbDetail.Checked = True
                Case 3
                    RbStdAnsaetze.Checked = True
            End Select
            If FrmKey.GetValue("Gesperrt") = 1 Then
                CbGesperrt.Checked = True
            Else
                CbGesperrt.Checked = False
            End If

            ' A missing "Export" value reads as an empty string, which means no export target.
            ExportFile = FrmKey.GetValue("Export", "")

            FrmKey.Close()
            FrmKey = Nothing
        Else
' Reached both when no stored settings exist and, through On Error, when reading them fails; the
' defaults are position 0,0, the overview variant, locked entries included and no export.
L0:
            Left = 0 : Top = 0
            RbUeber.Checked = True
            CbGesperrt.Checked = False

            ExportFile = ""

        End If

        ' A stored position that is negative or less than 100 pixels from the parent's far edge
        ' resets to 0. For example, with a parent height of 600, a Top of 550 exceeds 500 and
        ' becomes 0.
        If Top < 0 Or Top > Me.Parent.Height - 100 Then Top = 0
        If Left < 0 Or Left > Me.Parent.Width - 100 Then Left = 0
        Me.Left = Left
        Me.Top = Top

        ' The leading empty item stands for "no export". The loop adds gaExport(0) through
        ' gaExport(UBound - 1), so the array's last element is not offered.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For i = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next
        CmbExport.Text = ExportFile

        ' This fills both code combos and preselects the full range, so BtnOK_Click has valid
        ' bounds even if the user changes nothing.
        PopulateLeistungen()

        CmbVonLst.Focus()

    End Sub

    ''' <summary>
    ''' Saves the variant, position, locked filter and export target. The key is always opened under
    ''' gPfadReg, so settings that were first loaded from the gPfadRegVV path are written to the
    ''' current path and are read from there next time.
    ''' </summary>
    Private Sub FrmAusStaLeistung_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim Liste As Integer
        Dim FrmKey As RegistryKey

        ' If no variant is checked, Liste stays 0. On the next load, that value matches no Case.
        If RbUeber.Checked = True Then
            Liste = 1
        ElseIf RbDetail.Checked = True Then
            Liste = 2
        ElseIf RbStdAnsaetze.Checked = True Then
            Liste = 3
        End If


        FrmKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStammdatenLeistungen", True)
        FrmKey.SetValue("Liste", Liste)
        FrmKey.SetValue("Top", Me.Top)
        FrmKey.SetValue("Left", Me.Left)
        If CbGesperrt.Checked = True Then
            FrmKey.SetValue("Gesperrt", 1)
        Else
            FrmKey.SetValue("Gesperrt", 0)
        End If
        FrmKey.SetValue("Export", CmbExport.Text)
        FrmKey.Close()

    End Sub

    ''' <summary>
    ''' Reads every LeistungenCode and Bezeichnung of gFirma in ascending code order into both
    ''' combos as "code - Bezeichnung", then preselects the first entry as start and the last as
    ''' end.
    ''' </summary>
    Private Sub PopulateLeistungen()

        Dim AuswertungListbox As String
        Dim intI As Integer

        intI = 0
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        SqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SqlString += " order by LeistungenCode ASC "

        Dim myReaderB As SqlDataReader

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString

            ' gFirma restricts the list to the current firm; BtnOK_Click filters by the same
            ' parameter, so the combos and the report cover the same rows.
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            myReaderB = myCommand.ExecuteReader()

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()

            While (myReaderB.Read())
                ' A null code becomes "000000 - ", and a null Bezeichnung leaves just "code - ".
                ' For example, code 7 with no text gives "7 - ".
                If myReaderB.IsDBNull(0) Then
                    AuswertungListbox = "000000 - "
                Else
                    ' GetInt32 requires LeistungenCode to be an integer column; another type
                    ' throws an exception that the SqlException handler does not catch.
                    AuswertungListbox = myReaderB.GetInt32(0) & " - "
                End If
                If Not myReaderB.IsDBNull(1) Then
                    AuswertungListbox = AuswertungListbox & myReaderB.GetString(1)
                End If
                If AuswertungListbox.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(AuswertungListbox)
                    CmbBisLst.Items.Add(AuswertungListbox)
                    intI = intI + 1
                End If
            End While
            myReaderB.Close()
        Catch oExcept As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & oExcept.Message)
        End Try

        myConnection.Close()

        ' Selecting the first and last entries gives the full range, which BtnOK_Click treats as
        ' "no restriction" in the criteria text.
        If intI > 0 Then
            CmbVonLst.SelectedIndex = 0
            CmbBisLst.SelectedIndex = intI - 1
        End If

    End Sub

    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the query from the chosen variant, range and locked filter, fills a DataSet, sets
    ''' four header fields, and opens either the designer or a viewer with the matching .lst file.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click

        Cursor.Current = Cursors.AppStarting

        Dim SqlStatement As String
        Dim Zusatz As String = ""
        Dim Kriterien As String
        Dim myCommand As SqlCommand
        Dim myAdapter As New SqlDataAdapter
        Dim myData As New DataSet
        Dim myConnection As New SqlConnection

        Dim DesignModus As Boolean
        ' Holding Ctrl while clicking switches to design mode, which calls AuswertungLLGo instead
        ' of creating a viewer.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Musterfirma")
            DesignModus = True
        Else
            DesignModus = False
        End If

        'Kriterien füllen
        Kriterien = ""
        ' The criteria note appears whenever the start is not the first entry or the end is not
        ' the last, meaning the user narrowed the range.
        If CmbVonLst.SelectedIndex <> 0 Or CmbBisLst.SelectedIndex <> CmbBisLst.Items.Count - 1 Then
            If Kriterien.Length > 0 Then
                Kriterien = Kriterien & ", Leistungenauswahl eingeschränkt"
            Else
                Kriterien = Kriterien & "Auswahl: Leistungenauswahl eingeschränkt"
            End If
        End If

        myConnection.ConnectionString = myConnectionString

        myConnection.Open()

        ' The hourly-rate variant also selects StundenAnsatz1 to 8 and StundenAnsatzNr. The left
        ' outer join keeps entries that have no dMWST row, with MWSTCode null.
        If RbStdAnsaetze.Checked = True Then
            SqlStatement = "SELECT A.LeistungenId, A.LeistungenCode, A.Bezeichnung,A.Gruppe,A.Einheit,A.FibuKonto,A.Faktor, A.Intern,A.Kostenart,A.Kostenstelle,A.Deutsch,A.Franzoesisch,A.Italienisch,A.Englisch,A.Gesperrt, B.MWSTCode, "
            SqlStatement = SqlStatement & " A.StundenAnsatz1, A.StundenAnsatz2, A.StundenAnsatz3, A.StundenAnsatz4, A.StundenAnsatz5, A.StundenAnsatz6, A.StundenAnsatz7, A.StundenAnsatz8, A.StundenAnsatzNr"
            SqlStatement = SqlStatement & " FROM mLeistungen A Left Outer Join dMWST B on A.MwstId=B.MwstId "
        Else
            SqlStatement = "SELECT A.LeistungenId, A.LeistungenCode, A.Bezeichnung,A.Gruppe,A.Einheit,A.FibuKonto,A.Faktor, A.Intern,A.Kostenart,A.Kostenstelle,A.Deutsch,A.Franzoesisch,A.Italienisch,A.Englisch,A.Gesperrt, B.MWSTCode"
            SqlStatement = SqlStatement & " FROM mLeistungen A Left Outer Join dMWST B on A.MwstId=B.MwstId "
        End If

        SqlStatement = SqlStatement & " WHERE(A.FirmaId = @FirmaId)"

        ' Both bounds are inclusive. If the start code is greater than the end code, no rows match
        ' and the "no data" message follows.
        SqlStatement = SqlStatement & " and ((A.LeistungenCode >= @vonLst) and (A.LeistungenCode <= @bisLst)) "

        ' A checked box excludes locked entries by keeping only rows with Gesperrt = 0, and adds
        ' that note to the criteria.
        If CbGesperrt.Checked = True Then
            SqlStatement = SqlStatement & " and A.Gesperrt = 0"

            If Kriterien.Length > 0 Then
                Kriterien = Kriterien & ", ohne gesperrte Leistungen"
            Else
                Kriterien = Kriterien & "Auswahl: ohne gesperrte Leistungen"
            End If
        End If

        SqlStatement = SqlStatement & " order by A.LeistungenCode "

        myCommand = New SqlCommand
        myCommand.CommandText = SqlStatement
        myCommand.Connection = myConnection
        myCommand.CommandType = CommandType.Text

        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        ' The range bounds are the part before " - " of the entry text built in
        ' PopulateLeistungen. For example, "1050 - Reinigung" yields 1050.
        myCommand.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = Split(CmbVonLst.Text, " - ")(0)
        myCommand.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = Split(CmbBisLst.Text, " - ")(0)

        Try
            myAdapter.SelectCommand = myCommand
            ' The DataSet is new, so the "Auswertung" table filled here is the Tables(0) used
            ' below.
            myAdapter.Fill(myData, "Auswertung")
        Catch oExcept As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen :" & oExcept.Message)
            myAdapter.Dispose()
            myCommand.Dispose()
            myConnection.Close()
            Exit Sub
        End Try

        myAdapter.Dispose()
        myCommand.Dispose()
        myConnection.Close()

        ' An empty result stops here, before any report file is chosen or viewer is created.
        If myData.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        ' The arrays have four slots, 0 to 3, and pair each report field name with its value by
        ' index.
        Dim FeldName(3) As String
        Dim FeldInhalt(3) As String
        FeldName(0) = "strZeile1"
        FeldInhalt(0) = gFirmaName & Zusatz
        FeldName(1) = "strZeile2"
        FeldInhalt(1) = "Stammdaten - Leistungen - "

        Dim strDatei As String = ""
        ' Each variant has its own report file, Leistungen1.lst to Leistungen3.lst. The radio
        ' button's caption is appended to the second title line.
        If RbUeber.Checked = True Then
            strDatei = GetAuswertung("Leistungen1.lst", False)
            FeldInhalt(1) += RbUeber.Text
        ElseIf RbDetail.Checked = True Then
            strDatei = GetAuswertung("Leistungen2.lst", False)
            FeldInhalt(1) += RbDetail.Text
        ElseIf RbStdAnsaetze.Checked = True Then
            strDatei = GetAuswertung("Leistungen3.lst", False)
            FeldInhalt(1) += RbStdAnsaetze.Text
        Else
            strDatei = ""
            FeldInhalt(1) = ""
        End If

        FeldName(2) = "Kriterien"
        FeldInhalt(2) = Kriterien
        FeldName(3) = "Anzahl"
        ' The row count is converted implicitly to a string for the "Anzahl" field.
        FeldInhalt(3) = myData.Tables(0).Rows.Count

        If DesignModus = True Then
            AuswertungLLGo(strDatei, myData, FeldName, FeldInhalt, DesignModus, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            ' The window state is stored in the global before the viewer is constructed.
            gWindowsStateParent = CType(Me.WindowState, Short)
            viewForm = New branevo.SIEMI2023.Common.FrmViewControlLL(strDatei, myData, FeldName, FeldInhalt, DesignModus,
                                                                      CbDirekt.Checked, Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' For direct output or a chosen export target, the viewer is closed right after
            ' construction instead of being shown.
            If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()

                Try
                    ' Passes the report file name to the IFormAction that GetMIDParent finds; only
                    ' AccessViolationException is caught here.
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(strDatei)
                Catch ex As System.AccessViolationException
                    MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the installed printers and selects gDruckerSIEMI, first setting it to the default
    ''' printer if it is empty.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        Dim i As Integer
        Dim PrinterName As String
        ' Add list of installed printers found to the combo box.
        ' The pkInstalledPrinters string will be used to provide the display string.
        Dim oPrintDoc As New Drawing.Printing.PrintDocument
        If gDruckerSIEMI Is "" Then gDruckerSIEMI = oPrintDoc.PrinterSettings.PrinterName

        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
            ComboInstalledPrinters.Items.Add(PrinterName)
            'perform initial selection
            If PrinterName = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i
        Next

        ' If the stored printer is not installed, the global is reset to the default printer. If
        ' that is not in the list either, the first printer is selected.
        If ComboInstalledPrinters.SelectedIndex < 0 Then 'gedrucktes Formular nicht vorhanden
            gDruckerSIEMI = oPrintDoc.PrinterSettings.PrinterName
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
                'perform initial selection
                If PrinterName = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i
            Next
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then ComboInstalledPrinters.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Keeps the shared gDruckerSIEMI in step with the selection, trimmed.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged

        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim

    End Sub

    ''' <summary>
    ''' An empty start field is reset to the first entry with a message. Text that matches no entry
    ''' only triggers a message. A valid choice is rewritten to the entry's exact display text.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVonLst.Leave

        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
                Exit Sub
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Exit Sub
            End If
            CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
            CmbVonLst.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors CmbVonLst_Leave, but an empty end field is reset to the last entry so that the range
    ''' stays complete.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbBisLst.Leave

        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
                Exit Sub
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Exit Sub
            End If
            CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
            CmbBisLst.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' An empty field rebuilds the list, which reselects gDruckerSIEMI. A name that is not in the
    ''' list causes a message, a beep and a return of focus. Otherwise the text is normalized to the
    ''' selected entry.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles ComboInstalledPrinters.Leave

        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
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

    End Sub

    ''' <summary>
    ''' Selects the whole text when editing starts, so typing replaces it. Sender is typed Object,
    ''' so these property calls are late-bound.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) _
    Handles ComboInstalledPrinters.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, CmbBisLst.AfterEnterEditMode

        'cursor postion
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length

    End Sub

    ''' <summary>
    ''' Reports this form's caption to the IFormAction that GetMIDParent finds from the MDI parent
    ''' once the form has closed.
    ''' </summary>
    Private Sub FrmAusStaLeistung_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    ''' <summary>
    ''' Only the root of the Parent chain decides the result. Whenever a parent exists, the
    ''' recursive result overwrites this level's own check, so the function returns the topmost
    ''' ancestor cast to IFormAction, or Nothing if that ancestor does not implement it.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction

        Dim result As Common.IFormAction = Nothing

        If TypeOf (ctrl) Is Common.IFormAction Then
            result = CType(ctrl, Common.IFormAction)
        End If

        If ctrl.Parent IsNot Nothing Then
            result = GetMIDParent(ctrl.Parent)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Opens the help topic named after the form, for example "FrmAusStaLeistungrpt.htm", inside
    ''' HilfeDatei.
    ''' </summary>
    Private Sub FrmAusStaLeistung_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested

        Dim strDatei As String = Me.Name & "rpt" & ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strDatei)
    End Sub

End Class
