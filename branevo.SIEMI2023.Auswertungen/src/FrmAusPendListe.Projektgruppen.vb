' Code behind the pending-items list report form: it fills the item-type combo and the
' project-group list from SQL Server and keeps the paired project name/number combos for the from
' and to range in step. Project groups move between the list box and a positional status string,
' held in strProGru. ProjektGruppenZuString turns the list into that string, FrmProjektGruppen
' edits it, and ProjektGruppenLesen turns it back into list entries of the form code, tab,
' description. On close, the form reports its title to the IFormAction ancestor of its MDI parent.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills CmbArt with an empty first entry, so that no type can be chosen, followed by every Art
    ''' whose Status is '0', sorted alphabetically.
    ''' </summary>
    Private Sub PopulatePendenzArten()
        Dim mySqlConnection As New SqlConnection
        Dim mySqlCmd As New SqlCommand
        Dim myDataReader As SqlDataReader
        Dim sqlEx As SqlException

        sqlString = "SELECT Art from mPendenzArten where "
        sqlString &= " Status='0'"
        sqlString &= " ORDER BY Art"

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            mySqlCmd.Connection = mySqlConnection
            mySqlCmd.CommandText = sqlString
            myDataReader = mySqlCmd.ExecuteReader
            CmbArt.Items.Clear()
            ' füllt eine Liste der Pendenzen-Arten
            CmbArt.Items.Add("")
            While myDataReader.Read()
                CmbArt.Items.Add(myDataReader.GetString(0))
            End While
            myDataReader.Close()
        Catch sqlEx
            MsgBox(sqlEx.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            mySqlConnection.Close()
            mySqlConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Selects in CmbVonPro the entry with the same DataValue as the one chosen in CmbVonProNr. The
    ''' search has no upper bound, so a matching entry must exist. With nothing selected, focus goes
    ''' back to the number combo.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        Dim vorSelectedProCode, Code As Integer

        If Not IsNothing(CmbVonProNr.SelectedItem) Then
            vorSelectedProCode = CmbVonProNr.SelectedItem.DataValue
            Code = 0
            While CmbVonPro.Items(Code).DataValue <> vorSelectedProCode
                Code += 1
            End While
            CmbVonPro.SelectedItem = CmbVonPro.Items(Code)
        Else
            CmbVonProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of SetVonProjekteCodeItem: copies the CmbVonPro selection into CmbVonProNr by
    ''' matching DataValue.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        Dim vorSelectedProCode, Code As Integer

        If Not IsNothing(CmbVonPro.SelectedItem) Then
            vorSelectedProCode = CmbVonPro.SelectedItem.DataValue
            Code = 0
            While CmbVonProNr.Items(Code).DataValue <> vorSelectedProCode
                Code += 1
            End While
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(Code)
        Else
            CmbVonPro.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same matching for the to range, from CmbBisProNr into CmbBisPro.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        Dim vorSelectedProCode, Code As Integer

        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            vorSelectedProCode = CmbBisProNr.SelectedItem.DataValue
            Code = 0
            While CmbBisPro.Items(Code).DataValue <> vorSelectedProCode
                Code += 1
            End While
            CmbBisPro.SelectedItem = CmbBisPro.Items(Code)
        Else
            CmbBisProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same matching for the to range, from CmbBisPro into CmbBisProNr.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        Dim vorSelectedProCode, Code As Integer

        If Not IsNothing(CmbBisPro.SelectedItem) Then
            vorSelectedProCode = CmbBisPro.SelectedItem.DataValue
            Code = 0
            While CmbBisProNr.Items(Code).DataValue <> vorSelectedProCode
                Code += 1
            End While
            CmbBisProNr.SelectedItem = CmbBisProNr.Items(Code)
        Else
            CmbBisPro.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The CbUmbruch option is offered only while a choice other than RbKeine is checked.
    ''' </summary>
    Private Sub RbKeine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbKeine.CheckedChanged
        If RbKeine.Checked = True Then
            CbUmbruch.Visible = False
        Else
            CbUmbruch.Visible = True
        End If
    End Sub

    Private Sub FrmAusPendListe_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim VMDIParent As Common.IFormAction
            ' Only a NotImplementedException from the parent lookup or the call is caught and
            ' shown as information.
            VMDIParent = GetMIDParent(Me.MdiParent)
            VMDIParent.MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the Parent chain recursively, and each level overwrites its own match with the result
    ''' from its parent. The value returned is therefore the topmost ancestor when that one
    ''' implements IFormAction, and otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Windows.Forms.Control) As Common.IFormAction
        Dim parentfrm As Common.IFormAction = Nothing
        If TypeOf ctrl Is Common.IFormAction Then
            parentfrm = ctrl
        End If
        If ctrl.Parent IsNot Nothing Then parentfrm = GetMIDParent(ctrl.Parent)

        Return parentfrm
    End Function

    Private Sub BtnProGru_Click(sender As System.Object, e As EventArgs) Handles BtnProGru.Click
        Dim frm As FrmProjektGruppen
        Cursor.Current = Cursors.AppStarting
        ' The current list is serialized first so the dialog opens with the groups already shown
        ' here. Only an OK result reads the edited string back and rebuilds the list.
        strProGru = ProjektGruppenZuString()
        frm = New FrmProjektGruppen
        frm.strPProGru = strProGru
        Cursor.Current = Cursors.Default
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strProGru = frm.strPProGru
            ProjektGruppenLesen(strProGru)
            Me.LbProjektGruppen.Refresh()
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Starts from LeereProjektgruppe() and writes each entry's status character at the position
    ''' given by its first two characters. For example, an entry "05X…" gives Left(s, 4) &amp; "X"
    ''' &amp; Right(s, 35). This keeps 40 characters, so the base string is expected to be 40 long.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim strPGruppen As String
        Dim intIndex As Integer
        Dim intPGCode As Integer
        Dim chPGStatus As String

        strPGruppen = LeereProjektgruppe()
        intPGCode = 0
        chPGStatus = ""

        For intIndex = 0 To LbProjektGruppen.Items.Count - 1
            ' An empty entry keeps the code and status of the previous entry, so that position is
            ' written again.
            If Not LbProjektGruppen.Items(intIndex) = "" Then
                intPGCode = Strings.Left(LbProjektGruppen.Items(intIndex), 2)
                chPGStatus = Mid(LbProjektGruppen.Items(intIndex), 3, 1)
            End If
            strPGruppen = Strings.Left(strPGruppen, intPGCode - 1) & chPGStatus & Strings.Right(strPGruppen, 40 - intPGCode)
        Next

        ProjektGruppenZuString = strPGruppen

    End Function

    Private Sub ProjektGruppenLesen(strProjektGruppen As String)
        Dim mySqlConnection As New SqlConnection
        Dim mySqlCmd As New SqlCommand
        Dim myDataReader As SqlDataReader
        Dim sqlEx As SqlException
        Dim strListe As String
        Dim ProjekteGruppen As String

        ProjekteGruppen = ""

        ' An empty input is replaced by the empty group template before it is converted into the
        ' code list for the IN clause.
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If
        If Not strProjektGruppen Is "" Then
            ProjekteGruppen = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        If Not ProjekteGruppen Is "" Then
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            ' Only FirmaId is passed as a parameter. The group codes from ProjektGruppenReturn are
            ' placed directly inside the IN (...) parentheses.
            sqlString = sqlString + "FirmaID = @FirmaId " & " and Code In " & "(" & ProjekteGruppen & ") Order By Code"

            mySqlConnection.ConnectionString = myConnectionString
            mySqlConnection.Open()

            'QUERY AUSFÜHREN ***************************************
            Try
                mySqlCmd.Connection = mySqlConnection
                mySqlCmd.CommandText = sqlString

                mySqlCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myDataReader = mySqlCmd.ExecuteReader

                'Die Listbox LbProjektGruppen wird mit den Projektgruppen gefüllt
                LbProjektGruppen.Items.Clear()
                While myDataReader.Read()
                    ' Each list entry is the Code, a tab, then the Beschreibung. Both columns are
                    ' read with GetString, so both must be non-null strings.
                    strListe = myDataReader.GetString(1)
                    strListe &= vbTab
                    strListe &= myDataReader.GetString(2)
                    LbProjektGruppen.Items.Add(strListe)
                End While
                myDataReader.Close()
            Catch sqlEx
                MsgBox(sqlEx.Message)
            Finally
                mySqlCmd.Dispose()
                mySqlConnection.Close()
            End Try
        Else
            ' With no group codes, the list is simply emptied and no query runs.
            LbProjektGruppen.Items.Clear()
        End If

        mySqlCmd.Dispose()
        mySqlConnection.Close()

    End Sub
End Class
