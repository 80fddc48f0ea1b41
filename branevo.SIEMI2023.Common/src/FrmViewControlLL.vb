' Shows a combit ListLabel report built from a data set in one of four ways: the designer, direct
' printing, export to a file that is then opened, or a preview inside this window. The window's
' position, size and state are kept in the current user's registry. The constructor does all the
' report work while the form is being created. It binds the first table, adds parameter variables,
' writes the printer name into an existing layout file, then branches on the design, direct and
' format arguments. Load restores the saved bounds and FormClosing writes them back. FormClosed
' passes the window title to the IFormAction found at the root of the MDI parent's chain.
Imports Microsoft.Win32

Public Class FrmViewControlLL




    ''' <summary>
    ''' Restores the bounds that FormClosing saved. Once On Error is set, any error, including a
    ''' failed registry read or conversion, jumps to the Er label inside the Else branch, so the
    ''' defaults are used instead.
    ''' </summary>
    Private Sub FrmViewControlLL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim gLeft As Integer
        Dim gTop As Integer
        Dim gWidth As Integer
        Dim gHeight As Integer
        Dim gWindowState As Integer
        ' Starts with the primary software name and registry path. Both are swapped for the
        ' alternate pair when FuncRegistry returns False for the primary software's AuswertungenLL
        ' Top entry.
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        On Error GoTo Er

        If FuncRegistry("CurrentUser", "AuswertungenLL", "Top", gSoftware) = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        ' This second check chooses between reading stored values and using defaults, with
        ' whichever software name was picked above.
        If FuncRegistry("CurrentUser", "AuswertungenLL", "Top", strSoftware) = True Then
            Dim RegKey As RegistryKey
            RegKey = CType(Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenLL", True), RegistryKey)

            On Error GoTo Er

            ' CInt of a missing value (Nothing) gives 0, so an absent entry reads as 0 and is then
            ' corrected by the clamps below.
            gLeft = CInt(RegKey.GetValue("Left"))
            gTop = CInt(RegKey.GetValue("Top"))
            gWidth = CInt(RegKey.GetValue("Width"))
            gHeight = CInt(RegKey.GetValue("Height"))
            gWindowState = CInt(RegKey.GetValue("WindowState"))
            RegKey.Close()

        Else

' Defaults are position 0,0, size 1000 by 800, and window state code 2, which maps to Normal
' below.
Er:
            gLeft = 0
            gTop = 0
            gWidth = 1000
            gHeight = 800
            gWindowState = 2

        End If


        ' Clamps so the window never starts at a negative position or smaller than 500 wide by 100
        ' high. For example, a stored width of 300 and height of 50 become 500 and 100.
        If gTop < 0 Then gTop = 0
        If gLeft < 0 Then gLeft = 0

        If gWidth < 500 Then gWidth = 500
        If gHeight < 100 Then gHeight = 100


        ' Stored codes are 0 for Maximized, 1 for Minimized, and 2 or anything else for Normal,
        ' matching the codes FormClosing writes.
        Select Case gWindowState
            Case 0
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Case 1
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Case 2
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Case Else
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End Select


        Me.Top = gTop
        Me.Left = gLeft
        Me.Height = gHeight
        Me.Width = gWidth


    End Sub

    ''' <summary>
    ''' Saves the state and bounds under the primary path gPfadReg, even when Load read them from
    ''' the alternate path.
    ''' </summary>
    Private Sub FrmViewControlLL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim RegKey As RegistryKey
        RegKey = CType(Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenLL", True), RegistryKey)
        ' A maximized window stores code 0 together with the default bounds, so any earlier
        ' normal-size position is replaced.
        If Me.WindowState = FormWindowState.Maximized Then
            RegKey.SetValue("WindowState", 0)
            RegKey.SetValue("Top", 0)
            RegKey.SetValue("Left", 0)
            RegKey.SetValue("Width", 1000)
            RegKey.SetValue("Height", 800)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            ' A minimized window stores code 0 and leaves the earlier bounds in place, so the next
            ' Load opens it maximized.
            RegKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            ' Only a window in Normal state stores its actual position and size.
            RegKey.SetValue("WindowState", 2)
            RegKey.SetValue("Top", Me.Top)
            RegKey.SetValue("Left", Me.Left)
            RegKey.SetValue("Width", Me.Width)
            RegKey.SetValue("Height", Me.Height)
        End If
        RegKey.Close()

        ' After saving, the window state is set to the value held in gWindowsStateParent.
        Me.WindowState = gWindowsStateParent

    End Sub


    ''' <summary>
    ''' Nothing happens unless design mode is requested or the layout file strBericht exists.
    ''' Without design mode, a missing file leaves the form empty and shows no message. strArt
    ''' chooses between label and list projects. A non-empty strFormat chooses file export, and
    ''' strVerzDateiFix, when set, is the full export path used as given.
    ''' </summary>
    Public Sub New(ByVal strBericht As String, _
                    ByVal dsAuswertung As DataSet, _
                    ByVal arrParam1() As String, _
                    ByVal arrParam2() As String, _
                    ByVal bolDesign As Boolean, _
                    ByVal bolDirekt As Boolean, _
                    ByVal strFenster As String, _
                    Optional ByVal strArt As String = "List", _
                    Optional ByVal strFormat As String = "", _
                    Optional ByVal strVerzDateiFix As String = "")
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim lstProjekt As combit.Reporting.Dom.ProjectList


        If bolDesign = True Or System.IO.File.Exists(strBericht) = True Then

            Try

                ' ********************************
                ' Report Engine fuer Designmodus
                ' ********************************
                Dim llReport As New combit.Reporting.ListLabel
                llReport.LicensingInfo = "<LICENSING-INFO>"

                ' The report engine's dialogs are parented to the desktop window, not to this
                ' form.
                llReport.Core.ParentHandle = NativeMethods.GetDesktopWindow()

                ' ********************************
                ' Working Directory vorgeben
                ' ********************************
                llReport.Core.LlSetPrinterDefaultsDir(GetUserDataPath() & "\Temp\")
                llReport.Core.LlSetOption(115, 0)

                ' ********************************
                ' Datenquelle zuweisen 
                ' ********************************
                llReport.SetDataBinding(dsAuswertung, dsAuswertung.Tables(0).TableName)

                If strArt = "Label" Then
                    llReport.AutoProjectType = combit.Reporting.LlProject.Label
                Else
                    llReport.AutoProjectType = combit.Reporting.LlProject.List
                End If

                ' ********************************
                ' Parametertabelle entsprechend fllen 
                ' ********************************
                Dim intSchleife As Int16
                ' arrParam1 holds the variable names and arrParam2 holds the values at the same
                ' index, so arrParam2 must be at least as long. Every value is added as text.
                For intSchleife = LBound(arrParam1) To UBound(arrParam1)
                    llReport.Variables.Add(arrParam1(intSchleife), arrParam2(intSchleife), combit.Reporting.LlFieldType.Text)
                Next

                ' ********************************
                ' Verzeichnis der Layout- bzw. Projektdatei 
                ' ********************************

                lstProjekt = New combit.Reporting.Dom.ProjectList(llReport)
                ' An existing layout file is rewritten on every call, before any mode branch, so the
                ' printer setting below is stored in it.
                If System.IO.File.Exists(strBericht) = True Then
                    lstProjekt.Open(strBericht, combit.Reporting.Dom.LlDomFileMode.Open, combit.Reporting.Dom.LlDomAccessMode.Write, True)
                    ' Only the first region's printer is set, and the printer name is wrapped in
                    ' single quotes.
                    If lstProjekt.Regions.Count > 0 Then
                        lstProjekt.Regions.Item(0).Device.Name = "'" & gDruckerSIEMI & "'"
                    End If
                    lstProjekt.Save()
                    lstProjekt.Close()
                End If

                ' Mode precedence is design first, then direct print, then export or preview.
                If bolDesign = True Then

                    ' ********************************
                    ' Preview in diesem Fenster anzeigen
                    ' ********************************
                    llReport.ExportOptions.Add(CType(2, combit.Reporting.LlExportOption), "PRV")

                    ' ********************************
                    ' Nutzer darf keine andere LL-Datei auswhlen
                    ' ********************************
                    llReport.AutoProjectFile = strBericht
                    ' The designer is the only mode that sets AutoFileAlsoNew to True; every other
                    ' mode sets it to False.
                    llReport.AutoFileAlsoNew = True
                    llReport.AutoShowPrintOptions = False
                    llReport.AutoShowSelectFile = False

                    ' ********************************
                    ' Auswertung starten
                    ' ********************************
                    llReport.Design()

                ElseIf bolDirekt = True Then
                    ' Direct printing uses the same fixed project file, with the print options and
                    ' file selection dialogs switched off.
                    llReport.ExportOptions.Add(CType(2, combit.Reporting.LlExportOption), "PRN")

                    ' ********************************
                    ' Nutzer darf keine andere LL-Datei auswhlen
                    ' ********************************
                    llReport.AutoProjectFile = strBericht
                    llReport.AutoFileAlsoNew = False
                    llReport.AutoShowPrintOptions = False
                    llReport.AutoShowSelectFile = False

                    ' ********************************
                    ' Auswertung starten
                    ' ********************************
                    llReport.Print()

                Else

                    ' A non-empty strFormat exports to a file and opens it. Its value is compared
                    ' with exact file dialog filter strings.
                    If strFormat <> "" Then

                        Dim strVerz As String
                        ' The export folder falls back to My Documents when the configured
                        ' directory does not exist.
                        If System.IO.Directory.Exists(gVerzeichnisExportAuswertungen) Then
                            strVerz = gVerzeichnisExportAuswertungen
                        Else
                            strVerz = FileIO.SpecialDirectories.MyDocuments & "\"
                        End If

                        Dim strDateiExport As String

                        If strVerzDateiFix IsNot "" Then
                            strDateiExport = strVerzDateiFix
                        Else
                            ' The generated name is the short code, a timestamp, a random number
                            ' and the layout's base name. Rnd lies in [0,1), so Ceiling gives 0 to
                            ' 10000 and adding 1 gives 1 to 10001. For example, Rnd 0.12345 gives
                            ' 1234.5, which rounds up to 1235, making the number 1236.
                            strDateiExport = strVerz & gKurzz & "_" & DatumZeitStamp(Now()) & "_" _
                            & CStr(CInt(Math.Ceiling(Rnd() * 10000)) + 1) & "_" _
                            & System.IO.Path.GetFileNameWithoutExtension(strBericht)
                        End If


                        If strFormat = "Adobe PDF Format|*.PDF" Then
                            ' The extension is added only to a generated name; a fixed path is
                            ' used unchanged.
                            If strVerzDateiFix Is "" Then strDateiExport = strDateiExport & ".PDF"
                            Dim MyExport As New combit.Reporting.ExportConfiguration(CType(2, combit.Reporting.LlExportTarget), strDateiExport, strBericht)
                            llReport.AutoShowSelectFile = False
                            llReport.ExportOptions.Add(CType(1, combit.Reporting.LlExportOption), strVerz)
                            llReport.Export(MyExport)
                            llReport.Dispose()
                        ElseIf strFormat = "Excel Files|*.XLS" Then
                            If strVerzDateiFix Is "" Then strDateiExport = strDateiExport & ".XLS"
                            Dim MyExport As New combit.Reporting.ExportConfiguration(CType(12, combit.Reporting.LlExportTarget), strDateiExport, strBericht)
                            llReport.AutoShowSelectFile = False
                            llReport.ExportOptions.Add(CType(1, combit.Reporting.LlExportOption), strVerz)
                            llReport.Export(MyExport)
                            llReport.Dispose()
                        ElseIf strFormat = "Word Files|*.DOCX" Then
                            If strVerzDateiFix Is "" Then strDateiExport = strDateiExport & ".DOCX"
                            Dim MyExport As New combit.Reporting.ExportConfiguration(CType(14, combit.Reporting.LlExportTarget), strDateiExport, strBericht)
                            llReport.ExportOptions.Add(CType(1, combit.Reporting.LlExportOption), strVerz)
                            llReport.AutoShowSelectFile = False
                            llReport.Export(MyExport)
                            llReport.Dispose()
                        Else
                            ' Any other format string is exported the same way as the PDF filter.
                            If strVerzDateiFix Is "" Then strDateiExport = strDateiExport & ".PDF"
                            Dim MyExport As New combit.Reporting.ExportConfiguration(CType(2, combit.Reporting.LlExportTarget), strDateiExport, strBericht)
                            llReport.ExportOptions.Add(CType(1, combit.Reporting.LlExportOption), strVerz)
                            llReport.AutoShowSelectFile = False
                            llReport.Export(MyExport)
                            llReport.Dispose()
                        End If

                        ' Opens the exported file with the application associated with its
                        ' extension.
                        Process.Start(strDateiExport)

                    Else

                        ' ********************************
                        ' Preview in diesem Fenster anzeigen
                        ' ********************************
                        llReport.ExportOptions.Add(CType(2, combit.Reporting.LlExportOption), "PRV")


                        ' ********************************
                        ' Nutzer darf keine andere LL-Datei auswhlen
                        ' ********************************
                        llReport.AutoProjectFile = strBericht
                        ' The preview branch keeps the fixed project file with the dialogs
                        ' switched off, as in the other modes.
                        llReport.AutoFileAlsoNew = False
                        llReport.AutoShowPrintOptions = False
                        llReport.AutoShowSelectFile = False

                        ' ********************************
                        ' Anzeige in Preview-Control
                        ' ********************************
                        llReport.IncrementalPreview = False

                        ' ********************************
                        ' Zoomfaktor einsetzen
                        ' ********************************
                        llReport.PreviewZoom = gZoomAuswertungen

                        ' ********************************
                        ' Preview-Modus an 
                        ' ********************************
                        llReport.AutoDestination = combit.Reporting.LlPrintMode.Export

                        ' ********************************
                        ' Auswertung starten
                        ' ********************************

                        Dim strVerz As String
                        ' The preview file goes to a Temp folder under the user data path. Its
                        ' generated name is built like the export name but ends in .LL.
                        strVerz = GetUserDataPath() & "Temp\"
                        Dim strDateiExport As String = gKurzz & "_" & DatumZeitStamp(Now()) & "_" _
                            & CStr(CInt(Math.Ceiling(Rnd() * 10000)) + 1) & "_" _
                            & System.IO.Path.GetFileNameWithoutExtension(strBericht) & ".LL"

                        ' The file name and the folder are passed as separate export options here,
                        ' while the preview control below loads their concatenation.
                        llReport.ExportOptions.Add(CType(0, combit.Reporting.LlExportOption), strDateiExport)
                        llReport.ExportOptions.Add(CType(1, combit.Reporting.LlExportOption), strVerz)
                        llReport.ExportOptions.Add(CType(3, combit.Reporting.LlExportOption), "1")
                        llReport.AutoProjectFile = strBericht
                        llReport.AutoFileAlsoNew = False
                        llReport.AutoShowPrintOptions = False
                        llReport.AutoShowSelectFile = False

                        ' Print runs before the preview control is set up, because the control is
                        ' pointed at the file that this call writes.
                        llReport.Print()

                        ' The control uses the same zoom factor as the engine setting above.
                        ListLabelPreviewControl1.SetZoom(gZoomAuswertungen)
                        ' InlineAssignHelper sets the status bar text and the control's FileName
                        ' to the same full path in one expression.
                        ListLabelPreviewControl1.FileName = InlineAssignHelper(statusBarPanel1.Text, strVerz & strDateiExport)
                        ' The window title becomes the preview file name, and FormClosed later
                        ' passes this title to the MDI parent.
                        Me.Text = strDateiExport

                    End If

                End If

                ' Disposes the engine in every mode that reaches this point; the export branches
                ' have already called Dispose before opening the file.
                llReport.Dispose()


            Catch ex As combit.Reporting.ListLabelException
                ' Only ListLabelException is caught and shown. Any other exception leaves the
                ' constructor.
                MsgBox("Fehler in Auswertung: " & ex.Message, MsgBoxStyle.Information, "SIEMI")
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Assigns value to the ByRef target and also returns it, so one expression can set two things.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function


    ''' <summary>
    ''' Recurses to the top of the Parent chain and returns the root control if it implements
    ''' IFormAction, otherwise Nothing. A match lower in the chain is always overwritten when that
    ''' control has a parent. For example, in the chain form, panel, root, only root decides the
    ''' result.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction

        Dim parentMid As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            parentMid = DirectCast(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            parentMid = GetMIDParent(ctrl.Parent)
        End If

        Return parentMid

    End Function

    ''' <summary>
    ''' When the form has an MDI parent, the window title is passed to the IFormAction at the root
    ''' of that parent's chain. A NotImplementedException from that call is shown in a message box.
    ''' </summary>
    Private Sub FrmViewControlLL_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Only a window inside the main window notifies it on close.
            If IsNothing(Me.MdiParent) = False Then
                Dim parentMDI As IFormAction = GetMIDParent(Me.MdiParent)
                parentMDI.MdiFensterDarstellen(Me.Text)
            End If
        Catch ex As NotImplementedException
            MsgBox("Fenster: " & ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub
End Class
