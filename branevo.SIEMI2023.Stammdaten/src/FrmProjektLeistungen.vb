' Dialog that lets the user assign services to one project by moving entries between two list
' boxes. On load it colours itself from the shared colour array, sets its title to the current
' project name and calls LeistungenLesen. That method fills LbSelected with the services already
' linked to intProjektId and LbAll with the remaining unblocked services of the current company.
' The move buttons, double-clicks and select/deselect-all buttons shift entries between the lists.
' Each entry is a string of code, tab and description, so the service id is not kept in the list,
' and OK or Quit close the form with DialogResult OK or Abort.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Public Class FrmProjektLeistungen

    ''' <summary>
    ''' Project whose services are loaded; it must be set before the form is shown, since Load reads
    ''' it. Zero or less means no project, and then every unblocked service goes into LbAll.
    ''' </summary>
    Public intProjektId As Integer
    Public strProLeistungen As String
    ''' <summary>
    ''' Holds the SQL text of the latest query in LeistungenLesen; it is rebuilt from scratch before
    ''' each command.
    ''' </summary>
    Private SqlString As String
    ''' <summary>
    ''' Set by MouseDown and cleared by MouseUp on either list box.
    ''' </summary>
    Dim MouseIsDown As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmProjektLeistungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Color.FromArgb with four values takes alpha, red, green and blue in that order, so the
        ' shared array must hold them that way.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), _
                                 myArrColorBackColor(1), _
                                 myArrColorBackColor(2), _
                                 myArrColorBackColor(3))

        Me.Text = "Leistungen für " & gProjektBezeichnungMZ

        ' Runs after InitializeComponent in the constructor, so both list boxes exist when they
        ' are filled.
        LeistungenLesen(intProjektId)
    End Sub
    ' +-----------------------------------------------------------------------------------
    ' | Auswahllisten füllen
    ' +-----------------------------------------------------------------------------------
    Private Sub LeistungenLesen(ByVal intProID As Integer)
        ' Both list fills share one connection and one command object, which are opened and closed
        ' once per query.
        Dim sCurID As String
        Dim tempLst As String = ""
        Dim conDefault As New SqlConnection
        Dim cmd1 As New SqlCommand
        Dim mySQlReader As SqlDataReader

        ' For a real project two queries run in order: the linked services first, then the rest,
        ' because the second query needs the ids collected by the first.
        If intProID > 0 Then
            SqlString = "Select mLeistungen.LeistungenId, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung " &
                        "From mLeistungen "
            SqlString &= " Inner Join mProjekteLeistungen on mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId WHERE"
            ' The inner join limits the rows to services that have an mProjekteLeistungen record
            ' for this project; the company filter further limits them to gFirma.
            SqlString &= " mLeistungen.FirmaID = " & gFirma & " AND " &
                         "mProjekteLeistungen.ProjekteId= " & intProID &
                          " Order By LeistungenCode"

            conDefault.ConnectionString = myConnectionString
            conDefault.Open()
            Try
                cmd1.Connection = conDefault
                cmd1.CommandText = SqlString

                mySQlReader = cmd1.ExecuteReader

                LbSelected.Items.Clear()
                tempLst = ""

                If mySQlReader.HasRows Then
                    Do While mySQlReader.Read

                        ' Column 1, the code, is read as an integer and turned into text, so an
                        ' entry looks like code, tab, description. Column 0, the id, goes only
                        ' into tempLst.
                        sCurID = mySQlReader.GetInt32(1)
                        sCurID &= Chr(9)
                        sCurID &= mySQlReader.GetString(2)
                        LbSelected.Items.Add(sCurID)
                        tempLst &= mySQlReader.GetInt32(0) & ","

                    Loop
                    ' Drops the trailing comma: ids 4 and 7 give "4,7," and then "4,7". This only
                    ' runs when rows were read, so an empty tempLst is never shortened.
                    tempLst = Strings.Left(tempLst, tempLst.Length - 1)
                End If
                mySQlReader.Close()
            Catch exp As Exception
                ' Errors are shown and swallowed, so the Close below still runs and the second
                ' query still follows.
                MsgBox(exp.Message, MsgBoxStyle.Critical, Nothing)
            End Try
            conDefault.Close()
            SqlString = "Select LeistungenId, LeistungenCode, Bezeichnung " &
                        "From mLeistungen " &
                        "Where "
            SqlString &= "Gesperrt = '0' AND "
            ' With no linked services the NOT IN clause is left out entirely, so the query never
            ' contains an empty list.
            If tempLst.Trim.Length > 0 Then
                SqlString &= "LeistungenId not in (" & tempLst & ") AND "
            End If
            SqlString &= "FirmaID = " & gFirma & " Order By LeistungenCode"

            ' The same connection object is reopened after Close, and the command is pointed at it
            ' again before it runs.
            conDefault.ConnectionString = myConnectionString
            conDefault.Open()
            Try
                cmd1.Connection = conDefault

                cmd1.CommandText = SqlString

                mySQlReader = cmd1.ExecuteReader

                LbAll.Items.Clear()

                Do While mySQlReader.Read
                    sCurID = mySQlReader.GetInt32(1)
                    sCurID &= Chr(9)
                    sCurID &= mySQlReader.GetString(2)

                    LbAll.Items.Add(sCurID)
                Loop
                mySQlReader.Close()
            Catch exp As Exception
                MsgBox(exp.Message, MsgBoxStyle.Critical, Nothing)
            End Try
            conDefault.Close()

        Else

            ' No project: nothing is linked yet, so the selected list is emptied and every
            ' unblocked service of the company is offered in LbAll.
            LbSelected.Items.Clear()

            SqlString = "Select LeistungenId, LeistungenCode, Bezeichnung " &
                        "From mLeistungen " &
                        "Where "
            SqlString &= "Gesperrt = '0' AND "
            SqlString &= "FirmaID = " & gFirma & " Order By LeistungenCode"

            conDefault.ConnectionString = myConnectionString

            conDefault.Open()
            Try
                cmd1.Connection = conDefault

                cmd1.CommandText = SqlString

                mySQlReader = cmd1.ExecuteReader

                LbAll.Items.Clear()

                Do While mySQlReader.Read
                    sCurID = mySQlReader.GetInt32(1)
                    sCurID &= Chr(9)
                    sCurID &= mySQlReader.GetString(2)

                    LbAll.Items.Add(sCurID)
                Loop
                mySQlReader.Close()
            Catch exp As Exception
                MsgBox(exp.Message, MsgBoxStyle.Critical, Nothing)
            End Try
            conDefault.Close()

        End If

    End Sub
    ' +----------------------------------------------------------------------------------
    ' | Einzelnen Eintrag selektieren
    ' +----------------------------------------------------------------------------------
    Private Sub BtnSelOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSelOne.Click
        If LbAll.SelectedItems.Count > 0 Then
            ' The selection is copied into an array first, because removing items from LbAll
            ' changes its SelectedItems collection while the loop runs.
            Dim listOfSelectedItems(LbAll.SelectedItems.Count - 1) As Object
            Dim tmpListName As Object

            LbAll.SelectedItems.CopyTo(listOfSelectedItems, 0)

            For Each tmpListName In listOfSelectedItems
                ' Items equal to Nothing are skipped; under VB's comparison rules an empty string
                ' also counts as equal to Nothing.
                If Not tmpListName = Nothing Then
                    LbSelected.Items.Add(tmpListName)
                    LbAll.Items.Remove(tmpListName)
                    ' Sorting is by text, so an entry starting with 10 lands before one starting
                    ' with 9.
                    LbSelected.Sorted = True
                End If
            Next
        End If
    End Sub
    ' +-----------------------------------------------------------------------------------------
    ' | Einzelnen Eintrag deselektieren
    ' +------------------------------------------------------------------------------------------
    Private Sub BtnDelOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelOne.Click
        If LbSelected.SelectedItems.Count > 0 Then
            Dim listOfSelectedItems(LbSelected.SelectedItems.Count - 1) As Object
            Dim tmpListName As Object

            ' Same copy-then-move pattern as BtnSelOne_Click, in the other direction.
            LbSelected.SelectedItems.CopyTo(listOfSelectedItems, 0)

            For Each tmpListName In listOfSelectedItems
                If Not tmpListName = Nothing Then
                    LbAll.Items.Add(tmpListName)
                    LbSelected.Items.Remove(tmpListName)
                    LbAll.Sorted = True
                End If

            Next
        End If
    End Sub
    ' +----------------------------------------------------------------------------------
    ' | Alle Einträge deselektieren
    ' +----------------------------------------------------------------------------------
    Private Sub BtnDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelAll.Click
        Dim i As Integer

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        ' Entries are appended in LbSelected order; LbAll only re-sorts them if its Sorted flag
        ' was already set by an earlier single move.
        For i = 0 To LbSelected.Items.Count - 1
            LbAll.Items.Add(LbSelected.Items.Item(i))
        Next i

        ' Clearing after the loop, not inside it, keeps the indexes valid while the items are
        ' copied.
        LbSelected.Items.Clear()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ' +----------------------------------------------------------------------------------
    ' | Schliesfunktion
    ' +----------------------------------------------------------------------------------
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        ' Abort, as against OK in BtnOK_Click, lets the code that opened the dialog tell a cancel
        ' from a confirm.
        Me.DialogResult = Windows.Forms.DialogResult.Abort

        Me.Close()

    End Sub

    ' +----------------------------------------------------------------------------------
    ' | Schliesfunktion
    ' +----------------------------------------------------------------------------------
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ' +----------------------------------------------------------------------------------
    ' | Handlers für Drag and Drop
    ' +----------------------------------------------------------------------------------
    Private Sub LbAll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseDown
        MouseIsDown = True
    End Sub
    Private Sub LbSelected_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseDown
        MouseIsDown = True
    End Sub

    Private Sub Lb_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbSelected.DragEnter, LbAll.DragEnter

    End Sub

    Private Sub LbSelected_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbSelected.DragDrop

    End Sub

    Private Sub LbAll_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbAll.DragDrop

    End Sub

    Private Sub LbAll_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseMove

    End Sub
    Private Sub LbSelected_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseMove

    End Sub

    Private Sub LbAll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseUp
        MouseIsDown = False
    End Sub

    Private Sub LbSelected_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseUp
        MouseIsDown = False
    End Sub
    '-----------------------------------------------------------------------------------------------
    ' Alle auswählen
    '-----------------------------------------------------------------------------------------------
    Private Sub BtnSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelAll.Click
        Dim i As Integer

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting
        ' Mirror of BtnDelAll_Click: copy every entry across, then clear the source list once at
        ' the end.
        For i = 0 To LbAll.Items.Count - 1
            LbSelected.Items.Add(LbAll.Items.Item(i))
        Next i

        LbAll.Items.Clear()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub LbAll_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbAll.DoubleClick
        ' The double-clicked entry is already selected at this point, so the single-move handler
        ' moves it together with any other selected entries.
        BtnSelOne_Click(sender, e)

    End Sub

    Private Sub LbSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbSelected.DoubleClick
        ' Double-clicking in LbSelected reuses the single-move handler to send the selected
        ' entries back to LbAll.
        BtnDelOne_Click(sender, e)
    End Sub

    Private Sub FrmProjektLeistungen_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim strCompl As String = Me.Name & ".htm"
        ' The help topic is the form's Name plus .htm inside the help file HilfeDatei.
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strCompl)

    End Sub
End Class
