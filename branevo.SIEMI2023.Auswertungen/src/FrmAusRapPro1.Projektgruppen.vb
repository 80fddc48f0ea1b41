' Adds behaviour to the report form for choosing the end date, the project ranges and the project
' groups. The group list box and a compact group string are converted both ways:
' ProjektGruppenZuString builds the string from the list, the FrmProjektGruppen dialog edits it,
' and ProjektGruppenLesen refills the list from SQL Server for the current firm. Paired number and
' name combos for the from and to projects are kept on the same project through their DataValue.
' On close, the MDI parent is told through IFormAction so it can update its window display.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleDialoge
Imports System.Data.SqlClient

Partial Public Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

#Region "Felder"
    'Definitionen
    'Projektgruppen

#End Region

#Region "DateTimePicker's"

    ''' <summary>
    ''' Moves the selection through the date text as three fields starting at 0, 3 and 6, so the
    ''' user edits one part at a time instead of the whole text.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        ' Left arrow at the start wraps to the field at 6; right arrow at 10 wraps back to the
        ' first field.
        If (e.KeyCode = Keys.Left) Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf (e.KeyCode = Keys.Right) Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            ' Any other key re-selects the current field; once a field's first character is
            ' numeric and the caret sits behind it (2 or 5), the selection jumps to the next
            ' field.
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub

    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        ' Snaps to a field only on the first click after another field was active; intLastField
        ' then blocks later clicks, so the user can still place the caret freely.
        If intLastField <> DtpBisDat.TabIndex Then
            ' Position 2 is caught here, so the next branch handles only 3 and 4, and 5 or more
            ' selects the four-character field at 6.
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) _
  Handles _
      CmbBisProNr.AfterEnterEditMode,
      CmbVonProNr.AfterEnterEditMode,
      CmbBisPro.AfterEnterEditMode,
      CmbVonPro.AfterEnterEditMode,
      TxtRapZusatz.AfterEnterEditMode,
      CmbBisLst.AfterEnterEditMode,
      CmbVonLst.AfterEnterEditMode,
      CmbVonMit.AfterEnterEditMode,
      CmbBisMit.AfterEnterEditMode,
      CmbAbteilung.AfterEnterEditMode,
      ComboInstalledPrinters.AfterEnterEditMode
        ' Sender is late-bound: every listed control must expose SelectionStart, SelectionLength
        ' and Text, and all text is selected on entering edit mode.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        ' Resets both ends of the date range together.
        DtpVonDat.Value = Nothing
        DtpBisDat.Value = Nothing
    End Sub

#End Region

#Region "Projektgruppen"

    '#####################################################################################################################
    '# Projektgruppen bearbeiten                                                                                         #
    '#####################################################################################################################
    Private Sub BtnProGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProGru.Click

        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        ' Serialises the current list first so the dialog opens with the groups already chosen.
        strProGru = ProjektGruppenZuString()
        Dim MyProjektGruppen As New SIEMI2023.Common.FrmProjektGruppen
        MyProjektGruppen.strPProGru = strProGru
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' On Cancel the list and strProGru keep their previous values; on OK the returned string
        ' is reloaded from the database.
        If MyProjektGruppen.ShowDialog(Me) = DialogResult.OK Then
            strProGru = MyProjektGruppen.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Turns a group string into list entries "Code&lt;Tab&gt;Beschreibung", ordered by Code and
    ''' limited to the firm in gFirma.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)

        '******************************************************************************************
        '*  Projektgruppen aus SQL-Server lesen und in ListBox schreiben.
        '******************************************************************************************

        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader
        Dim strTemp As String
        Dim strPG As String = ""

        ' An empty input is replaced by the empty template, so ProjektGruppenReturn always
        ' receives a template-shaped string.
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If strProjektGruppen IsNot "" Then
            ' The result is inserted as-is between the IN parentheses, so ProjektGruppenReturn
            ' must return a ready SQL value list; an empty result clears the list.
            strPG = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        If strPG IsNot "" Then
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            sqlString &= "FirmaID = @FirmaID and Code In (" & strPG & ")" & " Order By Code"

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = sqlString
                ' Only the firm is passed as a parameter; the codes are part of the SQL text.
                myCommand.Parameters.AddWithValue("@FirmaID", gFirma)
                myReader = myCommand.ExecuteReader()

                LbProjektGruppen.Items.Clear()
                Do While myReader.Read()
                    strTemp = myReader.GetString(1)              'Code
                    strTemp += Chr(9)
                    strTemp += myReader.GetString(2)             'Bezeichnung
                    LbProjektGruppen.Items.Add(strTemp)
                Loop
                myReader.Close()
            Catch myException As SqlException
                MsgBox(myException.Message)
            Finally
                ' Runs on success and on SqlException, which is shown in a message box and leaves
                ' the list partly filled or cleared.
                myConnection.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Builds a 40-character group string by writing one character per list entry into the empty
    ''' template.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String

        '******************************************************************************************
        '*  Projektgruppen aus dem ListBox lesen und in den Projektgruppen-String übertragen.
        '******************************************************************************************

        Dim i As Int32
        Dim strTemp As String = LeereProjektgruppe()
        Dim AnfangsPosition As Int32 = 0
        Dim strProjektGroupTemp As String = ""

        For i = 0 To LbProjektGruppen.Items.Count - 1
            If LbProjektGruppen.Items.Item(i) <> "" Then
                ' The first two characters of an entry give the 1-based position, the third the
                ' character to store, e.g. "05X<Tab>..." gives position 5 and "X".
                AnfangsPosition = Microsoft.VisualBasic.Left(LbProjektGruppen.Items.Item(i), 2)
                strProjektGroupTemp = Microsoft.VisualBasic.Mid(LbProjektGruppen.Items.Item(i), 3, 1)
            End If
            ' For position 5: Left 4 characters & "X" & Right 35 characters keeps a 40-character
            ' template at length 40 with "X" at position 5. An empty entry rewrites the previous
            ' entry's values.
            strTemp = Microsoft.VisualBasic.Left(strTemp, AnfangsPosition - 1) & strProjektGroupTemp & Microsoft.VisualBasic.Right(strTemp, 40 - AnfangsPosition)
        Next

        ' With an empty list the template comes back unchanged.
        Return strTemp

    End Function

#End Region

    ''' <summary>
    ''' Selects the project in CmbVonPro with the same DataValue as CmbVonProNr; the search relies
    ''' on that ID being present in CmbVonPro.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        If Not IsNothing(CmbVonProNr.SelectedItem) Then

            Dim ProjekteID As Int32 = CmbVonProNr.SelectedItem.DataValue

            Dim i As Integer = 0
            While CmbVonPro.Items(i).DataValue <> ProjekteID
                i += 1
            End While
            CmbVonPro.SelectedItem = CmbVonPro.Items(i)

        Else
            ' Without a selection the focus goes back to the number combo so the user picks one
            ' first.
            CmbVonProNr.Focus()

        End If
    End Sub


    ''' <summary>
    ''' Mirror of SetVonProjekteCodeItem: from the name combo to the number combo.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        If Not IsNothing(CmbVonPro.SelectedItem) Then

            Dim ProjekteID As Int32 = CmbVonPro.SelectedItem.DataValue

            Dim i As Integer = 0
            While CmbVonProNr.Items(i).DataValue <> ProjekteID
                i += 1
            End While
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(i)

        Else
            CmbVonPro.Focus()

        End If
    End Sub


    ''' <summary>
    ''' Same synchronisation for the to-range, from CmbBisProNr to CmbBisPro.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        If Not IsNothing(CmbBisProNr.SelectedItem) Then

            Dim ProjekteID As Int32 = CmbBisProNr.SelectedItem.DataValue

            Dim i As Integer = 0
            While CmbBisPro.Items(i).DataValue <> ProjekteID
                i += 1
            End While
            CmbBisPro.SelectedItem = CmbBisPro.Items(i)

        Else
            CmbBisProNr.Focus()

        End If
    End Sub


    ''' <summary>
    ''' From CmbBisPro to CmbBisProNr; without a selection CmbBisPro gets the focus.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        If Not IsNothing(CmbBisPro.SelectedItem) Then

            Dim ProjekteID As Int32 = CmbBisPro.SelectedItem.DataValue

            Dim i As Integer = 0
            While CmbBisProNr.Items(i).DataValue <> ProjekteID
                i += 1
            End While
            CmbBisProNr.SelectedItem = CmbBisProNr.Items(i)

        Else
            CmbBisPro.Focus()

        End If
    End Sub


    ''' <summary>
    ''' Builds the group caption from the descriptions; an empty list returns "".
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String

        Dim strGru As String
        Dim strAnzeige As String = ""

        If LbProjektGruppen.Items.Count > 0 Then                  ' ListItem vorhanden ??
            For i As Integer = 0 To LbProjektGruppen.Items.Count - 1
                strGru = LbProjektGruppen.Items(i)
                If strAnzeige.Length > 0 Then
                    ' Mid from 5 skips a three-character code and the tab, e.g. "05X<Tab>Nord" and
                    ' "07Y<Tab>Süd" give "Projektgruppe(n): Nord / Süd".
                    strAnzeige += " / " & Mid(strGru, 5, strGru.Length - 4)
                Else
                    strAnzeige += "Projektgruppe(n): " & Mid(strGru, 5, strGru.Length - 4)
                End If
            Next
        End If
        Return strAnzeige
    End Function

    ''' <summary>
    ''' Fills CmbLeistungenGruppen with all names from mLeistungenGruppen, sorted, with no firm
    ''' filter.
    ''' </summary>
    Private Sub PopulateLstGruppen()
        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        sqlString = "SELECT Bezeichnung from mLeistungenGruppen"
        sqlString += " ORDER BY Bezeichnung"

        myConnection.ConnectionString = SIEMI2023.Common.ModuleVariablen.myConnectionString

        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myReader = myCommand.ExecuteReader()
            CmbLeistungenGruppen.Items.Clear()
            ' The blank first entry lets the user choose no group.
            CmbLeistungenGruppen.Items.Add("")
            Do While myReader.Read()
                CmbLeistungenGruppen.Items.Add(myReader.GetSqlString(0))               'Bezeichnung
            Loop
            myReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
    End Sub

#Region "IChild / IParent"

    '#####################################################################################################################
    '# Cleanup / Close                                                                                                   #
    '#####################################################################################################################
    Private Sub FrmAusRapPro1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Reports this window's title to the IFormAction found from the MDI parent;
        ' NotImplementedException only produces an information box.
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub
    ''' <summary>
    ''' Searches upward through Parent; a parent's result overwrites the control's own match, so the
    ''' value returned comes from the topmost control in the chain, or Nothing if it does not
    ''' implement IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As SIEMI2023.Common.IFormAction
        Dim MyInterface As SIEMI2023.Common.IFormAction = Nothing
        If TypeOf ctrl Is SIEMI2023.Common.IFormAction Then
            MyInterface = CType(ctrl, SIEMI2023.Common.IFormAction)
        End If
        If Not ctrl.Parent Is Nothing Then
            MyInterface = GetMIDParent(ctrl.Parent)
        End If
        Return MyInterface
    End Function
#End Region

End Class
