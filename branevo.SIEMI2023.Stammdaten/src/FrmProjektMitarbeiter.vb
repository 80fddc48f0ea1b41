' Lets the user assign employees to a project by moving entries between two list boxes: LbSelected
' holds employees already linked to the project, and LbAll holds active employees of the current
' firm who are not linked. On load, the background colour is taken from the shared colour array
' and ProjektMitarbeiterLesen fills both lists from the database using intProjektId, so the caller
' must set that field before showing the form. The buttons and double-clicks move display strings
' between the lists, and OK and Quit only set DialogResult and close. Each entry is a plain string
' with no employee id attached.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmProjektMitarbeiter

    ''' <summary>
    ''' Project whose employees are loaded; a value of zero or less leaves LbSelected empty and
    ''' lists every active employee of the firm in LbAll.
    ''' </summary>
    Public intProjektId As Integer
    Public strProLeistungen As String
    Dim SqlString As String

    ''' <summary>
    ''' Set to True by MouseDown and back to False by MouseUp in either list box.
    ''' </summary>
    Dim MouseIsDown As Boolean = False

    Private Sub FrmProjektMitarbeiter_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' FromArgb takes its four values in alpha, red, green, blue order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ProjektMitarbeiterLesen(intProjektId)
    End Sub

    ''' <summary>
    ''' When a project id is given, it runs two queries in order: the project's employees go into
    ''' LbSelected, and their ids then exclude those employees from LbAll. Otherwise only LbAll is
    ''' filled.
    ''' </summary>
    Private Sub ProjektMitarbeiterLesen(ByVal intProID As Integer)

        Dim MyReader As SqlDataReader
        Dim MyConnection As New SqlConnection

        Dim sqlCmd As New SqlCommand
        Dim MName As String
        Dim MitarbeiterIdInList As String = ""


        If intProID > 0 Then

            '---------------- alle Mitarbeiter zu diesem Projekt  -----------------------------
            SqlString = "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.Kurzzeichen, mAdressen.Vorname, mAdressen.Name From mMitarbeiter "
            SqlString += " Inner Join mAdressen on mAdressen.AdressenId = mMitarbeiter.AdressenId "
            SqlString += " Inner Join mProjekteMitarbeiter on mMitarbeiter.MitarbeiterId = mProjekteMitarbeiter.MitarbeiterId WHERE"
            ' The firm and project ids are concatenated directly into the SQL text.
            SqlString += " mMitarbeiter.FirmaID = " & gFirma & " AND mProjekteMitarbeiter.ProjekteId= " & intProID & " Order By mMitarbeiter.Kurzzeichen"

            MyConnection.ConnectionString = myConnectionString
            ' Open is outside the Try, so a failed connection is not reported by the MsgBox
            ' handler below.
            MyConnection.Open()

            Try
                sqlCmd.Connection = MyConnection
                sqlCmd.CommandText = SqlString
                MyReader = sqlCmd.ExecuteReader

                LbSelected.Items.Clear()
                MitarbeiterIdInList = ""

                If MyReader.HasRows = True Then
                    While MyReader.Read

                        ' Builds "Kurzzeichen<Tab>Vorname Name", or only Name when Vorname is NULL
                        ' or empty. For example, AB, Anna, Berg gives "AB<Tab>Anna Berg", while a
                        ' NULL Vorname gives "AB<Tab>Berg". A NULL in column 1 or 3 makes
                        ' GetString throw, which ends the loop in the Catch.
                        MName = MyReader.GetString(1) : MName += ControlChars.Tab
                        If MyReader.IsDBNull(2) Then
                            MName += MyReader.GetString(3)
                        Else
                            If MyReader.GetString(2) = "" Then
                                MName += MyReader.GetString(3)
                            Else
                                MName += MyReader.GetString(2) & " " & MyReader.GetString(3)
                            End If
                        End If

                        LbSelected.Items.Add(MName)
                        ' Collects ids as a comma list, for example "3,7,12,".
                        MitarbeiterIdInList += MyReader.GetInt32(0) & ","

                    End While
                    ' Drops the trailing comma. This runs only when rows were read, so the length
                    ' is at least 2 and the cut never goes negative.
                    MitarbeiterIdInList = Strings.Left(MitarbeiterIdInList, MitarbeiterIdInList.Length - 1)
                End If
                MyReader.Close()
            Catch MyEXception As Exception
                MsgBox(MyEXception.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            End Try
            ' The same connection and command objects are reused for the second query after
            ' closing.
            MyConnection.Close()

            '---------------- Alle Mitarbeiter -----------------------------
            SqlString = "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.Kurzzeichen, mAdressen.Vorname, mAdressen.Name From mMitarbeiter "
            SqlString += " Inner Join mAdressen on mAdressen.AdressenId = mMitarbeiter.AdressenId WHERE "
            ' The Status '0' filter applies only to LbAll; assigned employees are listed whatever
            ' their status.
            SqlString += "mMitarbeiter.Status = '0' AND "
            ' The exclusion clause is added only when ids were found, because "not in ()" would be
            ' invalid SQL. If the first query failed, the list is empty and all active employees
            ' appear.
            If MitarbeiterIdInList.Trim.Length > 0 Then
                SqlString += "mMitarbeiter.MitarbeiterId not in (" & MitarbeiterIdInList & ") AND "
            End If
            SqlString += "mMitarbeiter.FirmaID = " & gFirma & " Order By mMitarbeiter.Kurzzeichen"

            MyConnection.ConnectionString = myConnectionString
            MyConnection.Open()

            Try
                sqlCmd.Connection = MyConnection
                sqlCmd.CommandText = SqlString
                MyReader = sqlCmd.ExecuteReader

                LbAll.Items.Clear()

                While MyReader.Read

                    MName = MyReader.GetString(1) : MName += ControlChars.Tab
                    If MyReader.IsDBNull(2) Then
                        MName += MyReader.GetString(3)
                    Else
                        If MyReader.GetString(2) = "" Then
                            MName += MyReader.GetString(3)
                        Else
                            MName += MyReader.GetString(2) & " " & MyReader.GetString(3)
                        End If
                    End If

                    LbAll.Items.Add(MName)

                End While
                MyReader.Close()
            Catch MyEXception As Exception
                MsgBox(MyEXception.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            End Try
            MyConnection.Close()


        Else

            ' With no project, nothing is preselected.
            LbSelected.Items.Clear()

            '---------------- Alle Mitarbeiter -----------------------------
            SqlString = "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.Kurzzeichen, mAdressen.Vorname, mAdressen.Name From mMitarbeiter "
            SqlString += "Inner Join mAdressen on mAdressen.AdressenId = mMitarbeiter.AdressenId WHERE "
            SqlString += "mMitarbeiter.Status = '0' AND "
            SqlString += "mMitarbeiter.FirmaID = " & gFirma & " Order By mMitarbeiter.Kurzzeichen"

            MyConnection.ConnectionString = myConnectionString
            MyConnection.Open()

            Try
                sqlCmd.Connection = MyConnection
                sqlCmd.CommandText = SqlString
                MyReader = sqlCmd.ExecuteReader

                LbAll.Items.Clear()

                If MyReader.HasRows = True Then
                    While MyReader.Read

                        MName = MyReader.GetString(1) : MName += ControlChars.Tab
                        If MyReader.IsDBNull(2) Then
                            MName += MyReader.GetString(3)
                        Else
                            If MyReader.GetString(2) = "" Then
                                MName += MyReader.GetString(3)
                            Else
                                MName += MyReader.GetString(2) & " " & MyReader.GetString(3)
                            End If
                        End If

                        LbAll.Items.Add(MName)

                    End While
                End If
                MyReader.Close()
            Catch MyEXception As Exception
                MsgBox(MyEXception.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            End Try
            MyConnection.Close()

        End If

    End Sub

    Private Sub BtnSelOne_Click(ByVal sender As System.Object, ByVal e As _
     System.EventArgs) Handles btnSelOne.Click


        ' The array is sized before the count check; with no selection the upper bound is -1,
        ' giving an empty array. The selection is copied first because removing items from LbAll
        ' changes SelectedItems during the loop.
        Dim selObjects(LbAll.SelectedItems.Count - 1) As Object, I As Object

        If LbAll.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        LbAll.SelectedItems.CopyTo(selObjects, 0)
        For Each I In selObjects
            ' With Option Strict off, this comparison also skips entries equal to an empty string.
            If Not I = Nothing Then
                LbSelected.Items.Add(I)
                LbAll.Items.Remove(I)
                ' Setting Sorted to True sorts the items moved in so far, and later additions are
                ' inserted in sort order.
                LbSelected.Sorted = True
            End If
        Next
    End Sub

    Private Sub BtnDelOne_Click(ByVal sender As System.Object, ByVal e As _
     System.EventArgs) Handles BtnDelOne.Click

        ' Mirror of BtnSelOne_Click, moving the selected entries from LbSelected back to LbAll.
        Dim selObjects(LbSelected.SelectedItems.Count - 1) As Object, I As Object

        If LbSelected.SelectedItems.Count <= 0 Then
            Exit Sub

        End If

        LbSelected.SelectedItems.CopyTo(selObjects, 0)
        For Each I In selObjects
            If Not I = Nothing Then
                LbAll.Items.Add(I)
                LbSelected.Items.Remove(I)
                LbAll.Sorted = True
            End If
        Next
    End Sub

    Private Sub BtnDelAll_Click(ByVal sender As System.Object, ByVal e As _
     System.EventArgs) Handles BtnDelAll.Click
        Dim intI As Integer

        ' The wait cursor is only a visual hint while the items are copied.
        Cursor.Current = Cursors.AppStarting

        ' Copies every entry by index, then clears the source in one step, so the indices stay
        ' valid during the loop.
        For intI = 0 To LbSelected.Items.Count - 1
            LbAll.Items.Add(LbSelected.Items(intI))
        Next
        LbSelected.Items.Clear()

    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As _
     System.EventArgs) Handles BtnQuit.Click
        ' Abort tells the caller to ignore the list contents.
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As _
     System.EventArgs) Handles BtnOK.Click
        ' OK signals that the caller may take the assignment from LbSelected.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

#Region "Drag Drop"

    Private Sub LbAll_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseDown
        MouseIsDown = True
    End Sub
    Private Sub LbSelected_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseDown

        MouseIsDown = True
    End Sub


    Private Sub Lb_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) _
   Handles LbSelected.DragEnter, LbAll.DragEnter

    End Sub
    Private Sub LbSelected_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles LbSelected.DragDrop

    End Sub

    Private Sub LbAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) _
