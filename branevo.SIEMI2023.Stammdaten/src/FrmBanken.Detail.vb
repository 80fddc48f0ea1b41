' Maintains a company's bank records in a two-tab form: an overview grid on the first tab and a
' single-record editor on the second. DatenLesen is the one loader: the grid handlers, the
' navigation buttons and delete all turn a selection into a BankId and pass it to DatenLesen,
' which fills the editor fields for company gFirma. The shared strMode and bolChange state,
' together with the captions of BtnNeu1 and BtnClose1, decide whether the editor is browsing,
' editing or creating. Delete checks for protected codes and invoice usage, removes the dBank and
' mBank rows in one transaction and then shows the next lower bank code.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win.Misc


Partial Public Class FrmBanken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the editor into edit mode on the first change, but only while no mode is set and
    ''' bolChange is True. DatenLesen holds bolChange at False while it fills the fields, so loading
    ''' a record never counts as an edit. Navigation and delete stay disabled until saving or
    ''' cancelling.
    ''' </summary>
    Private Sub Seite1Geaendert()
        If strMode Is "" And bolChange Then
            strMode = "Edit"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the editor to browse mode: it restores the captions that BtnNeu1_Click and
    ''' BtnClose1_Click test, re-enables navigation and clears strMode.
    ''' </summary>
    Private Sub Seite1Sperren()
        BtnNeu1.Text = "Neu"
        BtnClose1.Text = "Schliessen"
        BtnDelete1.Enabled = True
        BtnPrev1.Enabled = True
        BtnNext1.Enabled = True
        BtnFirst1.Enabled = True
        BtnLast1.Enabled = True
        strMode = ""
    End Sub
    ''' <summary>
    ''' Tab 0 refreshes the grid and selects its first row, unless FunkStop returns True, in which
    ''' case the user is sent back to the editor tab. Tab 1 clears the editor, loads the bank from
    ''' the current grid row and resets it to browse mode. The cursor is restored in Finally, so an
    ''' exception still leaves the default cursor.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        Dim intAnzahl As Integer
        Dim strBankcode As String
        Dim intZeile As Integer
        Try
            If TabControl1.SelectedIndex = 0 Then 'Übersichtsseite
                If Not FunkStop() Then
                    Cursor.Current = Cursors.AppStarting
                    CancelButton = BtnClose
                    AcceptButton = BtnOK

                    ' The row to select is reset to 0 after every refresh, and the count check
                    ' below skips the selection when the grid is empty.
                    intZeilenNr = 0
                    PopulateDataGridBanken()
                    intAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
                    If intZeilenNr < intAnzahl Then
                        DataGridBanken.CurrentCell = DataGridBanken.Rows(intZeilenNr).Cells(1)
                        DataGridBanken.Rows(intZeilenNr).Selected = True
                    End If
                Else
                    ' FunkStop returned True, so leaving the editor is refused and the editor tab
                    ' is reselected.
                    TabControl1.SelectedTab = TabPage2
                End If
            ElseIf TabControl1.SelectedIndex = 1 Then 'Erfassungsseite
                Cursor.Current = Cursors.AppStarting
                CancelButton = BtnClose1
                AcceptButton = BtnNeu1

                FelderNeu()
                intAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
                ' Column 0 of the grid holds the BankId. When no valid current row exists, for
                ' example Y = -1 with no current cell, the first row is used instead.
                If intAnzahl > 0 Then
                    intZeile = DataGridBanken.CurrentCellAddress.Y
                    If intZeile >= 0 And intZeile < intAnzahl Then
                        strBankcode = DataGridBanken.Item(0, intZeile).Value
                        DatenLesen(FncInteger(strBankcode))
                    ElseIf intAnzahl > 0 Then
                        strBankcode = DataGridBanken.Item(0, 0).Value
                        DatenLesen(FncInteger(strBankcode))
                    End If
                End If
                ToolStripStatusLabel2.Text = ""
                ' Called after DatenLesen, so a mode left over from earlier work is dropped and
                ' the captions show "Neu"/"Schliessen".
                Seite1Sperren()
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Loads the bank with BankId intSuche, limited to company gFirma, into the editor fields and
    ''' stores its id in intBankId. An id of 0 only shows a message and returns early, which leaves
    ''' bolChange at False.
    ''' </summary>
    Public Sub DatenLesen(intSuche As Integer)
        Dim strSqlString As String
        Dim myConnection As New SqlConnection
        Dim mycommand As SqlCommand
        Dim Sqlreader As SqlDataReader
        Dim intAllMatch As Integer


        ' Keeps the bolChange-guarded handlers (Seite1Geaendert, grid cell and column handlers)
        ' from reacting while the fields are filled. It is set back to True at the end.
        bolChange = False
        If intSuche = 0 Then
            MsgBox("Bank nicht gefunden!", Microsoft.VisualBasic.MsgBoxStyle.OkOnly + Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If

        ' The reader ordinals below follow this column order. KundenHausnummer was appended last
        ' as ordinal 16, so it is read out of sequence between ordinals 10 and 11.
        strSqlString = "SELECT BankId, BankCode, BankNummer, Bank, ESR, ESR1, Konto, BankPLZ, BankOrt, KundenName, KundenStrasse, "
        strSqlString += " KundenPLZ, KundenOrt, UID, BankFlag, IBAN, KundenHausnummer FROM dBank"
        strSqlString += " where FirmaId = @FirmaId "
        strSqlString += " AND BankId = @BankId "

        Dim da As New SqlDataAdapter
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()


        mycommand = New SqlCommand
        mycommand.Connection = myConnection
        mycommand.CommandText = strSqlString

        mycommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        mycommand.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intSuche

        Sqlreader = mycommand.ExecuteReader()
        Try
            intAllMatch = 0
            ' When no row matches, the loop body never runs and every field keeps the value of the
            ' previously shown bank. The "alt" values and the title are still refreshed from those
            ' fields.
            Do While Sqlreader.Read()
                ' Eingabefelder rücksetzen

                If Sqlreader.IsDBNull(0) Then
                    intBankId = 0
                Else
                    intBankId = Sqlreader.GetInt32(0)
                End If
                If Sqlreader.IsDBNull(1) Then
                    LblBankCode.Text = "0"
                Else
                    LblBankCode.Text = Sqlreader.GetInt32(1)
                End If
                If Sqlreader.IsDBNull(2) Then
                    TxtBankNummer.Text = ""
                Else
                    TxtBankNummer.Text = Sqlreader.GetString(2)
                End If
                If Sqlreader.IsDBNull(3) Then
                    TxtBank.Text = ""
                Else
                    TxtBank.Text = Sqlreader.GetString(3)
                End If
                If Sqlreader.IsDBNull(4) Then
                    TxtESR.Text = ""
                Else
                    TxtESR.Text = Sqlreader.GetString(4)
                End If
                If Sqlreader.IsDBNull(5) Then
                    TxtESR1.Text = ""
                Else
                    TxtESR1.Text = Sqlreader.GetString(5)
                End If
                If Sqlreader.IsDBNull(6) Then
                    TxtKonto.Text = ""
                Else
                    TxtKonto.Text = Sqlreader.GetString(6)
                End If
                If Sqlreader.IsDBNull(7) Then
                    TxtBankPLZ.Text = ""
                Else
                    TxtBankPLZ.Text = Sqlreader.GetString(7)
                End If
                If Sqlreader.IsDBNull(8) Then
                    TxtBankOrt.Text = ""
                Else
                    TxtBankOrt.Text = Sqlreader.GetString(8)
                End If
                If Sqlreader.IsDBNull(9) Then
                    TxtKundenName.Text = ""
                Else
                    TxtKundenName.Text = Sqlreader.GetString(9)
                End If
                If Sqlreader.IsDBNull(10) Then
                    TxtKundenStrasse.Text = ""
                Else
                    TxtKundenStrasse.Text = Sqlreader.GetString(10)
                End If
                If Sqlreader.IsDBNull(16) Then
                    TxtKundenHausnummer.Text = ""
                Else
                    TxtKundenHausnummer.Text = Sqlreader.GetString(16)
                End If
                If Sqlreader.IsDBNull(11) Then
                    TxtKundenPLZ.Text = ""
                Else
                    TxtKundenPLZ.Text = Sqlreader.GetString(11)
                End If
                If Sqlreader.IsDBNull(12) Then
                    TxtKundenOrt.Text = ""
                Else
                    TxtKundenOrt.Text = Sqlreader.GetString(12)
                End If
                If Sqlreader.IsDBNull(13) Then
                    TxtUID.Text = ""
                Else
                    TxtUID.Text = Sqlreader.GetString(13)
                End If
                If Sqlreader.IsDBNull(14) Then
                    CbDefault.Checked = False
                Else
                    ' BankFlag is stored as a string: only "1" ticks the default box, and every
                    ' other value, including NULL, leaves it unticked.
                    If Sqlreader.GetString(14) = "1" Then
                        CbDefault.Checked = True
                    Else
                        CbDefault.Checked = False
                    End If
                End If
                If Sqlreader.IsDBNull(15) Then
                    TxtIBAN.Text = ""
                Else
                    TxtIBAN.Text = Sqlreader.GetString(15)
                End If


            Loop
            Sqlreader.Close()
            ' Records the loaded code and number as the baseline. BtnClose1_Click reloads the bank
            ' whose code is intBankCodeAlt when an edit is cancelled.
            intBankCodeAlt = FncInteger(LblBankCode.Text.Trim)
            strBankNummerAlt = TxtBankNummer.Text
        Catch myerror As SqlException
            MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
        myConnection.Dispose()
        ' The title combines the label text with the code of the bank just loaded.
        Me.Text = "Banken bearbeiten" + " - " + LblBankenNr.Text + " " + LblBankCode.Text

        IBANPruefen()
        bolChange = True
    End Sub
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Has no Handles clause. In this file it runs through BtnOK_Click: it loads the bank from the
    ''' current row (its column 0 BankId) and switches to the editor with its accept and cancel
    ''' buttons. The tab switch still happens when no valid row is current.
    ''' </summary>
    Private Sub DataGridBanken_DoubleClick(sender As Object, e As EventArgs)
        Dim intZeile As Integer
        Dim intAnzahl As Integer
        Dim strBankcode As String


        intZeile = DataGridBanken.CurrentCellAddress.Y
        intAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
        If intZeile >= 0 And intZeile < intAnzahl Then
            strBankcode = DataGridBanken.Item(0, intZeile).Value
            DatenLesen(FncInteger(strBankcode))
        End If
        TabControl1.SelectedTab = TabPage2
        ToolStripStatusLabel2.Text = ""
        CancelButton = BtnClose1
        AcceptButton = BtnNeu1
    End Sub
    ''' <summary>
    ''' While bolChange is True, moving the grid's current cell loads that row's bank into the
    ''' editor. During DatenLesen the flag is False, so the load cannot re-enter itself.
    ''' </summary>
    Private Sub DataGridBanken_CurrentCellChanged(sender As Object, e As EventArgs)
        Dim intZeile As Integer
        Dim intAnzahl As Integer
        Dim strBanknummer As String

        If bolChange Then
            intZeile = Me.DataGridBanken.CurrentCellAddress.Y
            intAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
            If intZeile >= 0 And intZeile < intAnzahl Then
                strBanknummer = Me.DataGridBanken.Item(0, intZeile).Value
                DatenLesen(FncInteger(strBanknummer))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the widths of columns 0 to 6 in intSpalten. This requires the grid to have at least
    ''' seven columns, and it skips the update while bolChange is False.
    ''' </summary>
    Private Sub DataGridBanken_ColumnWidthChanged(sender As Object, e As EventArgs)
        Dim intI As Short

        If bolChange Then
            For intI = 0 To 6
                intSpalten(intI) = DataGridBanken.Columns(intI).Width
            Next
        End If
    End Sub
    ''' <summary>
    ''' A header click on the column already sorted flips the direction, and a click on any other
    ''' header sorts that column ascending. For example, column 2 ASC clicked again becomes column 2
    ''' DESC, and a click on column 3 then gives column 3 ASC. The grid is repopulated on every
    ''' mouse-down, including clicks outside the header.
    ''' </summary>
    Private Sub DataGridBanken_MouseDown(sender As Object, e As MouseEventArgs)
        Dim htinfo As DataGridView.HitTestInfo = DataGridBanken.HitTest(e.X, e.Y)
        If htinfo.Type = DataGridViewHitTestType.ColumnHeader Then
            ' Check to see if the user clicked on a column already sorted.
            If intSortExpression = htinfo.ColumnIndex Then
                ' Flip the sort direction.
                If strSortDirection = "DESC" Then
                    strSortDirection = "ASC"
                Else
                    strSortDirection = "DESC"
                End If
            Else
                ' Set a new sorting column.
                intSortExpression = htinfo.ColumnIndex
                strSortDirection = "ASC"
            End If
        End If
        PopulateDataGridBanken()
    End Sub
    ''' <summary>
    ''' Runs the browse query from SqlStringBanken and loads the first row's ordinal-0 BankId. When
    ''' the query returns no rows, nothing is loaded.
    ''' </summary>
    Private Sub BtnFirst1_Click(sender As Object, e As EventArgs) Handles BtnFirst1.Click


        If Not FunkStop() Then
            Cursor.Current = Cursors.AppStarting

            Dim myConnection As New SqlConnection
            Dim mycommand As New SqlCommand
            Dim Sqlreader As SqlDataReader
            Dim intAllMatch As Integer
            ' A local intBankId shadows the field of the same name, so here the field is set only
            ' by DatenLesen.
            Dim intBankId As Integer
            Dim strSqlString As String

            strSqlString = SqlStringBanken()
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                mycommand.Connection = myConnection
                mycommand.CommandText = strSqlString
                Sqlreader = mycommand.ExecuteReader()
                intAllMatch = 0
                ' Stops after the first row. intAllMatch acts as a flag, and any non-zero value
                ' counts as True in the If below.
                While (intAllMatch = 0) And Sqlreader.Read()
                    intBankId = Sqlreader.GetInt32(0)
                    intAllMatch = 1
                    Exit While
                End While
                Sqlreader.Close()
                If intAllMatch Then
                    DatenLesen(intBankId)
                End If
            Catch myerror As SqlException
                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            End Try
            myConnection.Close()
            myConnection.Dispose()
            Cursor.Current = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Walks the browse query in its order, remembering the id of each row it passes, until it
    ''' reaches the row whose code (ordinal 1) equals the shown code. For example, with codes 1, 2,
    ''' 5 in the result and 5 shown, intBankId holds the id of code 2 when the match is found.
    ''' </summary>
    Private Sub BtnPrev1_Click(sender As Object, e As EventArgs) Handles BtnPrev1.Click
        Dim strSqlString As String
        Dim myConnection As New SqlConnection
        Dim mycommand As New SqlCommand
        Dim Sqlreader As SqlDataReader
        Dim intAllMatch As Integer
        Dim intBankId As Integer
        Dim intBankcode As Integer

        If Not FunkStop() Then
            Cursor.Current = Cursors.AppStarting

            strSqlString = SqlStringBanken()
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                intAllMatch = 0
                mycommand.Connection = myConnection
                mycommand.CommandText = strSqlString
                Sqlreader = mycommand.ExecuteReader()
                ' Seeds the result with the current bank's own id. If the shown bank is the first
                ' row, no earlier row replaces this seed, and the current bank is simply reloaded.
                intBankId = BankIdLesen(FncInteger(LblBankCode.Text.Trim))
                Do While intAllMatch = 0 And Sqlreader.Read()
                    intBankcode = Sqlreader.GetInt32(1)
                    If intBankcode = FncInteger(LblBankCode.Text.Trim) Then
                        intAllMatch = 1
                        Exit Do
                    Else
                        intBankcode = Sqlreader.GetInt32(1)
                        intBankId = Sqlreader.GetInt32(0)
                    End If
                Loop
                Sqlreader.Close()
                ' If the shown code is not in the result, nothing is loaded.
                If intAllMatch = 1 Then
                    DatenLesen(intBankId)
                End If
            Catch myerror As SqlException
                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            End Try
            myConnection.Close()
            myConnection.Dispose()
            Cursor.Current = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Finds the row with the shown code in the browse query and loads the row after it. For
    ''' example, with codes 1, 2, 5 and 2 shown, the bank with code 5 is loaded.
    ''' </summary>
    Private Sub BtnNext1_Click(sender As Object, e As EventArgs) Handles BtnNext1.Click
        Dim strSqlString As String
        Dim myconnection As New SqlConnection
        Dim mycommand As New SqlCommand
        Dim Sqlreader As SqlDataReader
        Dim intAllMatch As Integer
        Dim intBankId As Integer
        Dim intBankcode As Integer
        Dim intBankcode2 As Integer

        If Not FunkStop() Then
            Cursor.Current = Cursors.AppStarting

            strSqlString = SqlStringBanken()
            myconnection.ConnectionString = myConnectionString
            myconnection.Open()
            Try
                mycommand.Connection = myconnection
                mycommand.CommandText = strSqlString
                Sqlreader = mycommand.ExecuteReader()
                intAllMatch = 0
                intBankcode = FncInteger(LblBankCode.Text.Trim)
                intBankId = BankIdLesen(intBankcode)
                While intAllMatch = 0 And Sqlreader.Read()
                    intBankcode2 = Sqlreader.GetInt32(1)
                    If intBankcode2 = intBankcode Then
                        ' The shown bank is the last row, so the loop exits without a match and
                        ' the current record stays.
                        If Not Sqlreader.Read() Then
                            Exit While
                        End If
                        intBankcode = Sqlreader.GetInt32(1)
                        intBankId = Sqlreader.GetInt32(0)
                        intAllMatch = 1
                        Exit While
                    End If
                End While
                Sqlreader.Close()
                If intAllMatch = 1 Then
                    DatenLesen(intBankId)
                End If
            Catch myerror As SqlException
                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            End Try
            myconnection.Close()
            myconnection.Dispose()
            Cursor.Current = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Reads through the whole result and keeps the last id. With an empty result, intBankId stays
    ''' 0, and DatenLesen then reports "Bank nicht gefunden!".
    ''' </summary>
    Private Sub BtnLast1_Click(sender As Object, e As EventArgs) Handles BtnLast1.Click
        Dim strSqlString As String
        Dim myConnection As New SqlConnection
        Dim mycommand As New SqlCommand
        Dim Sqlreader As SqlDataReader
        Dim intBankId As Integer


        If Not FunkStop() Then
            Cursor.Current = Cursors.AppStarting

            strSqlString = SqlStringBanken()
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                mycommand.Connection = myConnection
                mycommand.CommandText = strSqlString
                Sqlreader = mycommand.ExecuteReader()
                Do While Sqlreader.Read()
                    intBankId = Sqlreader.GetInt32(0)
                Loop
                Sqlreader.Close()
                DatenLesen(intBankId)
            Catch myerror As SqlException
                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            End Try
            myConnection.Close()
            myConnection.Dispose()
            Cursor.Current = Cursors.Default
        End If


    End Sub
    ''' <summary>
    ''' The caption decides the role. "Abbrechen" ends editing or creating and reloads the bank
    ''' whose code was recorded in intBankCodeAlt, throwing away unsaved input; otherwise the form
    ''' closes.
    ''' </summary>
    Private Sub BtnClose1_Click(sender As Object, e As EventArgs) Handles BtnClose1.Click
        If BtnClose1.Text = "Abbrechen" Then
            Seite1Sperren()
            FelderNeu()
            intBankId = BankIdLesen(intBankCodeAlt)
            DatenLesen(intBankId)
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The caption decides the role. "Speichern" calls DatenSpeichern, and strMode is cleared only
    ''' when it returns True, so a failed save stays in its mode. Any other caption starts a new
    ''' record.
    ''' </summary>
    Private Sub BtnNeu1_Click(sender As Object, e As EventArgs) Handles BtnNeu1.Click
        If BtnNeu1.Text = "Speichern" Then
            If DatenSpeichern() Then
                strMode = ""
            End If
        Else
            ' Remembers the shown code so that cancelling the new record can return to it.
            ' intBankId = 0 marks that no existing row is loaded.
            intBankCodeAlt = FncInteger(LblBankCode.Text.Trim)
            intBankId = 0
            FelderNeu()
            strMode = "Neu"
            BtnNeu1.Text = "Speichern"
            BtnClose1.Text = "Abbrechen"
            BtnDelete1.Enabled = False
            BtnPrev1.Enabled = False
            BtnNext1.Enabled = False
            BtnLast1.Enabled = False
            BtnFirst1.Enabled = False
            TxtBankNummer.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Deletes one bank by its code. From the overview (strTabWoher "Seite1") the code comes from
    ''' grid column 1 of the current row, or of row 0; otherwise it comes from the editor label.
    ''' This is column 1 (code), not column 0 (id) as used for loading.
    ''' </summary>
    Private Sub BtnDelete1_Click(sender As Object, e As EventArgs) Handles BtnDelete1.Click
        Dim strBankcode As String
        Dim intAnzahl As Integer
        Dim intZeile As Integer
        Dim strBuchstabe As String
        Dim intId As Integer
        Dim strSqlString As String
        Dim bolRead As Boolean
        Dim bolBrowse As Boolean

        If strTabWoher = "Seite1" Then
            intAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
            intZeile = DataGridBanken.CurrentCellAddress.Y
            If intZeile >= 0 And intZeile < intAnzahl Then
                strBankcode = DataGridBanken.Item(1, intZeile).Value
            Else
                If intAnzahl > 0 Then
                    strBankcode = DataGridBanken.Item(1, 0).Value
                Else
                    strBankcode = ""
                End If
            End If
        Else
            strBankcode = LblBankCode.Text.Trim
        End If
        ' An empty code becomes "0", so it is rejected by the not-found check below instead of
        ' reaching the database.
        If strBankcode.Trim.Length = 0 Then
            strBankcode = "0"
        End If
        If FncInteger(strBankcode) = 0 Then
            MsgBox("Bank nicht gefunden!", Microsoft.VisualBasic.MsgBoxStyle.OkOnly + Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If

        intBankCode = FncInteger(strBankcode)
        ' Codes 1 to 3 are protected. For example, code 3 gives 3 < 4 and is refused, while code 4
        ' may be deleted.
        If intBankCode < 4 Then
            MsgBox("Die ersten drei Banken können nicht gelöscht werden!", Microsoft.VisualBasic.MsgBoxStyle.OkOnly + Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If
        strBuchstabe = ""

        If MsgBox("Wollen Sie die Bank-Nr. '" + strBankcode + "' definitiv löschen?", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "SIEMI") = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            Cursor.Current = Cursors.AppStarting

            Dim myConnection As New SqlConnection
            Dim da As New SqlDataAdapter
            Dim mycommand As New SqlCommand
            Dim mycommand2 As New SqlCommand
            Dim Sqlreader As SqlDataReader
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            ' Looks up the highest code below the one being deleted, so that bank can be shown
            ' after the delete. For example, with codes 2, 4, 7 and 7 deleted, strBuchstabe
            ' becomes "4".
            strSqlString = "SELECT BankCode FROM dBank "
            strSqlString += " WHERE BankCode < @BankCode1 "
            strSqlString += " AND FirmaId = @FirmaId1 "
            strSqlString += " ORDER BY BankCode Desc"
            Try
                mycommand.Connection = myConnection
                mycommand.CommandText = strSqlString
                mycommand.Parameters.Add("@BankCode1", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                mycommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Sqlreader = mycommand.ExecuteReader()
                bolRead = False
                While Not bolRead And Sqlreader.Read()
                    If Not Sqlreader.IsDBNull(0) Then
                        bolRead = True
                        strBuchstabe = Sqlreader.GetInt32(0)
                        Exit While
                    End If
                End While
                Sqlreader.Close()
                mycommand.Dispose()
            Catch myerror As SqlException
                ' A failed lookup only leaves no successor code, and the delete still goes ahead.
                strBuchstabe = ""
            End Try


            bolBrowse = True

            ' An invoice in mRechnung that references this bank through BankId blocks the delete.
            ' ExecuteScalar returns the first FakturenId found, and a value above 0 stops the
            ' delete.
            strSqlString = "SELECT mRechnung.FakturenId, dBank.BankCode FROM mRechnung "
            strSqlString += "Left outer Join dBank on mRechnung.BankId = dBank.BankId where dBank.BankCode = @BankCode2 "
            strSqlString += " AND dBank.FirmaId = @FirmaId2 "

            Try
                mycommand.Connection = myConnection
                mycommand.CommandText = strSqlString
                mycommand.Parameters.Add("@BankCode2", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                mycommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If mycommand.ExecuteScalar > 0 Then
                    MsgBox("Bank wird noch verwendet und kann nicht gelöscht werden!", Microsoft.VisualBasic.MsgBoxStyle.OkOnly + Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "SIEMI")
                    bolBrowse = False
                End If
            Catch myerror As SqlException
                strBuchstabe = ""
                MsgBox(myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                bolBrowse = False
            End Try


            If bolBrowse Then

                strSqlString = "DELETE FROM dBank Where BankCode = @BankCode3 "
                strSqlString += " AND FirmaId = @FirmaId3 "
                ' Both deletes share one transaction, and Commit happens only after the second one
                ' succeeds. A failure in either rolls back both, closes the connection and leaves
                ' the method.
                Dim myTrans As SqlTransaction = myConnection.BeginTransaction()

                Try
                    mycommand2.Connection = myConnection
                    mycommand2.Transaction = myTrans
                    mycommand2.CommandText = strSqlString
                    mycommand2.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    mycommand2.Parameters.Add("@BankCode3", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                    mycommand2.ExecuteNonQuery()
                    mycommand2.Dispose()
                Catch myerror As SqlException
                    MsgBox("Fehler beim Löschen der dBank: " + myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                    myTrans.Rollback()
                    myConnection.Close()
                    myConnection.Dispose()
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End Try

                ' mBank rows are matched by BankCode alone, without the company filter used for
                ' dBank.
                strSqlString = "DELETE FROM mBank Where BankCode = @BankCode4 "

                Try
                    mycommand2.Connection = myConnection
                    mycommand2.Transaction = myTrans
                    mycommand2.CommandText = strSqlString
                    mycommand2.Parameters.Add("@BankCode4", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                    mycommand2.ExecuteNonQuery()
                    mycommand2.Dispose()
                    myTrans.Commit()
                Catch myerror As SqlException
                    MsgBox("Fehler beim Löschen der mBank: " + myerror.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                    myTrans.Rollback()
                    myConnection.Close()
                    myConnection.Dispose()
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End Try


                ' Shows the next lower bank found before the delete, looking up its id from the
                ' code.
                intId = BankIdLesen(FncInteger(strBuchstabe))
                DatenLesen(intId)

            End If
            myConnection.Close()
            myConnection.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Clears the search text and title suffix, then repopulates the grid.
    ''' </summary>
    Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click
        Me.Text = "Banken bearbeiten"
        TxtSucheBankenNr.Text = ""
        PopulateDataGridBanken()
    End Sub
    ''' <summary>
    ''' Publishes the grid row count and the current row in gIntAnzahl and gIntRow. If no row is
    ''' current but rows exist, row 0 is made current before the editor is opened.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        gIntAnzahl = DataGridBanken.BindingContext(DataGridBanken.DataSource, DataGridBanken.DataMember).Count
        gIntRow = DataGridBanken.CurrentCellAddress.Y
        If gIntRow < 0 And gIntAnzahl > 0 Then
            DataGridBanken.CurrentCell = DataGridBanken.Rows(0).Cells(1)
        End If
        DataGridBanken_DoubleClick(sender, e)

    End Sub
    ''' <summary>
    ''' Re-lays out the grid only once bolFormatDataGridBanken is set.
    ''' </summary>
    Private Sub TabControl1_Resize(sender As Object, e As EventArgs) Handles TabControl1.Resize
        If bolFormatDataGridBanken Then
            GitterFormatieren()
        End If
    End Sub
    ''' <summary>
    ''' Uses LblBankenNr's position as the margin and places the grid 30 pixels below the label. For
    ''' example, with the label at (8, 10) on a 600×400 tab, the grid gets width 584, height 400 −
    ''' 20 − 30 = 350, and location (8, 40).
    ''' </summary>
    Public Sub GitterFormatieren()

        DataGridBanken.Width = TabPage1.Width - 2 * LblBankenNr.Location.X
        DataGridBanken.Height = TabPage1.Height - 2 * LblBankenNr.Location.Y - 30
        DataGridBanken.Location = New Point(LblBankenNr.Location.X, LblBankenNr.Location.Y + 30)
    End Sub
    ''' <summary>
    ''' Switches to the editor and then starts a new record through BtnNeu1_Click.
    ''' </summary>
    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click
        TabControl1.SelectedTab = TabPage2
        BtnNeu1_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Borrows BtnDelete1_Click with strTabWoher set to "Seite1", so the code is taken from the
    ''' grid and not the editor, then sets it back to "Seite2". After refreshing, it selects the row
    ''' above the old position: deleting at row 3 selects row 2, and at row 0 no row is selected.
    ''' </summary>
    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        Dim intZeile As Integer

        intZeile = DataGridBanken.CurrentCellAddress.Y
        strTabWoher = "Seite1"
        BtnDelete1_Click(sender, e)
        strTabWoher = "Seite2"
        PopulateDataGridBanken()
        If Not intZeile - 1 < 0 Then
            DataGridBanken.CurrentCell = DataGridBanken.Rows(intZeile - 1).Cells(1)
            DataGridBanken.Rows(intZeile - 1).Selected = True
        End If

    End Sub

End Class
