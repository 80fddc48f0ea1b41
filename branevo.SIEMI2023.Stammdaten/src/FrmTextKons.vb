' Edits one text snippet record in the mTextkonserven table for the current company (gFirma): a
' code, a free text and a number. A caller sets strSuche and calls DatenLesen to load an existing
' record, or calls DatenLoeschen to start a new one. BtnSpeichern_Click then validates the input
' and checks that the code is unique within the company. It runs an UPDATE when a record id was
' loaded and an INSERT otherwise, and signals success through DialogResult.OK. Mouse and focus
' handlers select a field's whole content the first time it is entered.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.Data.SqlClient

Public Class FrmTextKons


    ''' <summary>
    ''' Code to look up in DatenLesen; a Nothing value is sent as an empty string.
    ''' </summary>
    Public strSuche As String
    ''' <summary>
    ''' Record id loaded by DatenLesen. A value above zero makes saving run an UPDATE; zero, as set
    ''' by DatenLoeschen, makes it run an INSERT.
    ''' </summary>
    Private intTextKonsId As Integer
    ''' <summary>
    ''' Tab index of the field last left or last given a select-all click, so that a repeated click
    ''' inside the same field does not reselect its text.
    ''' </summary>
    Private intLastField As Integer = 0

    ''' <summary>
    ''' Uses four entries of myArrColorBackColor for the background color. The German spell-check
    ''' setup is used only when gWoerterbuchAus is 0; otherwise TxtKommentar gets settings built
    ''' with False.
    ''' </summary>
    Private Sub TxtTextKons_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hintergrundfarbe und Design
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Rechtschreibprüfung
        If gWoerterbuchAus = 0 Then
            UltraSpellChecker_deutsch(UltraSpellChecker)
        Else
            UltraSpellChecker.SetSpellCheckerSettings(TxtKommentar, New Infragistics.Win.UltraWinSpellChecker.SpellCheckerSettings(False))
        End If
    End Sub


    ''' <summary>
    ''' Updates store Date.Today, so the time part is midnight, while inserts keep the full Date.Now
    ''' timestamp. Both paths then close the form, even after a failed write, and only set
    ''' DialogResult.OK when ExecuteNonQuery completed.
    ''' </summary>
    Private Sub BtnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSpeichern.Click

        Dim sqlString As String
        Dim sqlStringPruef As String
        Dim Updatedate As String

        Cursor.Current = Cursors.AppStarting

        Updatedate = CStr(Date.Now)
        ' Überprüfung, ob alle erforderlichen Daten (TextKonservenId, Code usw.) abgegeben wurden
        If Not DatenUeberpruefung() Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' A positive id means a record was loaded by DatenLesen, so this branch updates that
        ' record in place.
        If intTextKonsId > 0 Then


            Updatedate = CStr(Date.Today)
            ' Excluding the record's own id lets an unchanged code be saved again. For example,
            ' record 7 with code "X" keeps "X" without clashing, but renaming it to a code held by
            ' record 9 is refused.
            sqlStringPruef = "SELECT TextKonservenId,Code from mTextkonserven where Code = @CodePruef AND"
            sqlStringPruef = sqlStringPruef & " FirmaId = " & gFirma
            sqlStringPruef = sqlStringPruef & " AND TextKonservenId <> " & intTextKonsId

            Dim myConnectionPruef As New SqlConnection
            Dim myCommandPruef As New SqlCommand
            Dim myCommandUpdatePruef As New SqlCommand

            myConnectionPruef.ConnectionString = myConnectionString
            myConnectionPruef.Open()

            myCommandUpdatePruef.Connection = myConnectionPruef
            myCommandUpdatePruef.CommandText = sqlStringPruef
            myCommandUpdatePruef.Parameters.Add("@CodePruef", SqlDbType.VarChar).Value = TxtCode.Text.Trim
            ' ExecuteScalar returns the first column, TextKonservenId, of the first matching row.
            ' Any match with a positive id blocks the save before anything is written.
            If myCommandUpdatePruef.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Code für Textkonserve bereits vorhanden!", MsgBoxStyle.Critical)
                myConnectionPruef.Close()
                Exit Sub
            End If
            ' Ende überprüfen

            sqlString = "UPDATE mTextkonserven Set Code = @Code, "
            sqlString = sqlString & " FirmaId = @FirmaId, "
            sqlString = sqlString & " Text = @Text, "
            sqlString = sqlString & " Anzahl = @Anzahl, "
            sqlString = sqlString & " UpdatedBy = @Updatedby, "
            sqlString = sqlString & " UpdatedDate = @UpdatedDate "
            ' The company id is written again from gFirma, so the record stays tied to the current
            ' company.
            sqlString = sqlString & " Where TextKonservenId = " & intTextKonsId

            Try
                myCommandPruef.Connection = myConnectionPruef
                myCommandPruef.CommandText = sqlString

                myCommandPruef.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = FncText(TxtCode.Text.Trim)
                myCommandPruef.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommandPruef.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = TxtKommentar.Text.Trim
                myCommandPruef.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = UneAnzahl.Value
                myCommandPruef.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommandPruef.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Updatedate

                myCommandPruef.ExecuteNonQuery()
                myCommandPruef.Dispose()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                MsgBox("Fehler beim Updaten der Leistung: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            myConnectionPruef.Close()
            myConnectionPruef.Dispose()
            myConnectionPruef.Close()
        Else
            ' For a new record the code must not exist anywhere in the company, so no id is
            ' excluded.
            sqlStringPruef = "SELECT TextKonservenId,Code from mTextkonserven where Code = @CodePruef AND"
            sqlStringPruef = sqlStringPruef & " FirmaId = " & gFirma

            Dim myConnectionPruef2 As New SqlConnection
            Dim myCommandPruef2 As New SqlCommand
            Dim myCommandUpdatePruef2 As New SqlCommand

            myConnectionPruef2.ConnectionString = myConnectionString
            myConnectionPruef2.Open()

            myCommandUpdatePruef2.Connection = myConnectionPruef2
            myCommandUpdatePruef2.CommandText = sqlStringPruef
            myCommandUpdatePruef2.Parameters.Add("@CodePruef", SqlDbType.VarChar).Value = TxtCode.Text.Trim
            If myCommandUpdatePruef2.ExecuteScalar > 0 Then
                Me.Refresh()
                MsgBox("Code für Textkonserve bereits vorhanden!", MsgBoxStyle.Critical)
                myConnectionPruef2.Close()
                Exit Sub
            End If
            ' Ende überprüfen


            sqlString = "Insert Into mTextkonserven (FirmaId, Code, Text, Anzahl, UpdatedBy, UpdatedDate)"
            sqlString = sqlString & " Values (@FirmaId, @Code, @Text, @Anzahl, @UpdatedBy, @UpdatedDate) "

            Try
                myCommandPruef2.Connection = myConnectionPruef2
                myCommandPruef2.CommandText = sqlString

                myCommandPruef2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommandPruef2.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = FncText(TxtCode.Text.Trim)
                myCommandPruef2.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value = TxtKommentar.Text
                myCommandPruef2.Parameters.Add("@Anzahl", SqlDbType.Float, 8, "Anzahl").Value = UneAnzahl.Value
                myCommandPruef2.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommandPruef2.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Updatedate

                myCommandPruef2.ExecuteNonQuery()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
            myConnectionPruef2.Close()
        End If
        Me.Close()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only sets the result; the dialog closes because a result is assigned. No data is changed.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Loads the record whose code equals strSuche within gFirma into the controls and into
    ''' intTextKonsId. If several rows match, the last one read wins. If none match, the controls
    ''' and intTextKonsId keep their previous values, so a prior DatenLoeschen call is what makes a
    ''' failed lookup lead to an insert.
    ''' </summary>
    Public Sub DatenLesen()

        ' Daten aus Table mTextkonserven
        Dim sqlString As String
        Dim reader As SqlDataReader

        sqlString = "SELECT TextKonservenId, Code, Text, Anzahl "
        sqlString = sqlString & " FROM mTextKonserven"
        sqlString = sqlString & " WHERE Code = @Code AND FirmaId = " & gFirma

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        myCommand.Connection = myConnection
        myCommand.CommandText = sqlString
        myCommand.Parameters.Add("@Code", SqlDbType.VarChar).Value = If(strSuche, "")

        reader = myCommand.ExecuteReader()

        Try
            While reader.Read
                ' Each column is checked for NULL so that an empty column clears its control
                ' instead of throwing on Get.
                If reader.IsDBNull(0) Then
                    intTextKonsId = 0
                Else
                    intTextKonsId = reader.GetInt32(0)
                End If

                If reader.IsDBNull(1) Then
                    TxtCode.Text = ""
                Else
                    TxtCode.Text = reader.GetString(1)
                End If

                If reader.IsDBNull(2) Then
                    TxtKommentar.Text = ""
                Else
                    TxtKommentar.Text = reader.GetString(2)
                End If

                If reader.IsDBNull(3) Then
                    UneAnzahl.Value = 0
                Else
                    ' The Anzahl column is read as a double, matching the Float parameter used
                    ' when saving.
                    UneAnzahl.Value = reader.GetDouble(3)
                End If

            End While
            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' A code is always required. After that, either a text or a non-zero count is enough: code
    ''' "A1" with empty text and count 0 is rejected, while "A1" with count 2 and no text passes.
    ''' Only the first problem found is reported.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        ' Überprüfung, ob alle erforderlichen Daten (TextKonservenId, Code usw.) abgegeben wurden
        Dim AlleDaten As Boolean = True
        If TxtCode.Text.Trim.Length = 0 Then
            MsgBox("Bitte Code für Textkonserve erfassen!", MsgBoxStyle.Critical)
            AlleDaten = False
        ElseIf (TxtKommentar.Text.Trim.Length = 0 And UneAnzahl.Value = 0) Then
            MsgBox("Bitte Bezeichnung oder Anzahl für Textkonserve erfassen!", MsgBoxStyle.Critical)
            AlleDaten = False
        End If
        DatenUeberpruefung = AlleDaten
    End Function

    ''' <summary>
    ''' Opens the help topic named after the form, for example "FrmTextKons.htm", inside HilfeDatei.
    ''' </summary>
    Private Sub Hilfe(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim str_Help As String = Me.Name + ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, str_Help)
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. Setting intTextKonsId to 0 is what makes the next save
    ''' insert instead of update.
    ''' </summary>
    Public Sub DatenLoeschen()
        TxtCode.Text = ""
        TxtKommentar.Text = ""
        UneAnzahl.Value = 0
        intTextKonsId = 0
    End Sub

    ''' <summary>
    ''' Shared by the code and count editors so that entering edit mode selects the whole value,
    ''' ready to be overwritten.
    ''' </summary>
    Private Sub TxtCode_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCode.AfterEnterEditMode, UneAnzahl.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Remembers which field was left, so that the click handlers can tell a click into a new field
    ''' from a click inside the current one.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCode.Leave, TxtKommentar.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Selects the whole number only on the first click after arriving from another field; later
    ''' clicks place the caret normally until a different field is left.
    ''' </summary>
    Private Sub UneAnzahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahl.MouseClick
        If intLastField <> sender.tabindex Then
            ' The type test lets the handler serve a numeric editor or a text editor, since their
            ' Editor selection properties are reached through different types.
            If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
                Dim txtBox As Infragistics.Win.UltraWinEditors.UltraNumericEditor = CType(sender, Infragistics.Win.UltraWinEditors.UltraNumericEditor)
                If (Not txtBox Is Nothing) Then
                    txtBox.Editor.SelectionStart = 0
                    txtBox.Editor.SelectionLength = txtBox.Editor.TextLength
                End If
            Else
                Dim txtBox As Infragistics.Win.UltraWinEditors.UltraTextEditor = CType(sender, Infragistics.Win.UltraWinEditors.UltraTextEditor)
                If (Not txtBox Is Nothing) Then
                    txtBox.Editor.SelectionStart = 0
                    txtBox.Editor.SelectionLength = txtBox.Editor.TextLength
                End If
            End If

            ' Recording this field's own tab index stops the next click here from selecting all
            ' again.
            intLastField = sender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Same first-click select-all rule as for the count field, applied to the text field through
    ''' late-bound calls on sender.
    ''' </summary>
    Private Sub TxtKommentar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtKommentar.MouseClick
        If intLastField <> sender.tabindex Then
            sender.selectall()
            intLastField = sender.tabindex
        End If
    End Sub

    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKommentar.Enter
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Spell checking can also be run on demand for the text field, regardless of the automatic
    ''' setup chosen at load.
    ''' </summary>
    Private Sub BtnValidieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnValidieren.Click
        ' Dialog für RechtschreibPrüfung starten.
        UltraSpellChecker.ShowSpellCheckDialog(TxtKommentar)
    End Sub
End Class