Handles LbAll.DragDrop

    End Sub

    Private Sub LbAll_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseMove

    End Sub

    Private Sub LbSelected_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseMove

    End Sub


    Private Sub LbAll_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseUp

        MouseIsDown = False

    End Sub
    Private Sub LbSelected_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseUp

        MouseIsDown = False

    End Sub

#End Region

    Private Sub BtnSelAll_Click(sender As Object, e As EventArgs) Handles BtnSelAll.Click

        Dim intI As Integer

        Cursor.Current = Cursors.AppStarting

        ' Same pattern as BtnDelAll_Click in the other direction.
        For intI = 0 To LbAll.Items.Count - 1
            LbSelected.Items.Add(LbAll.Items(intI))
        Next
        LbAll.Items.Clear()
    End Sub

    Private Sub LbAll_DoubleClick(sender As Object, e As EventArgs) Handles LbAll.DoubleClick
        ' A double-click reuses the button handler, so it moves every selected entry, not only the
        ' one clicked.
        BtnSelOne_Click(sender, e)
    End Sub

    Private Sub LbSelected_DoubleClick(sender As Object, e As EventArgs) Handles LbSelected.DoubleClick
        ' Same as BtnDelOne_Click for the clicked list.
        BtnDelOne_Click(sender, e)
    End Sub

    Private Sub FrmProjektMitarbeiter_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested
        Dim strName As String

        ' The topic name is derived from the form's Name, for example "FrmProjektMitarbeiter.htm",
        ' inside the help file HilfeDatei.
        strName = Me.Name & ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strName)
    End Sub

End Class
