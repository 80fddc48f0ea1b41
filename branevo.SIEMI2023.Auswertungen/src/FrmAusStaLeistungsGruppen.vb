' Lets the user choose a range of service groups by description and a printer, then loads each
' group's services from SQL Server into a DataSet and passes it to a report. On load, the export,
' printer and group lists are filled. The Von and Bis combos get identical sorted lists, which
' lets the OK handler compare the selected indexes with the first and last entries. Holding Ctrl
' while clicking OK opens the report in design mode through AuswertungLLGo; otherwise a
' FrmViewControlLL viewer is created and shown, or closed straight away when printing directly or
' exporting.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleConst
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class FrmAusStaLeistungsGruppen
    ''' <summary>
    ''' Holds the viewer created by the last OK click; each click replaces it.
    ''' </summary>
    Private viewForm As branevo.SIEMI2023.Common.FrmViewControlLL

    Private Sub FrmAusStaLeistungsGruppen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CmbExport.Items.Clear()
        ' The leading empty entry means no export, which BtnOK_Click tests with CmbExport.Text <>
        ' "".
        CmbExport.Items.Add("")
        ' The upper bound UBound - 1 leaves out the last element of gaExport; with an upper bound
        ' of 3, indices 0 to 2 are added.
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next i
        CmbExport.Text = ""

        ' The four array values are used as alpha, red, green and blue, in that order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), _
                                                                    myArrColorBackColor(3))

        PopulateInstalledPrintersCombo()
        PopulateLeistungsGruppen()

        CmbVonLstGru.Focus()

    End Sub

    Private Sub BtnQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles BtnQuit.Click

        Me.Close()

    End Sub

    Private Sub PopulateLeistungsGruppen()

        Dim sSQL As String
        Dim sBezeichnung As String

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so only errors from the query itself reach the
        ' SqlException handler.
        myConnection.Open()
        sSQL = "Select LeistungenGruppenId, Bezeichnung From mLeistungenGruppen " & _
                "order by Bezeichnung"
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sSQL

            Dim dr As SqlDataReader = myCommand.ExecuteReader()

            CmbVonLstGru.Items.Clear()
            CmbBisLstGru.Items.Clear()

            Do While dr.Read()

                ' Null and blank descriptions are skipped, so combo indexes do not line up with
                ' group ids; only the text is used later.
                If dr.IsDBNull(1) = False Then
                    sBezeichnung = dr.GetString(1)
                Else
                    sBezeichnung = ""
                End If
                If sBezeichnung.Trim.Length > 0 Then
                    CmbVonLstGru.Items.Add(sBezeichnung)
                    CmbBisLstGru.Items.Add(sBezeichnung)
                End If

            Loop
            dr.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message, MsgBoxStyle.OkOnly)
        End Try

        myConnection.Close()


        ' The defaults are the first and last entries, which select the full range. With no rows,
        ' Bis gets index -1.
        If CmbVonLstGru.Items.Count > 0 Then CmbVonLstGru.SelectedIndex = 0
        CmbBisLstGru.SelectedIndex = CmbBisLstGru.Items.Count - 1

    End Sub
    Private Sub PopulateInstalledPrintersCombo()

        Dim installedPrinters As String
        Dim counter As Integer
        Dim Drucker As Printing.PrintDocument = New Printing.PrintDocument()

        ' When no printer is remembered, the default printer of a new PrintDocument is used.
        If gDruckerSIEMI Is "" Then gDruckerSIEMI = Drucker.PrinterSettings.PrinterName

        For counter = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            installedPrinters = Printing.PrinterSettings.InstalledPrinters.Item(counter)
            Me.ComboInstalledPrinters.Items.Add(installedPrinters)
            If installedPrinters = gDruckerSIEMI Then
                Me.ComboInstalledPrinters.SelectedIndex = counter
            End If
        Next counter

        ' If the remembered printer is not installed, the global switches to the default printer;
        ' if that is not found either, the first installed printer is selected.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = Drucker.PrinterSettings.PrinterName

            For counter = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
                installedPrinters = Printing.PrinterSettings.InstalledPrinters.Item(counter)
                If installedPrinters = gDruckerSIEMI Then
                    Me.ComboInstalledPrinters.SelectedIndex = counter
                End If
            Next counter

            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If

        End If

    End Sub

    Private Sub BtnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles BtnOK.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

        Dim sFirmenName As String = ""
        Dim da As New SqlDataAdapter
        Dim ds As New DataSet

        Dim myConnection As New SqlConnection
        Dim sKriterien As String = ""
        Dim F4 As Boolean

        ' Ctrl held at the moment of the click selects design mode, which is passed on as F4.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Hinweis")
            F4 = True
        Else
            F4 = False
        End If

        ' If either bound was moved off the full range, for example Von set to index 2, the report
        ' criteria read "Auswahl: Leistungsgruppen eingeschränkt".
        If CmbVonLstGru.SelectedIndex <> 0 Or _
            CmbBisLstGru.SelectedIndex <> CmbBisLstGru.Items.Count - 1 Then
            If sKriterien.Length > 0 Then
                sKriterien = sKriterien & ", Leistungsgruppen eingeschränkt"
            Else
                sKriterien = sKriterien & "Auswahl: Leistungsgruppen eingeschränkt"
            End If

        End If

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()


        Dim sSQL As String

        sSQL = "SELECT a.Bezeichnung, l.LeistungenCode, l.Bezeichnung, l.Gesperrt, " & _
               "a.LeistungenGruppenId " & _
               "from mLeistungenGruppen as a " & _
               "inner join mLeistungenGruppenLeistungen as b on a.LeistungenGruppenId = b.LeistungengruppenId " & _
               "inner join mLeistungen as l on l.LeistungenId=b.LeistungenId "
        ' The bounds are compared as strings and include both ends, using the same collation as
        ' the ORDER BY that filled the combos. If Von sorts after Bis, no rows come back.
        sSQL = sSQL & " WHERE a.Bezeichnung >= @vonLstGru and a.Bezeichnung <= @bisLstGru "
        sSQL = sSQL & " order by a.Bezeichnung "


        Dim myCommand As New SqlCommand With {
            .CommandText = sSQL,
            .Connection = myConnection,
            .CommandType = CommandType.Text
        }
        ' The trimmed combo texts become the bounds, so the text typed or selected is used, not
        ' the index.
        myCommand.Parameters.Add("@vonLstGru", System.Data.SqlDbType.VarChar, 50, "Bezeichnung").Value = CmbVonLstGru.Text.Trim
        myCommand.Parameters.Add("@bisLstGru", System.Data.SqlDbType.VarChar, 50, "Bezeichnung").Value = CmbBisLstGru.Text.Trim

        Try
            da.SelectCommand = myCommand
            ' The table is named "Auswertung", and ds.Tables(0) below refers to it.
            da.Fill(ds, "Auswertung")
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungsgruppen :" & ex.Message, MsgBoxStyle.OkOnly)
            ' On a query error, resources are released and no report is produced.
            da.Dispose()
            myCommand.Dispose()
            myConnection.Close()
            Exit Sub
        End Try

        da.Dispose()
        myCommand.Dispose()
        myConnection.Close()

        Dim sRepName As String = GetAuswertung("Leistungsgruppen.lst", False)
        ' New String(3) creates four elements, indices 0 to 3; the field names and values are
        ' paired by index.
        Dim sFelder() As String = New String(3) {}
        Dim sWerte() As String = New String(3) {}

        sFelder(0) = "strZeile1"
        sWerte(0) = gFirmaName & sFirmenName
        sFelder(1) = "strZeile2"
        sWerte(1) = "Stammdaten - Leistungsgruppen"
        sFelder(2) = "Kriterien"
        sWerte(2) = sKriterien
        sFelder(3) = "Anzahl"
        ' Anzahl counts group-service rows, not groups, because of the joins.
        sWerte(3) = CStr(ds.Tables(0).Rows.Count)

        If F4 Then
            AuswertungLLGo(sRepName, ds, sFelder, sWerte, F4, CbDirekt.Checked, "List", Nothing, "", "")

        Else

            ' The window state is stored globally before the viewer is constructed.
            gWindowsStateParent = CShort(Me.WindowState)
            viewForm = New Common.FrmViewControlLL(sRepName, ds, sFelder, sWerte, F4, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "")
            viewForm.MdiParent = Me.MdiParent

            ' For direct printing or export, the viewer is constructed with those options and then
            ' closed without being shown.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                viewForm.Close()
            Else
                viewForm.Show()
                Try
                    GetMIDParent(Me.Parent).MdiFensterDarstellen(sRepName)
                Catch ae As AccessViolationException
                    MsgBox(ae.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "SIEMI")
                End Try
            End If

        End If

    End Sub
    Private Sub FrmAusStaLeistungsGruppen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Notifies the MDI parent with this form's caption when the form closes.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch nie As NotImplementedException
            MsgBox(nie.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' The recursion reaches the topmost ancestor and returns it only if it implements IFormAction;
    ''' a nearer match is overwritten. With the chain form, panel, main window, the main window is
    ''' returned if it implements the interface; otherwise Nothing is returned, even when the panel
    ''' implements it.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction
        Dim temp As Common.IFormAction = Nothing
        If TypeOf ctrl Is Common.IFormAction Then
            temp = CType(ctrl, Common.IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            temp = GetMIDParent(ctrl.Parent)
        End If
        Return temp
    End Function



End Class
