' Edits a caller-supplied address group string, strPAdrgru, in which each character position holds
' one group and a dot marks an unused position. It does this by showing the groups of the current
' firm from mAdressenGruppen in two list boxes. Load restores the window geometry from the
' registry and calls Adressgruppen, which turns the string into quoted codes via
' AdressGruppenReturn and splits the table rows between LbSelected and LbAll. Buttons,
' double-clicks and drag and drop move items between the two lists. On OK, TestMehrfachWahl
' rejects two groups for one position, and AdressGruppenZuString writes the selection back into
' strPAdrgru before the form closes with DialogResult.OK.
Imports Infragistics.Win.Misc
Imports Microsoft.Win32

Public Class FrmAdressgruppen
    Private SqlString As String
    ''' <summary>
    ''' Serves as both input and result: Load reads it to preselect groups, and it is overwritten
    ''' only when OK passes the duplicate check. Quit, or closing the window any other way, leaves
    ''' the value the caller set.
    ''' </summary>
    Public strPAdrgru As String
    Public strPSuchschluessel As String

    ''' <summary>
    ''' Restores position, size and window state saved by FormClosing, then fills both lists from
    ''' strPAdrgru.
    ''' </summary>
    Private Sub FrmAdressgruppen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Left As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim WindowState As Integer
        Dim strSoftware As String
        Dim RegistryName As String
        Dim rkey As RegistryKey

        strSoftware = gSoftware
        RegistryName = gPfadReg

        ' Any runtime error from here on, such as a missing key or value, jumps to L0 inside the
        ' Else branch, so a failed read still ends with the default geometry.
        On Error GoTo L0

        ' When the lookup under the SIEMI2023 name fails, both the software name and the registry
        ' path switch to the gSoftwareVV and gPfadRegVV pair for the read below.
        If Not FuncRegistry("CurrentUser", "Adressgruppen", "WindowState", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            RegistryName = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "Adressgruppen", "WindowState", strSoftware) Then
            rkey = Registry.CurrentUser.OpenSubKey(RegistryName & "Adressgruppen", True)

            Left = rkey.GetValue("Left")
            Top = rkey.GetValue("Top")
            Width = rkey.GetValue("Width")
            Height = rkey.GetValue("Height")
            WindowState = rkey.GetValue("WindowState")
            rkey.Close()
        Else


' Defaults are the top-left corner, 700 by 400 pixels, and WindowState code 2, which the Select
' below maps to Normal.
L0:
            RegistryName = ""
            Left = 0
            Top = 0
            Width = 700
            Height = 400
            WindowState = 2
        End If

        Me.Left = Left
        Me.Top = Top
        Me.Width = Width
        Me.Height = Height
        ' These codes match those FormClosing writes: 0 is maximized, 1 is minimized, 2 is normal.
        ' Any other stored number falls back to Normal.
        Select Case WindowState
            Case 0
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Case 1
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Case 2
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Case Else
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End Select

        Call Adressgruppen(strPAdrgru)
    End Sub

    Private Sub FrmAdressgruppen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim rkey As Microsoft.Win32.RegistryKey

        ' Always writes under gPfadReg, whichever of the two paths Load read from.
        rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "Adressgruppen", True)

        rkey.SetValue("Top", Me.Top)
        rkey.SetValue("Left", Me.Left)
        rkey.SetValue("Width", Me.Width)
        rkey.SetValue("Height", Me.Height)
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            rkey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            rkey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            rkey.SetValue("WindowState", 2)
        End If
        rkey.Close()
    End Sub

    ''' <summary>
    ''' Fills LbSelected with the groups whose codes the string names and LbAll with the firm's
    ''' other groups, each item as Code, tab, Beschreibung and ordered by Code. An empty argument is
    ''' replaced by LeereAdressgruppe(). If that still yields no codes, LbSelected is cleared and
    ''' every group of the firm goes to LbAll.
    ''' </summary>
    Private Sub Adressgruppen(ByVal strAdressGruppen As String)

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim strstring2 As String
        Dim strselstring As String = ""

        If strAdressGruppen = "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If

        If strAdressGruppen <> "" Then
            strselstring = AdressGruppenReturn(strAdressGruppen.Trim)
        End If

        ' strselstring is the quoted code list, for example '03A', '07B', inserted into the In and
        ' Not In clauses so that each group lands in one list or the other.
        If strselstring <> "" Then
            'LbSelected aufbauen
            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            SqlString += "FirmaID = @FirmaId and Code In (" & strselstring & ") Order By Code"

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                ' Only columns 1 and 2 are read below, so Code and Beschreibung must be non-null
                ' strings; AdressenGruppenId is fetched but never shown.
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                reader = myCommand.ExecuteReader()
                LbSelected.Items.Clear()
                While reader.Read
                    strstring2 = reader.GetString(1)
                    strstring2 += Chr(9)
                    strstring2 += reader.GetString(2)
                    LbSelected.Items.Add(strstring2)
                End While
                reader.Close()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                myConnection.Close()
            End Try

            'LbAll aufbauen
            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            SqlString += "FirmaID = @FirmaId2 and Code Not In (" & strselstring & ") Order By Code"

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                ' myCommand is reused, so its Parameters collection still holds @FirmaId from the
                ' first query; a new name avoids adding a second parameter with the same name.
                myCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                reader = myCommand.ExecuteReader()
                LbAll.Items.Clear()
                While reader.Read
                    strstring2 = reader.GetString(1)
                    strstring2 += Chr(9)
                    strstring2 += reader.GetString(2)
                    LbAll.Items.Add(strstring2)
                End While
                reader.Close()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                myConnection.Close()
            End Try

        Else
            LbSelected.Items.Clear()

            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            SqlString += "FirmaID = @FirmaId Order By Code"

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                reader = myCommand.ExecuteReader()
                LbAll.Items.Clear()
                While reader.Read
                    strstring2 = reader.GetString(1)
                    strstring2 += Chr(9)
                    strstring2 += reader.GetString(2)
                    LbAll.Items.Add(strstring2)
                End While
                reader.Close()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                myConnection.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Turns the group string into an SQL list of codes. Every non-dot character becomes its
    ''' 1-based position as two digits followed by the character, so ..A...B gives '03A', '07B'.
    ''' Returns an empty string for empty input or a string of dots only.
    ''' </summary>
    Private Function AdressGruppenReturn(ByVal AdressGruppen As String) As String
        Dim temp As String = AdressGruppen
        Dim strsel, strtemp, strlast, strstring As String
        Dim inti As Integer


        strsel = ""
        strtemp = ""
        For inti = 0 To temp.Length - 1
            ' Right and then Left pick out the character at 1-based position inti + 1.
            strlast = Strings.Right(temp, temp.Length - inti)
            strlast = Strings.Left(strlast, 1)
            If strlast <> "." Then
                ' Adding 100 and keeping the last two digits pads the position with a zero: inti 2
                ' gives 103, so the prefix is 03. Quotes in the character are doubled for the SQL
                ' literal.
                strtemp = Strings.Right(CStr(inti + 1 + 100), 2) + strlast
                strsel = strsel + "'" + strtemp.Replace("'", "''") + "', "
            End If

        Next

        ' Trim removes the trailing space and Left drops the final comma, leaving '03A', '07B'.
        If strsel.Trim <> "" Then
            strstring = Strings.Left(strsel.Trim, Len(strsel.Trim) - 1)
        Else
            strstring = ""
        End If
        Return strstring
    End Function

    Private Sub Btnselone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelOne.Click
        Dim curObjectItem As Object
        Dim objSelectedItems() As Object

        ' The selected items are copied into an array first, because removing them from LbAll
        ' while walking SelectedItems would change that collection during the loop.
        If LbAll.SelectedIndices.Count > 0 And LbAll.SelectedItems.Count > 0 Then

            ReDim objSelectedItems(LbAll.SelectedIndices.Count - 1)
            LbAll.SelectedItems.CopyTo(objSelectedItems, 0)

            For Each SelectedItem As Object In objSelectedItems
                curObjectItem = SelectedItem

                If Not (curObjectItem = Nothing) Then
                    LbSelected.Items.Add(curObjectItem)
                    LbAll.Items.Remove(curObjectItem)
                    ' Sorted keeps LbSelected ordered by its text, which starts with the two-digit
                    ' position.
                    LbSelected.Sorted = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Btnselone_Click: moves the selected LbSelected items back to LbAll and keeps LbAll
    ''' sorted.
    ''' </summary>
    Private Sub BtnDelone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelOne.Click
        Dim objcurrentitem As Object
        Dim objselecteditem() As Object

        If LbSelected.SelectedIndices.Count > 0 And LbSelected.SelectedItems.Count > 0 Then

            ReDim objselecteditem(LbSelected.SelectedIndices.Count - 1)
            LbSelected.SelectedItems.CopyTo(objselecteditem, 0)

            For Each SelectedItem As Object In objselecteditem
                objcurrentitem = SelectedItem

                If Not (objcurrentitem = Nothing) Then
                    LbAll.Items.Add(objcurrentitem)
                    LbSelected.Items.Remove(objcurrentitem)
                    LbAll.Sorted = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reloads both lists from the database as for an empty group string, discarding every move
    ''' made since the form opened; strPAdrgru itself stays unchanged.
    ''' </summary>
    Private Sub BtnDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelAll.Click
        Call Adressgruppen("")
    End Sub

    ''' <summary>
    ''' Closes with Abort without touching strPAdrgru.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves only when no position is chosen twice. Otherwise TestMehrfachWahl has already shown
    ''' its message, and DialogResult None keeps the form open for correction.
    ''' </summary>
    Private Sub BtnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        If Not TestMehrfachWahl() Then
            strPAdrgru = AdressGruppenZuString()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If

    End Sub

    ''' <summary>
    ''' Builds the result from LbSelected, starting from LeereAdressgruppe() and writing each item's
    ''' character into its position. The splice arithmetic assumes a 60-character string.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim inti As Integer
        Dim strstring As String = LeereAdressgruppe()
        Dim intstelle As Integer = 0
        Dim strwert As String = ""

        For inti = 0 To LbSelected.Items.Count - 1
            ' An empty item keeps intstelle and strwert from the previous item, so the splice
            ' below repeats that write.
            If LbSelected.Items(inti) <> "" Then
                intstelle = CInt(Strings.Left(LbSelected.Items(inti), 2))
                strwert = Mid(LbSelected.Items(inti), 3, 1)
            End If

            ' For the item 03A, tab, description, intstelle is 3 and strwert is A. The first 2
            ' characters, then A, then the last 57 characters form the new 60-character string.
            strstring = Strings.Left(strstring, intstelle - 1) + strwert + Strings.Right(strstring, 60 - intstelle)


        Next

        Return strstring

    End Function

#Region "Drag Drop-Routinen"

    ''' <summary>
    ''' Set by a mouse press on either list and cleared on release or once a drag starts, so one
    ''' press starts at most one drag.
    ''' </summary>
    Private MouseIsDown As Boolean = False

    Private Sub LbAll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseDown
        MouseIsDown = True
    End Sub

    Private Sub LbSelected_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseDown
        MouseIsDown = True
    End Sub

    ''' <summary>
    ''' Accepts only text whose second part after ||| is the ausAll or ausSel marker that the
    ''' MouseMove handlers append, so text dragged from elsewhere shows no drop effect.
    ''' </summary>
    Private Sub Lb_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbAll.DragEnter, LbSelected.DragEnter
        'erst prüfen, ob das Ziel Text akzeptiert, wenn ja , dann
        'prüfen ob der übergebene String in Ordnung ist
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim temp As String
            Dim slist() As String

            temp = CStr(e.Data.GetData(DataFormats.Text))

            slist = Split(temp, "|||")

            If (slist.Length > 1) Then
                If slist(1) = "ausAll" Or slist(1) = "ausSel" Then
                    e.Effect = DragDropEffects.Move
                Else : e.Effect = DragDropEffects.None
                End If
            Else : e.Effect = DragDropEffects.None
            End If
        Else : e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub LbSelected_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbSelected.DragDrop
        ' The dragged group is the one selected in LbAll, so it moves as with BtnSelOne.
        If Split(CStr(e.Data.GetData(DataFormats.Text)), "|||")(1) = "ausAll" Then Btnselone_Click(sender, e)
    End Sub

    ''' <summary>
    ''' A drop acts only when it comes from LbSelected, so dropping LbAll items back onto LbAll does
    ''' nothing. The move uses the current LbSelected selection, not the dragged text.
    ''' </summary>
    Private Sub LbAll_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LbAll.DragDrop
        If Split(CStr(e.Data.GetData(DataFormats.Text)), "|||")(1) = "ausSel" Then BtnDelone_Click(sender, e)
    End Sub

    Private Sub LbAll_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseMove
        If MouseIsDown And LbAll.SelectedItem IsNot Nothing Then
            MouseIsDown = False
            ' The payload is the item text plus a marker naming the source list, which
            ' Lb_DragEnter and the DragDrop handlers check.
            LbAll.DoDragDrop(CStr(LbAll.SelectedItem) & "|||ausAll", DragDropEffects.Move)
        End If
    End Sub

    Private Sub LbSelected_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseMove
        If MouseIsDown And LbSelected.SelectedItem IsNot Nothing Then
            MouseIsDown = False
            LbSelected.DoDragDrop(CStr(LbSelected.SelectedItem) & "|||ausSel", DragDropEffects.Move)
        End If
    End Sub

    Private Sub LbAll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbAll.MouseUp
        MouseIsDown = False
    End Sub

    Private Sub LbSelected_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbSelected.MouseUp
        MouseIsDown = False
    End Sub

#End Region

    ''' <summary>
    ''' Compares the two-digit position prefix of every pair of items in LbSelected and returns True
    ''' if any position occurs more than once. A message appears for each matching pair, so three
    ''' items with prefix 05 give three messages.
    ''' </summary>
    Private Function TestMehrfachWahl() As Boolean
        Dim inti As Integer
        Dim intj As Integer
        Dim intcount As Integer
        Dim strselstring As String
        Dim blnFehler As Boolean = False

        intcount = LbSelected.Items.Count

        For inti = 0 To intcount - 1
            strselstring = Strings.Left(LbSelected.Items(inti), 2)
            For intj = 0 To intcount - 1
                ' The intj > inti test checks each unordered pair only once.
                If intj > inti Then
                    If Strings.Left(LbSelected.Items(intj), 2) = strselstring Then

                        MsgBox("Die Stelle '" & strselstring & "' wurde mehrfach ausgewählt!", MsgBoxStyle.Exclamation, "SIEMI")

                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        blnFehler = True
                    End If
                End If
            Next
        Next
        Return blnFehler

    End Function

    ''' <summary>
    ''' A double-click moves the current LbAll selection to LbSelected, as the select button does.
    ''' </summary>
    Private Sub LbAll_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LbAll.DoubleClick
        Btnselone_Click(sender, e)
    End Sub

    Private Sub LbSelected_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LbSelected.DoubleClick
        BtnDelone_Click(sender, e)
    End Sub

    Private Sub FrmAdressgruppen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Moves every item at once and then empties LbAll. Sorted is not set here, so the added items
    ''' keep LbAll's order unless LbSelected is already sorted.
    ''' </summary>
    Private Sub BtnSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelAll.Click
        Dim intI As Integer

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        For intI = 0 To LbAll.Items.Count - 1
            LbSelected.Items.Add(LbAll.Items.Item(intI))
        Next
        LbAll.Items.Clear()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
End Class
