' Menu handlers of the main MDI window for the evaluation menus. The master-data handlers follow
' one path: read one table into a fresh DataSet and count its rows. They then find the list layout
' with GetAuswertung and pass the data, the layout and parallel key/value arrays either to
' AuswertungLLGo (design mode) or to a new FrmViewControlLL shown as an MDI child. The other
' handlers keep one instance of an input form per type: they focus the open child if one exists,
' otherwise they create, show and register a new one. All handlers share form-level state
' (bolDesign, viewForm, gWindowsStateParent) and globals (myConnectionString, gFirma, gFirmaName),
' and each one ends by calling MdiFensterDarstellen.
Imports TopalTypes
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win.UltraWinToolbars
Imports branevo.SIEMI2023.CheckComboBox
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class MdiSIEMI
    Inherits Form
    Implements IFormAction

#Region "Stammdaten"
    ''' <summary>
    ''' Prints the target-time master list. The same sequence recurs in the four handlers below:
    ''' choose the mode, load, count, build the parameters, then open the designer or the viewer.
    ''' Only the table, the query, the layout file and the captions differ.
    ''' </summary>
    Private Sub MnuAusStaSoll_Click(sender As Object, e As EventArgs) Handles MnuAusStaSoll.Click
        ' Design mode depends only on whether Ctrl is held at the moment of the click. bolDesign
        ' is a shared field, so it is reset here on every click and no earlier value carries over.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Muster Informatik")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim strSQLText As String
        Dim strList As String
        Dim intCount As Integer
        ' Connection, command, adapter and DataSet are new on every click. Each report therefore
        ' gets its own data snapshot, and no state is shared with earlier or open viewers.
        Dim OleConnection As New SqlClient.SqlConnection
        Dim OleCommand As New SqlClient.SqlCommand
        Dim OleDataSet As New DataSet
        Dim OleDataAdapter As New SqlClient.SqlDataAdapter
        'Daten in Dataset lesen
        strSQLText = "Select * FROM mSollzeit order by SollZeitCode"
        OleConnection.ConnectionString = myConnectionString
        ' The connection is open only around Fill. After Close the rows live only in the
        ' disconnected DataSet, which is what the designer or viewer receives.
        OleConnection.Open()
        OleCommand.CommandText = strSQLText
        OleCommand.Connection = OleConnection
        OleCommand.CommandType = CommandType.Text
        OleDataAdapter.SelectCommand = OleCommand
        ' Fill into a new DataSet creates one table named "Sollzeiten", so Tables(0) below is that
        ' table. The viewer call further down passes the same name.
        OleDataAdapter.Fill(OleDataSet, "Sollzeiten")
        OleConnection.Close()
        ' The row count drives both the empty check and the "Anzahl" value handed to the report.
        intCount = OleDataSet.Tables(0).Rows.Count
        ' With zero rows no layout is looked up and no window opens; the user only sees the
        ' message in the Else branch.
        If intCount > 0 Then
            strList = GetAuswertung("Sollzeiten.lst", False)
            ' keys and values are parallel by index: key i gets value i. With 12 rows, for
            ' example, "Anzahl" receives "12", "strZeile1" the company name and "Kriterien" an
            ' empty string. Adding a key without a value at the same position breaks this pairing.
            Dim keys = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
            Dim values = {gFirmaName, "Stammdaten - Sollzeiten", "", CStr(intCount)}
            ' In design mode the data goes straight to AuswertungLLGo. No child window is created,
            ' viewForm is untouched and MdiFensterDarstellen is not called.
            If bolDesign Then
                AuswertungLLGo(strList, OleDataSet, keys, values, bolDesign, False, "List", Nothing, "", "")
            Else

                ' Records the main window's state before the viewer is opened, so the shared field
                ' holds the state from before the child appeared.
                gWindowsStateParent = Me.WindowState

                'Mit allen Parameter (einschl. Name des MDI-Formulars) wird der Auswertungsgenerator gestartet
                'Bei CLP-Aufruf.
                viewForm = New FrmViewControlLL(strList, OleDataSet, keys, values, bolDesign, False, "Sollzeiten", "List", "", "")
                ' Setting MdiParent before Show makes the viewer open inside this window instead
                ' of as a separate top-level form.
                viewForm.MdiParent = Me
                viewForm.Show()

                ' Receives the layout path here. The handlers that open input forms pass an empty
                ' string instead.
                Call MdiFensterDarstellen(strList)
            End If
        Else
            MsgBox("Keine Sollzeiten vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for text templates, ordered by Code. The table is named "Textkonserven",
    ''' matching the name given to the viewer.
    ''' </summary>
    Private Sub MnuAusStaText_Click(sender As Object, e As EventArgs) Handles MnuAusStaText.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Muster Informatik")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim strSQLText As String
        Dim strList As String
        Dim intCount As Integer
        Dim OleConnection As New SqlClient.SqlConnection
        Dim OleCommand As New SqlClient.SqlCommand
        Dim OleDataSet As New DataSet
        Dim OleDataAdapter As New SqlClient.SqlDataAdapter
        'Daten in Dataset lesen
        strSQLText = "Select * FROM mTextkonserven order by Code"
        OleConnection.ConnectionString = myConnectionString
        OleConnection.Open()
        OleCommand.CommandText = strSQLText
        OleCommand.Connection = OleConnection
        OleCommand.CommandType = CommandType.Text
        OleDataAdapter.SelectCommand = OleCommand
        OleDataAdapter.Fill(OleDataSet, "Textkonserven")
        OleConnection.Close()
        intCount = OleDataSet.Tables(0).Rows.Count
        If intCount > 0 Then
            strList = GetAuswertung("Textkonserven.lst", False)
            Dim keys = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
            Dim values = {gFirmaName, "Stammdaten - Textkonserven", "", CStr(intCount)}
            If bolDesign Then
                AuswertungLLGo(strList, OleDataSet, keys, values, bolDesign, False, "List", Nothing, "", "")
            Else

                gWindowsStateParent = Me.WindowState

                'Mit allen Parameter (einschl. Name des MDI-Formulars) wird der Auswertungsgenerator gestartet
                'Bei CLP-Aufruf.
                viewForm = New FrmViewControlLL(strList, OleDataSet, keys, values, bolDesign, False, "Textkonserven", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()

                Call MdiFensterDarstellen(strList)
            End If
        Else
            MsgBox("Keine Textkonserven vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for currencies. Unlike the handlers before it, the query is restricted to the
    ''' current company and to rows whose WaehrungFlag is '0'.
    ''' </summary>
    Private Sub MnuAusStaWaehrung_Click(sender As Object, e As EventArgs) Handles MnuAusStaWaehrung.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Muster Informatik")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim strSQLText As String
        Dim strList As String
        Dim intCount As Integer
        Dim OleConnection As New SqlClient.SqlConnection
        Dim OleCommand As New SqlClient.SqlCommand
        Dim OleDataSet As New DataSet
        Dim OleDataAdapter As New SqlClient.SqlDataAdapter
        'Daten in Dataset lesen
        strSQLText = "Select * FROM mWaehrung WHERE mWaehrung.WaehrungFlag = '0' AND mWaehrung.FirmaId = @FirmaId "
        OleConnection.ConnectionString = myConnectionString
        OleConnection.Open()
        OleCommand.CommandText = strSQLText
        OleCommand.Connection = OleConnection
        OleCommand.CommandType = CommandType.Text
        ' The company id is bound as an Int parameter rather than joined into the SQL text.
        ' Whatever value gFirma holds at the moment of the click decides which rows are loaded.
        OleCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        OleDataAdapter.SelectCommand = OleCommand
        OleDataAdapter.Fill(OleDataSet, "Waehrung")
        OleConnection.Close()
        intCount = OleDataSet.Tables(0).Rows.Count
        If intCount > 0 Then
            strList = GetAuswertung("Waehrung.lst", False)
            Dim keys = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
            Dim values = {gFirmaName, "Stammdaten - Währung", "", CStr(intCount)}
            If bolDesign Then
                AuswertungLLGo(strList, OleDataSet, keys, values, bolDesign, False, "List", Nothing, "", "")
            Else

                gWindowsStateParent = Me.WindowState

                'Mit allen Parameter (einschl. Name des MDI-Formulars) wird der Auswertungsgenerator gestartet
                'Bei CLP-Aufruf.
                viewForm = New FrmViewControlLL(strList, OleDataSet, keys, values, bolDesign, False, "Waehrung", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()

                Call MdiFensterDarstellen(strList)
            End If
        Else
            MsgBox("Keine Währungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Access-rights list. It differs from the other master-data handlers: there is no empty check,
    ''' so the layout is opened even when the company has no rows.
    ''' </summary>
    Private Sub MnuAusStaZugriff_Click(sender As Object, e As EventArgs) Handles MnuAusStaZugriff.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Muster Informatik")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim strSQLText As String
        Dim strList As String
        Dim intCount As Integer
        Dim OleConnection As New SqlClient.SqlConnection
        Dim OleCommand As New SqlClient.SqlCommand
        Dim OleDataSet As New DataSet
        Dim OleDataAdapter As New SqlClient.SqlDataAdapter
        'Daten in Dataset lesen
        strSQLText = "SELECT mStatusFunktion2.StatusId, mStatusFunktion2.MenuId as StatusFMenuId, mMenu2.MenuId as MenuMenuId, mMenu2.Anzeige, mMenu2.MenuLevel, mStatusFunktion2.StatusFlag "
        ' The inner join keeps only status entries whose MenuId exists in mMenu2. Both MenuId
        ' columns are aliased in the select list (StatusFMenuId, MenuMenuId) so the layout can
        ' tell them apart.
        strSQLText = strSQLText & " FROM mStatusFunktion2 INNER JOIN mMenu2 ON mStatusFunktion2.MenuId = mMenu2.MenuId "
        strSQLText = strSQLText & " WHERE mStatusFunktion2.FirmaId = @FirmaId "
        ' Sorting by MenuLevel gives the row order the list receives. Rows on the same level have
        ' no defined order.
        strSQLText = strSQLText & " ORDER BY mMenu2.MenuLevel"
        OleConnection.ConnectionString = myConnectionString
        OleConnection.Open()
        OleCommand.CommandText = strSQLText
        OleCommand.Connection = OleConnection
        OleCommand.CommandType = CommandType.Text
        OleCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        OleDataAdapter.SelectCommand = OleCommand
        OleDataAdapter.Fill(OleDataSet, "Zugriffsrechte")
        OleConnection.Close()
        ' The count is taken but not checked. With zero rows the next steps still run, and
        ' "Anzahl" becomes "0".
        intCount = OleDataSet.Tables(0).Rows.Count

        strList = GetAuswertung("Zugriffsrechte.lst", False)
        Dim keys = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
        Dim values = {gFirmaName, "Stammdaten - Zugriffsrechte", "", CStr(intCount)}
        If bolDesign Then
            AuswertungLLGo(strList, OleDataSet, keys, values, bolDesign, False, "List", Nothing, "", "")
        Else

            gWindowsStateParent = Me.WindowState

            'Mit allen Parameter (einschl. Name des MDI-Formulars) wird der Auswertungsgenerator gestartet
            'Bei CLP-Aufruf.
            viewForm = New FrmViewControlLL(strList, OleDataSet, keys, values, bolDesign, False, "Zugriffsrechte", "List", "", "")
            viewForm.MdiParent = Me
            viewForm.Show()

            Call MdiFensterDarstellen(strList)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for pending-item types, ordered by Art. Here the table, layout and viewer name
    ''' are all "Pendenzarten".
    ''' </summary>
    Private Sub MnuAusStaPendenzArten_Click(sender As Object, e As EventArgs) Handles MnuAusStaPendenzArten.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "Muster Informatik")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim strSQLText As String
        Dim strList As String
        Dim intCount As Integer
        Dim OleConnection As New SqlClient.SqlConnection
        Dim OleCommand As New SqlClient.SqlCommand
        Dim OleDataSet As New DataSet
        Dim OleDataAdapter As New SqlClient.SqlDataAdapter
        'Daten in Dataset lesen
        strSQLText = "SELECT * from mPendenzArten Order By Art "
        OleConnection.ConnectionString = myConnectionString
        OleConnection.Open()
        OleCommand.CommandText = strSQLText
        OleCommand.Connection = OleConnection
        OleCommand.CommandType = CommandType.Text
        OleDataAdapter.SelectCommand = OleCommand
        OleDataAdapter.Fill(OleDataSet, "Pendenzarten")
        OleConnection.Close()
        intCount = OleDataSet.Tables(0).Rows.Count
        If intCount > 0 Then
            strList = GetAuswertung("Pendenzarten.lst", False)
            Dim keys = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
            Dim values = {gFirmaName, "Stammdaten - Pendenzarten", "", CStr(intCount)}
            If bolDesign Then
                AuswertungLLGo(strList, OleDataSet, keys, values, bolDesign, False, "List", Nothing, "", "")
            Else

                gWindowsStateParent = Me.WindowState

                'Mit allen Parameter (einschl. Name des MDI-Formulars) wird der Auswertungsgenerator gestartet
                'Bei CLP-Aufruf.
                viewForm = New FrmViewControlLL(strList, OleDataSet, keys, values, bolDesign, False, "Pendenzarten", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()

                Call MdiFensterDarstellen(strList)
            End If
        Else
            MsgBox("Keine Pendenzarten!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

#End Region

#Region "Rapporte"
    ''' <summary>
    ''' Opens the employee report input form. If a child with the searched Name is already open,
    ''' that child is focused and no second one is created. The handlers below, through the end of
    ''' the class, repeat this pattern with other form types.
    ''' </summary>
    Private Sub MnuAusRapMit_Click(sender As Object, e As EventArgs) Handles MnuAusRapMit.Click
        ' MdiChildren is a snapshot array of the current children. With no open children the loop
        ' body never runs and a new form is created.
        For icount = 0 To Me.MdiChildren.Length - 1
            ' The match is by the form's Name string only, not by its type. If the Name the form
            ' gives itself differs from this literal, the search never finds it and each click
            ' adds another instance.
            If Me.MdiChildren(icount).Name = "FrmAusRapMit1" Then
                ' Exit Sub skips the cursor change, the creation and the MdiFensterDarstellen
                ' call, so an already open form is only brought forward.
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        ' Reached only when no matching child was found. The AppStarting cursor set just before
        ' covers the construction and showing of the new form.
        Dim formChild As New FrmAusRapMit1
        formChild.MdiParent = Me
        formChild.Show()
        ' Called with an empty string because no layout file belongs to an input form.
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Project report input form, single instance keyed on the Name "FrmAusRapPro1".
    ''' </summary>
    Private Sub MnuAusRapPro_Click(sender As Object, e As EventArgs) Handles MnuAusRapPro.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusRapPro1" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusRapPro1
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Services report input form, looked up by the Name "FrmAusRapLei".
    ''' </summary>
    Private Sub MnuAusRapLei_Click(sender As Object, e As EventArgs) Handles MnuAusRapLei.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusRapLei" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusRapLei
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Opens FrmAusRapArbU. The literal used in the search must stay equal to that form's Name for
    ''' the existing-instance check to work.
    ''' </summary>
    Private Sub MnuAusRapArbU_Click(sender As Object, e As EventArgs) Handles MnuAusRapArbU.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusRapArbU" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusRapArbU()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub


    ''' <summary>
    ''' Opens FrmAusRapArbD with the same find-or-create steps.
    ''' </summary>
    Private Sub MnuAusRapArbD_Click(sender As Object, e As EventArgs) Handles MnuAusRapArbD.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusRapArbD" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusRapArbD()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Expense report input form, single instance keyed on "FrmAusRapSpesen".
    ''' </summary>
    Private Sub MnuAusRapSpesen_Click(sender As Object, e As EventArgs) Handles MnuAusRapSpesen.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusRapSpesen" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusRapSpesen()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Pending-items list form. This is distinct from the master-data list of pending-item types
    ''' above, which goes straight to a report.
    ''' </summary>
    Private Sub MnuAusPendenzenListe_Click(sender As Object, e As EventArgs) Handles MnuAusPendenzenListe.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusPendListe" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusPendListe()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Overview of open services. It is kept apart from the detail form in the next handler through
    ''' a different Name, so both can be open at once.
    ''' </summary>
    Private Sub MnuAusFakUeO_Click(sender As Object, e As EventArgs) Handles MnuAusFakUeO.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusFakUeOffeneLeistungen" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusFakUeOffeneLeistungen()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Detail form for open services, searched under "FrmAusFakDetOffeneLeistungen".
    ''' </summary>
    Private Sub MnuAusFakDetO_Click(sender As Object, e As EventArgs) Handles MnuAusFakDetO.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusFakDetOffeneLeistungen" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusFakDetOffeneLeistungen()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Opens FrmAusFakUe, looked up by the same name.
    ''' </summary>
    Private Sub MnuAusFakUeF_Click(sender As Object, e As EventArgs) Handles MnuAusFakUeF.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusFakUe" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusFakUe()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' The menu item name ends in DetF, while the form and the searched Name are FrmAusFakDetZuFak.
    ''' </summary>
    Private Sub MnuAusFakDetF_Click(sender As Object, e As EventArgs) Handles MnuAusFakDetF.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusFakDetZuFak" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusFakDetZuFak()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Reminder evaluation form, single instance keyed on "FrmAusFakMahn".
    ''' </summary>
    Private Sub MnuAusFakMahn_Click(sender As Object, e As EventArgs) Handles MnuAusFakMahn.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusFakMahn" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusFakMahn()
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

