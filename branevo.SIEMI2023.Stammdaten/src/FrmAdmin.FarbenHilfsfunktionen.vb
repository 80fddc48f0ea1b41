' Event handlers and helpers for the admin form. The colour buttons open a ColorDialog, apply the
' chosen colour to a tab page or marker label, and store it as A, R, G, B bytes in the matching
' four-element array. Two reset buttons write fixed ARGB sets into all five arrays and repaint the
' controls from them. The arrays and myBackColor are form-level state, so later readers see the
' last pick or reset. The SQL helpers each open their own connection from myConnectionString, run
' one parameterised statement, close it again and show a message box for the exception types they
' catch.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the picked colour in index order 0=A, 1=R, 2=G, 3=B, the same argument order
    ''' Color.FromArgb takes in the reset handlers, so the array rebuilds the colour exactly.
    ''' Cancelling the dialog leaves both the control and the array unchanged.
    ''' </summary>
    Private Sub UBFarbe1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbe1.Click
        Dim FarbDialog As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog
        FarbDialog.AllowFullOpen = True
        FarbDialog.ShowHelp = True
        If FarbDialog.ShowDialog() = DialogResult.OK Then
            TpEinstellungen.BackColor = FarbDialog.Color
            myArrColorBackColor(0) = FarbDialog.Color.A
            myArrColorBackColor(1) = FarbDialog.Color.R
            myArrColorBackColor(2) = FarbDialog.Color.G
            myArrColorBackColor(3) = FarbDialog.Color.B
            ' Holds the Color.ToString() text, such as a colour name in brackets or an A=, R=, G=,
            ' B= form. UBFarbe0 writes this field too, so it reflects whichever background picker
            ' was confirmed last.
            myBackColor = FarbDialog.Color.ToString()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as UBFarbe1, but targets TpEinstellungen1 and myArrColorBackColor1.
    ''' </summary>
    Private Sub UBFarbe0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbe0.Click
        Dim FarbDialog As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog
        FarbDialog.AllowFullOpen = True
        FarbDialog.ShowHelp = True
        If FarbDialog.ShowDialog() = DialogResult.OK Then
            TpEinstellungen1.BackColor = FarbDialog.Color
            myArrColorBackColor1(0) = FarbDialog.Color.A
            myArrColorBackColor1(1) = FarbDialog.Color.R
            myArrColorBackColor1(2) = FarbDialog.Color.G
            myArrColorBackColor1(3) = FarbDialog.Color.B
            myBackColor = FarbDialog.Color.ToString()
        End If
    End Sub
    ''' <summary>
    ''' This handler and the next two fill myArrColorMarkierung1 to 3 and recolour the matching
    ''' label. Unlike the two background pickers, they leave myBackColor untouched.
    ''' </summary>
    Private Sub UBFarbe2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbe2.Click
        Dim FarbDialog As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog
        FarbDialog.AllowFullOpen = True
        FarbDialog.ShowHelp = True
        If FarbDialog.ShowDialog() = DialogResult.OK Then
            LblMarkierung1.BackColor = FarbDialog.Color
            myArrColorMarkierung1(0) = FarbDialog.Color.A
            myArrColorMarkierung1(1) = FarbDialog.Color.R
            myArrColorMarkierung1(2) = FarbDialog.Color.G
            myArrColorMarkierung1(3) = FarbDialog.Color.B
        End If
    End Sub
    Private Sub UBFarbe3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbe3.Click
        Dim FarbDialog As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog
        FarbDialog.AllowFullOpen = True
        FarbDialog.ShowHelp = True
        If FarbDialog.ShowDialog() = DialogResult.OK Then
            LblMarkierung2.BackColor = FarbDialog.Color
            myArrColorMarkierung2(0) = FarbDialog.Color.A
            myArrColorMarkierung2(1) = FarbDialog.Color.R
            myArrColorMarkierung2(2) = FarbDialog.Color.G
            myArrColorMarkierung2(3) = FarbDialog.Color.B
        End If
    End Sub
    Private Sub UBFarbe4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbe4.Click
        Dim FarbDialog As Windows.Forms.ColorDialog = New Windows.Forms.ColorDialog
        FarbDialog.AllowFullOpen = True
        FarbDialog.ShowHelp = True
        If FarbDialog.ShowDialog() = DialogResult.OK Then
            LblMarkierung3.BackColor = FarbDialog.Color
            myArrColorMarkierung3(0) = FarbDialog.Color.A
            myArrColorMarkierung3(1) = FarbDialog.Color.R
            myArrColorMarkierung3(2) = FarbDialog.Color.G
            myArrColorMarkierung3(3) = FarbDialog.Color.B
        End If
    End Sub
    ''' <summary>
    ''' Resets all five colour arrays to fixed ARGB values, then repaints each control from its
    ''' array, so arrays and controls agree afterwards. Every alpha is 255; for example, the first
    ''' background becomes FromArgb(255, 240, 251, 255). myBackColor is not changed by either reset.
    ''' </summary>
    Private Sub UBFarbenDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbenDefault.Click
        myArrColorBackColor(0) = 255
        myArrColorBackColor(1) = 240
        myArrColorBackColor(2) = 251
        myArrColorBackColor(3) = 255
        myArrColorBackColor1(0) = 255
        myArrColorBackColor1(1) = 255
        myArrColorBackColor1(2) = 255
        myArrColorBackColor1(3) = 255
        myArrColorMarkierung1(0) = 255
        myArrColorMarkierung1(1) = 255
        myArrColorMarkierung1(2) = 224
        myArrColorMarkierung1(3) = 215
        myArrColorMarkierung2(0) = 255
        myArrColorMarkierung2(1) = 230
        myArrColorMarkierung2(2) = 255
        myArrColorMarkierung2(3) = 215
        myArrColorMarkierung3(0) = 255
        myArrColorMarkierung3(1) = 10
        myArrColorMarkierung3(2) = 159
        myArrColorMarkierung3(3) = 250
        ' Colours are built from the arrays rather than from literals, so editing a value above
        ' changes both the stored setting and the visible preview.
        TpEinstellungen.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TpEinstellungen1.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor1(0), myArrColorBackColor1(1), myArrColorBackColor1(2), myArrColorBackColor1(3))
        LblMarkierung1.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        LblMarkierung2.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
        LblMarkierung3.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
    End Sub
    ''' <summary>
    ''' Grey variant of the reset: each marker and the first background get equal R, G and B values
    ''' (192, 128, 148, 111), so they show as greys. The second background stays 255, 255, 255, and
    ''' alpha stays 255.
    ''' </summary>
    Private Sub UBFarbenDefaultSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UBFarbenDefaultSW.Click
        myArrColorBackColor(0) = 255
        myArrColorBackColor(1) = 192
        myArrColorBackColor(2) = 192
        myArrColorBackColor(3) = 192
        myArrColorBackColor1(0) = 255
        myArrColorBackColor1(1) = 255
        myArrColorBackColor1(2) = 255
        myArrColorBackColor1(3) = 255
        myArrColorMarkierung1(0) = 255
        myArrColorMarkierung1(1) = 128
        myArrColorMarkierung1(2) = 128
        myArrColorMarkierung1(3) = 128
        myArrColorMarkierung2(0) = 255
        myArrColorMarkierung2(1) = 148
        myArrColorMarkierung2(2) = 148
        myArrColorMarkierung2(3) = 148
        myArrColorMarkierung3(0) = 255
        myArrColorMarkierung3(1) = 111
        myArrColorMarkierung3(2) = 111
        myArrColorMarkierung3(3) = 111

        TpEinstellungen.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TpEinstellungen1.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor1(0), myArrColorBackColor1(1), myArrColorBackColor1(2), myArrColorBackColor1(3))
        LblMarkierung1.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        LblMarkierung2.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
        LblMarkierung3.BackColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
    End Sub

    Private Sub BtnExportAuswertungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExportAuswertungen.Click
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        Dim folderDialog As New FolderBrowserDialog()
        ' Starts the folder dialog at the trimmed path already in the text box, so reopening it
        ' returns to the last chosen folder.
        folderDialog.SelectedPath = TxtExportVerzAuswertungen.Text.Trim

        If folderDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' A backslash is appended so the stored value works as a prefix for file names; for
            ' example, D:\Out becomes D:\Out\. The text box and gVerzeichnisExportAuswertungen are
            ' updated together, and Cancel leaves both as they were.
            TxtExportVerzAuswertungen.Text = folderDialog.SelectedPath & "\"
            gVerzeichnisExportAuswertungen = TxtExportVerzAuswertungen.Text.Trim
        Else
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Walks up the Parent chain recursively, and the value coming back from the parent replaces
    ''' the control's own match. The result is therefore decided by the topmost control, the one
    ''' whose Parent is Nothing: it is returned if it implements IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim candidate As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            candidate = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            candidate = GetMIDParent(ctrl.Parent)
        End If
        Return candidate
    End Function

    ''' <summary>
    ''' Sets FAdressenId of the mAdressen row whose AdressenId equals intAdrId. The new value is
    ''' passed as a string via CStr, so AddWithValue sends it as text and the server converts it.
    ''' The key is sent as an integer. If no row matches, nothing is updated and no error occurs.
    ''' </summary>
    Private Sub UpdateAdressId(ByVal intAdrId As Integer, ByVal intAdressId As Integer)
        Dim strUpdate As String
        Dim SQLcn As New SqlConnection
        Dim SQLcmd As New SqlCommand
        strUpdate = "Update mAdressen set FAdressenId=@FAdressenId"
        strUpdate &= " Where AdressenId = @AdressenId"

        Try
            SQLcn.ConnectionString = myConnectionString
            SQLcn.Open()
            SQLcmd.CommandText = strUpdate
            SQLcmd.Connection = SQLcn
            SQLcmd.CommandType = CommandType.Text
            SQLcmd.Parameters.AddWithValue("@FAdressenId", CStr(intAdressId))
            SQLcmd.Parameters.AddWithValue("@AdressenId", intAdrId)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            SQLcn.Close()

        Catch ex As System.Data.DataException
            ' Only System.Data.DataException is handled here. SqlException does not derive from
            ' it, so database errors reach the caller after the Finally block has run.
            MsgBox("Fehler beim Anpassen der Infoniqa ONE 50 AdressId in mAdressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            ' Repeats the cleanup so the connection is also released on the error path. On
            ' success, Dispose and Close run a second time, which these types allow.
            SQLcmd.Dispose()
            SQLcn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateAdressId, applied to mProjekte.PersonenKonto, except that both values
    ''' are passed as integers.
    ''' </summary>
    Private Sub UpdatePersKonto(ByVal intProjekteId As Integer, ByVal intPersKonto As Integer)
        Dim strUpdate As String
        Dim SQLcn As New SqlConnection
        Dim SQLcmd As New SqlCommand
        strUpdate = "Update mProjekte set PersonenKonto=@PersonenKonto"
        strUpdate &= " Where ProjekteId = @ProjekteId"

        Try
            SQLcn.ConnectionString = myConnectionString
            SQLcn.Open()
            SQLcmd.CommandText = strUpdate
            SQLcmd.Connection = SQLcn
            SQLcmd.CommandType = CommandType.Text
            SQLcmd.Parameters.AddWithValue("@PersonenKonto", intPersKonto)
            SQLcmd.Parameters.AddWithValue("@ProjekteId", intProjekteId)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            SQLcn.Close()

        Catch ex As System.Data.DataException
            MsgBox("Fehler beim Anpassen des Personenkontos in mProjekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            SQLcmd.Dispose()
            SQLcn.Close()
        End Try
    End Sub

    Private Sub BtnHausnummern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHausnummern.Click

        Try
            ' Any exception from UpdateHausnummern, of any type, is caught and shown as a critical
            ' message box instead of propagating.
            UpdateHausnummern()

        Catch ex As Exception
            MsgBox("Fehler beim Anpassen der Hausnummern: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a row with this RapporteId exists. Ids of zero or below return False
    ''' without touching the database.
    ''' </summary>
    Private Function LesenRapporteIdVorhanden(ByVal intRapId As Integer) As Boolean
        Dim SQLcn As New SqlConnection
        Dim SQLcmd As New SqlCommand
        Dim SQLValReader As SqlDataReader
        Dim strAbfrage As String
        Dim blnResult As Boolean = False

        If intRapId > 0 Then
            strAbfrage = "SELECT RapporteNummer from mRapporte where RapporteId = @RapporteId "
            SQLcn.ConnectionString = myConnectionString
            ' Open is outside the Try, so a connection failure propagates to the caller instead of
            ' showing the message box.
            SQLcn.Open()

            Try
                SQLcmd.Connection = SQLcn
                SQLcmd.CommandText = strAbfrage
                SQLcmd.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = intRapId
                SQLValReader = SQLcmd.ExecuteReader
                ' Only the presence of a row is tested; the returned RapporteNummer value is never
                ' read. On a SqlException the result stays False.
                If SQLValReader.HasRows Then
                    blnResult = True
                End If
                SQLValReader.Close()

            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            SQLcmd.Dispose()
            SQLcn.Close()
        End If

        Return blnResult
    End Function
    ''' <summary>
    ''' Same existence check as LesenRapporteIdVorhanden, run against mPendenzenListe by
    ''' PendenzenListeId.
    ''' </summary>
    Private Function LesenPendenzenIdVorhanden(ByVal intPendenzId As Integer) As Boolean
        Dim SQLcn As New SqlConnection
        Dim SQLcmd As New SqlCommand
        Dim SQLValReader As SqlDataReader
        Dim blnResult As Boolean = False

        If intPendenzId > 0 Then
            ' The query text goes into strSQL, which is not a local, so any earlier contents of
            ' that shared variable are replaced.
            strSQL = "SELECT MitarbeiterId from mPendenzenListe where PendenzenListeId = @PendenzId "
            SQLcn.ConnectionString = myConnectionString
            SQLcn.Open()
            Try
                SQLcmd.Connection = SQLcn
                SQLcmd.CommandText = strSQL
                SQLcmd.Parameters.Add("@PendenzId", SqlDbType.Int, 4, "PendenzenListeId").Value = intPendenzId
                SQLValReader = SQLcmd.ExecuteReader
                If SQLValReader.HasRows Then
                    blnResult = True
                End If
                SQLValReader.Close()

            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            SQLcmd.Dispose()
            SQLcn.Close()
        End If

        Return blnResult
    End Function

    ''' <summary>
    ''' Takes a comma-separated list of BelegeId values, looks up each file name in mBelege, and
    ''' deletes the matching files from the folder returned by LesenPfadBelege. The database rows
    ''' themselves are not touched here.
    ''' </summary>
    Private Sub DelBelegDateien(ByVal strId As String)
        Dim SqlCmd As SqlCommand
        Dim SqlCn As SqlConnection
        Dim SQLValReader As SqlDataReader
        Dim strBelege As String
        Dim strTmp As String = LesenPfadBelege()
        Dim strDateiName As String
        Dim lstIds As New List(Of String)
        Dim lstNamen As New List(Of String)

        If strId IsNot Nothing Then
            ' Each non-blank trimmed piece gets its own numbered parameter name. For example, "5,
            ' 7,,9" yields the ids 5, 7 and 9 with the names @BelegeId0, @BelegeId1 and
            ' @BelegeId2; the empty piece is skipped.
            For Each strTeil As String In strId.Split(","c)
                If strTeil.Trim <> "" Then
                    lstIds.Add(strTeil.Trim)
                    lstNamen.Add("@BelegeId" & lstNamen.Count)
                End If
            Next
        End If

        ' With Nothing or an all-blank input, the list is empty and the statement ends in "in ()".
        ' The server rejects that, and the generic Catch below reports it.
        strBelege = "select DateiName from mBelege where BelegeId in (" & String.Join(",", lstNamen) & ")"

        Try
            SqlCn = New SqlConnection(myConnectionString)
            SqlCmd = New SqlCommand()
            SqlCn.Open()
            SqlCmd.CommandText = strBelege
            SqlCmd.Connection = SqlCn
            For i As Integer = 0 To lstIds.Count - 1
                ' The ids are bound as strings, so the server converts them to BelegeId's type. A
                ' non-numeric piece fails there and lands in the Catch.
                SqlCmd.Parameters.AddWithValue(lstNamen(i), lstIds(i))
            Next
            SQLValReader = SqlCmd.ExecuteReader

            While SQLValReader.Read()
                ' A NULL file name becomes "". The tested path is then just the folder,
                ' File.Exists returns False for a directory, and nothing is deleted.
                If SQLValReader.IsDBNull(0) Then
                    strDateiName = ""
                Else
                    strDateiName = SQLValReader.GetString(0)
                End If
                ' The file name is appended directly to the folder path, so the path must already
                ' end with a separator. Files that are already missing are skipped silently.
                If System.IO.File.Exists(strTmp & strDateiName) Then
                    ' Datei löschen
                    System.IO.File.Delete(strTmp & strDateiName)
                End If
            End While
            SQLValReader.Close()
            SqlCmd.Dispose()
            SqlCn.Close()

        Catch ex As Exception
            ' Every failure, including an error part-way through the loop, produces this one
            ' message. Files deleted before the error stay deleted.
            MsgBox("Fehler beim Löschen der Belege!", MsgBoxStyle.Exclamation, gSoftware)
        Finally
            ' The locals start as Nothing in VB, so these checks also cover failures that happen
            ' before the reader or connection exists.
            If SQLValReader IsNot Nothing Then SQLValReader.Close()
            If SqlCmd IsNot Nothing Then SqlCmd.Dispose()
            If SqlCn IsNot Nothing Then SqlCn.Close()
        End Try

    End Sub

End Class