#End Region

#Region "Arbeitsblätter"
    ''' <summary>
    ''' Employee worksheet input form, with the same find-or-create steps as the report forms.
    ''' </summary>
    Private Sub MnuAusArbMit_Click(sender As Object, e As EventArgs) Handles MnuAusArbMit.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusArbMit" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusArbMit
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Project worksheet form, searched under "FrmAusArbPro1", the same Name the created type is
    ''' expected to carry.
    ''' </summary>
    Private Sub MnuAusArbPro_Click(sender As Object, e As EventArgs) Handles MnuAusArbPro.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusArbPro1" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusArbPro1
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub
    ''' <summary>
    ''' Combined worksheet form, single instance keyed on "FrmAusArbGesamt".
    ''' </summary>
    Private Sub MnuAusArbGesamt_Click(sender As Object, e As EventArgs) Handles MnuAusArbGesamt.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusArbGesamt" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusArbGesamt
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub
#End Region

#Region "Stunden"

    ''' <summary>
    ''' The Handles clause names MMnuAusStuMit, which differs from the method name. The clause, not
    ''' the method name, decides which menu item triggers this handler.
    ''' </summary>
    Private Sub MnuAusStuMit_Click(sender As Object, e As EventArgs) Handles MMnuAusStuMit.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusStuMit" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusStuMit
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Hours per project, single instance keyed on "FrmAusStuPro".
    ''' </summary>
    Private Sub MnuAusStuPro_Click(sender As Object, e As EventArgs) Handles MnuAusStuPro.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusStuPro" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusStuPro
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub
#End Region

#Region "Finanzen"

    ''' <summary>
    ''' Revenue evaluation form, opened or refocused by the Name "FrmAusUms".
    ''' </summary>
    Private Sub MnuAusUms_Click(sender As Object, e As EventArgs) Handles MnuAusUms.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusUms" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusUms
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Target/actual comparison form, keyed on "FrmAusSollIst". Like the other input-form handlers,
    ''' it ends by calling MdiFensterDarstellen with an empty string.
    ''' </summary>
    Private Sub MnuAusSollIst_Click(sender As Object, e As EventArgs) Handles MnuAusSollIst.Click
        For icount = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(icount).Name = "FrmAusSollIst" Then
                Me.MdiChildren(icount).Focus()
                Exit Sub
            End If
        Next
        'Hyperglasscursor anzeigen
        Cursor.Current = Cursors.AppStarting

        Dim formChild As New FrmAusSollIst
        formChild.MdiParent = Me
        formChild.Show()
        Call MdiFensterDarstellen("")
    End Sub

#End Region

End Class
