' Handles focus, selection and edit state for the report entry form, and reads project and
' text-template values from the database. The leave, click and edit-mode handlers share
' intLastField, the tab index of the control last entered, so a field's text is fully selected
' only when the user first moves into it. A value changed by the user in a focused control calls
' SeiteGeaendert, which switches the page into "Neu" or "Edit" mode and locks the overview panel;
' SeiteFrei and BtnHeute return the page to idle. The shared functions each open their own
' connection, run one parameterised query and fall back to an empty string or zero.
#Region " Imports "
Imports System.ComponentModel
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Exception
Imports Infragistics.Win
Imports Infragistics.Win.SpellChecker
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.UltraWinGrid
Imports branevo
Imports branevo.SIEMI2023.Common
#End Region

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

#Region " On Leave, On Enter "


    ''' <summary>
    ''' Records the tab index of the control being left, so later click and edit-mode handlers can
    ''' tell whether focus is returning to the same field.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelBearbeiten.Leave, UneAnzahl.Leave, CmbKurzzeichen.Leave

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Leaving the short-code or year box re-resolves the employee id from CmbKurzzeichen1's text
    ''' before BerechneSaldoFerien runs, so the balance is computed for the newly chosen employee.
    ''' </summary>
    Private Sub On_leave_kurzz_gjahr(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbKurzzeichen1.Leave, CmbGJahr.Leave

        intLastField = sender.tabindex

        intMitarbeiterId = MitarbeiterIdLesen(CmbKurzzeichen1.Text)
        BerechneSaldoFerien()

    End Sub

    ''' <summary>
    ''' Acts only while bolChange is set and no mode is active, so repeated edits do not switch
    ''' modes again. The mode is "Neu" when the save button is disabled or already shows the save
    ''' caption, and "Edit" otherwise.
    ''' </summary>
    Private Sub SeiteGeaendert()


        If bolChange And strMode Is "" Then
            ' Example: after BtnHeute the button is disabled, so the first edit gives "Neu"; after
            ' SeiteFrei it shows "&Neu" and is enabled, so the first edit gives "Edit".
            If BtnNeuSave.Enabled = False Or BtnNeuSave.Text = "&Speichern" Then
                strMode = "Neu"
            Else
                strMode = "Edit"
            End If
            BtnNeuSave.Text = "&Speichern"
            BtnNeuSave.Enabled = True
            BtnQuit.Enabled = True
            ' Disabling PanelUebersicht fires PanelUebersicht_EnabledChanged, which moves the
            ' form's CancelButton from BtnClose to BtnQuit while editing.
            PanelUebersicht.Enabled = False
            PanelBearbeiten.Enabled = True

            AnzeigeBearbeitenAnpassen()

        End If
    End Sub

    ''' <summary>
    ''' Returns the page to idle: the mode is cleared, the button offers "Neu" again, Quit is
    ''' disabled and both panels accept input.
    ''' </summary>
    Private Sub SeiteFrei()

        strMode = ""
        BtnNeuSave.Text = "&Neu"
        BtnNeuSave.Enabled = True
        BtnQuit.Enabled = False
        BtnEinstellungen.Enabled = True
        PanelUebersicht.Enabled = True
        PanelBearbeiten.Enabled = True

        AnzeigeBearbeitenAnpassen()

    End Sub


    Private Sub On_valuechanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneProAnzahl.ValueChanged, UneRabatt.ValueChanged, UneAnzahl.ValueChanged, UneAnzahlFW.ValueChanged, UneMinuten.ValueChanged, UneStunden.ValueChanged, TxtBemerkung.TextChanged, CmbWaehrung.SelectionChanged, TxtKommentar.TextChanged, CmbProjekteNummer.ValueChanged, UneAnsatzBetrag.ValueChanged, TxtRapZusatz.ValueChanged, TxtZeitVon.ValueChanged, TxtZeitBis.ValueChanged

        ' The focus check limits the change to edits the user makes; values that code writes into
        ' unfocused controls while filling the form do not start edit mode.
        If bolChange And sender.focused Then
            SeiteGeaendert()
        End If

    End Sub

    ''' <summary>
    ''' Encodes the last key in intLastKey: 9 for Tab, 25 for Shift+Tab, 0 for anything else.
    ''' Example: pressing Shift sets intLastKeyShift to 16, and the following Tab then sets
    ''' intLastKey to 25 and clears the shift flag.
    ''' </summary>
    Private Sub On_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpRapDat.KeyDown, CmbLeistungsbezeichnung.KeyDown, CmbLeistungsCode.KeyDown, CmbProjekteCode.KeyDown

        If e.KeyCode = Keys.Tab Then
            intLastKey = 9
            If intLastKeyShift = 16 Then
                intLastKey = 25
            End If
            intLastKeyShift = 0
        ElseIf e.KeyCode = Keys.ShiftKey Then
            intLastKeyShift = 16
            intLastKey = 0
        Else
            intLastKey = 0
            intLastKeyShift = 0
        End If

    End Sub

    ''' <summary>
    ''' Enter always triggers BtnNeuSave; Escape closes the form when the overview is usable, and
    ''' triggers BtnQuit while the overview is locked for editing.
    ''' </summary>
    Private Sub PanelUebersicht_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelUebersicht.EnabledChanged

        If PanelUebersicht.Enabled Then
            Me.AcceptButton = BtnNeuSave
            Me.CancelButton = BtnClose
        Else
            Me.AcceptButton = BtnNeuSave
            Me.CancelButton = BtnQuit
        End If

    End Sub

    Private Sub On_leave_Ue(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr1.Leave, DtpVonDat.Leave, DtpBisDat.Leave

        ' The balance is recomputed only when the second tab page is selected.
        If TabControl1.SelectedIndex = 1 Then

            BerechneSaldoFerien()

        End If

        intLastField = sender.tabindex

    End Sub

#End Region

#Region " Buttons "

    ''' <summary>
    ''' Resets to the recording user's short code, assigns the next report number and reloads the
    ''' grid. It also clears the record id and mode, then disables BtnNeuSave, so the next edit
    ''' through SeiteGeaendert starts in "Neu" mode.
    ''' </summary>
    Private Sub BtnHeute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnHeute.Click

        CmbKurzzeichen.Text = strKurzzRapErf
        CmbKurzzeichen1.Text = strKurzzRapErf
        UneRapNr.Value = RapportNummerSetzen(CmbKurzzeichen.Text)

        DatenAnzeigeLoeschen()
        PopulateDataGrid()
        gRapporteId = 0
        strMode = ""
        DatenAnzeigeLoeschen()
        AnzeigeBearbeitenAnpassen()
        BtnNeuSave.Enabled = False
        DtpRapDat.Focus()

    End Sub

#End Region

#Region " Uebersicht Abfuellung "

    ''' <summary>
    ''' Returns an empty string unless gRapportJahr is positive. Otherwise it reads the project's
    ''' RapportJahr for the given project code and the current firm. When gRapportZusatz is
    ''' "Rapportjahr", that value is raised by one and padded to two digits, otherwise it is
    ''' returned as read.
    ''' </summary>
    Public Shared Function FunkRapJahr(ByVal strPro As String) As String

        Dim intRapJahr As Integer
        Dim strJahr As String = ""

        If (gRapportJahr > 0) Then

            Dim strSelect As String
            strSelect = "SELECT RapportJahr from mProjekte "
            strSelect = strSelect + " where ProjekteCode= @ProjekteCode "
            strSelect = strSelect + " and FirmaId = @FirmaId "

            Dim myConn As New SqlClient.SqlConnection
            Dim mySelectCommand As New SqlClient.SqlCommand
            Dim myReader As SqlClient.SqlDataReader

            myConn.ConnectionString = myConnectionString
            ' The connection is opened outside the Try, so only SqlExceptions raised by the query
            ' itself are reported in the message box; after such an error, whatever was read so
            ' far is used.
            myConn.Open()


            Try
                mySelectCommand.Connection = myConn
                mySelectCommand.CommandText = strSelect

                mySelectCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strPro
                mySelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                myReader = mySelectCommand.ExecuteReader()

                ' If several rows match, the last non-null value wins.
                Do While (myReader.Read() = True)

                    If myReader.IsDBNull(0) = False Then
                        strJahr = myReader.GetString(0)
                    End If

                Loop


                myReader.Close()
                mySelectCommand.Dispose()

            Catch ex As SqlException

                MsgBox("Fehler beim Lesen des Rapportzusatzes: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")

            End Try

            myConn.Close()
            myConn.Dispose()

            If gRapportZusatz = "Rapportjahr" Then
                Try
                    If strJahr.Trim.Length > 0 Then
                        ' Example: "23" becomes 23 and is returned as "24"; "5" becomes 5 and is
                        ' returned as "06"; "9" is not below 9 and gives "10". A blank value gives
                        ' 0, and the result is then "".
                        intRapJahr = CType(strJahr, Integer)
                    Else
                        intRapJahr = 0
                    End If
                Catch edta As InvalidCastException
                    ' Non-numeric text falls back to the last two digits of the current year,
                    ' which are then raised by one like any stored value.
                    intRapJahr = CType(Mid(Year(Today()), 3, 2), Integer)
                End Try

                If intRapJahr > 0 Then
                    If intRapJahr < 9 Then
                        strJahr = "0" & CType(intRapJahr + 1, String)
                    Else
                        strJahr = CType(intRapJahr + 1, String)
                    End If
                Else
                    strJahr = ""
                End If

            End If


        End If

        Return strJahr

    End Function

#End Region

#Region " Uebersicht Lesen "

    ''' <summary>
    ''' Looks up the Text column of the mTextkonserven entry whose code matches the trimmed
    ''' argument; a blank code skips the query and yields "". Any "&lt;Jahr&gt;" placeholder in the
    ''' result is replaced with the current four-digit year.
    ''' </summary>
    Public Shared Function FunkLstKommentar(ByVal strLstCode As String) As String

        Dim strLstKommentar As String = ""

        If strLstCode.Trim.Length > 0 Then

            Dim strSelect As String
            strSelect = "SELECT TextKonservenId, Code, Text FROM mTextkonserven WHERE "
            strSelect = strSelect & " Code = @Code "
            

            Dim myConn As New SqlClient.SqlConnection
            Dim mySelectCommand As New SqlClient.SqlCommand
            Dim myReader As SqlClient.SqlDataReader

            myConn.ConnectionString = myConnectionString
            myConn.Open()

            Try

                mySelectCommand.Connection = myConn
                mySelectCommand.CommandText = strSelect

                ' The parameter is declared as varchar(10), so codes are compared after trimming
                ' and within that length.
                mySelectCommand.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = strLstCode.Trim
                
                myReader = mySelectCommand.ExecuteReader()

                Do While (myReader.Read() = True)
                    If myReader.IsDBNull(2) = False Then
                        strLstKommentar = myReader.GetString(2)
                    End If
                Loop

                myReader.Close()
                mySelectCommand.Dispose()
            Catch ex As SqlException
                MsgBox("Fehler beim Lesen des Kommentares aus der Textkonserve: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            myConn.Close()
            myConn.Dispose()

        End If

        ' The replacement covers every occurrence of the placeholder, and text without it is
        ' returned unchanged.
        If InStr(strLstKommentar, "<Jahr>") > 0 Then
            strLstKommentar = Replace(strLstKommentar, "<Jahr>", Year(Today()))
        End If

        Return strLstKommentar

    End Function

    ''' <summary>
    ''' Looks up the Anzahl column for the trimmed template code and returns 0 for a blank code, no
    ''' matching row, a null value or a reported SqlException. GetDouble expects the column to be a
    ''' float type.
    ''' </summary>
    Public Shared Function FunkAnzahl(ByVal strLstCode As String) As Double

        Dim dblAnzahl As Double = 0

        If strLstCode.Trim.Length > 0 Then

            Dim strSelect As String
            strSelect = "SELECT TextKonservenId, Code, Anzahl FROM mTextkonserven WHERE "
            strSelect = strSelect & " Code = @Code "


            Dim myConn As New SqlClient.SqlConnection
            Dim mySelectCommand As New SqlClient.SqlCommand
            Dim myReader As SqlClient.SqlDataReader

            myConn.ConnectionString = myConnectionString
            myConn.Open()

            Try

                mySelectCommand.Connection = myConn
                mySelectCommand.CommandText = strSelect

                mySelectCommand.Parameters.Add("@Code", SqlDbType.VarChar, 10, "Code").Value = strLstCode.Trim

                myReader = mySelectCommand.ExecuteReader()

                Do While (myReader.Read() = True)
                    If myReader.IsDBNull(2) = False Then
                        dblAnzahl = myReader.GetDouble(2)
                    End If
                Loop

                myReader.Close()
                mySelectCommand.Dispose()
            Catch ex As SqlException
                MsgBox("Fehler beim Lesen der Anzahl aus der Textkonserve: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            myConn.Close()
            myConn.Dispose()

        End If

        Return dblAnzahl

    End Function

#End Region

#Region " Funktionen Tagesdatum "

    
    ''' <summary>
    ''' Selecting everything on entry lets typing replace the whole report number.
    ''' </summary>
    Private Sub UneRapNr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr.Enter

        sender.selectall()

    End Sub


    Private Sub UneRapNr1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr1.Enter

        sender.selectall()

    End Sub

    ''' <summary>
    ''' Selects the first two-character segment of the date text; the handlers below treat the text
    ''' as segments starting at positions 0, 3 and 6, with lengths 2, 2 and 4.
    ''' </summary>
    Private Sub DtpRapDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRapDat.Enter

        DtpRapDat.SelectionStart = 0
        DtpRapDat.SelectionLength = 2

    End Sub

    ''' <summary>
    ''' Moves the selection between date segments. Left at position 0 wraps to the last segment, and
    ''' Right at position 10 wraps to the first. Any other key snaps the selection to the segment
    ''' under the caret and jumps ahead once a segment has been typed.
    ''' </summary>
    Private Sub DtpRapDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpRapDat.KeyUp

        If e.KeyCode = Keys.Left Then
            If DtpRapDat.SelectionStart = 0 Then
                DtpRapDat.SelectionStart = 6
                DtpRapDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpRapDat.SelectionStart = 10 Then
                DtpRapDat.SelectionStart = 0
                DtpRapDat.SelectionLength = 2
            ElseIf DtpRapDat.SelectionStart = 3 Then
                DtpRapDat.SelectionLength = 2
            ElseIf DtpRapDat.SelectionStart = 6 Then
                DtpRapDat.SelectionLength = 4
            End If
        Else

            Select Case DtpRapDat.SelectionStart
                Case 0
                    DtpRapDat.SelectionLength = 2
                Case 2
                    ' Example: after typing two day digits the caret sits at 2; if the first
                    ' character is a digit, the selection jumps to the segment at 3.
                    If IsNumeric(Mid(DtpRapDat.Text, 1, 1)) Then
                        DtpRapDat.SelectionStart = 3
                        DtpRapDat.SelectionLength = 2
                    End If
                Case 3
                    DtpRapDat.SelectionLength = 2
                Case 5
                    ' The same jump from the second segment: with the caret at 5 and a digit at
                    ' position 4, the four-character segment at 6 is selected.
                    If IsNumeric(Mid(DtpRapDat.Text, 4, 1)) Then
                        DtpRapDat.SelectionStart = 6
                        DtpRapDat.SelectionLength = 4
                    End If
                Case 6
                    DtpRapDat.SelectionStart = 6
                    DtpRapDat.SelectionLength = 4
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Snaps a click to the segment containing it only on the first click into the field. Positions
    ''' 0 to 2 select the first segment, 3 and 4 the second, and 5 or more the last; position 2 is
    ''' caught by the first test.
    ''' </summary>
    Private Sub DtpRapDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpRapDat.MouseClick

        If intLastField <> 3 Then

            If DtpRapDat.SelectionStart = 0 Or DtpRapDat.SelectionStart = 1 Or DtpRapDat.SelectionStart = 2 Then
                DtpRapDat.SelectionStart = 0
                DtpRapDat.SelectionLength = 2
            ElseIf DtpRapDat.SelectionStart = 2 Or DtpRapDat.SelectionStart = 3 Or DtpRapDat.SelectionStart = 4 Then
                DtpRapDat.SelectionStart = 3
                DtpRapDat.SelectionLength = 2
            ElseIf DtpRapDat.SelectionStart >= 5 Then
                DtpRapDat.SelectionStart = 6
                DtpRapDat.SelectionLength = 4
            End If
            ' Setting intLastField to 3 makes later clicks inside the field leave the caret where
            ' the user put it.
            intLastField = 3

        End If

    End Sub

    ''' <summary>
    ''' Outside start-up and while changes are tracked, reads the entered date. A missing value or a
    ''' DataException falls back to gdtpLeer, and only a date later than gdtpLeer refreshes the
    ''' daily balance and the weekday label.
    ''' </summary>
    Private Sub DtpRapDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRapDat.Leave

        If Not bolStart And bolChange Then

            Try
                If Not IsNothing(DtpRapDat.Value) Then
                    dtpTag = CType(DtpRapDat.Value, Date)
                Else
                    dtpTag = gdtpLeer
                End If
            Catch ex As DataException
                dtpTag = gdtpLeer
            End Try

            If dtpTag > gdtpLeer Then

                AnzeigeTagessaldo()

                LblTag.Text = WochenTag(CShort(dtpTag.DayOfWeek()))

            End If

        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' A date change refreshes the day-dependent data and puts the page into edit mode through
    ''' SeiteGeaendert.
    ''' </summary>
    Private Sub DtpRapDat_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRapDat.ValueChanged

        If Not bolStart And bolChange Then
            TagZuDatumAktualisieren()
            SeiteGeaendert()
        End If

    End Sub

    ''' <summary>
    ''' Selects the full text only when the control is entered from a different field (a tab index
    ''' other than intLastField), so re-entering edit mode in the same field keeps the user's caret.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbWaehrung.AfterEnterEditMode, UneAnzahl.AfterEnterEditMode, CmbLeistungsbezeichnung.AfterEnterEditMode, CmbLeistungsCode.AfterEnterEditMode, CmbProjekteCode.AfterEnterEditMode, CmbProjekteNummer.AfterEnterEditMode, CmbAnsatzNr.AfterEnterEditMode, UneAnsatzBetrag.AfterEnterEditMode

        If intLastField <> sender.tabindex Then
            sender.SelectionStart = 0
            sender.SelectionLength = sender.Text.Length
            intLastField = sender.tabindex
        End If

    End Sub

    Private Sub TxtRapZusatz_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRapZusatz.AfterEnterEditMode

        sender.selectAll()
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Stores the rate shown before the user edits it in dblStdAnsatzAlt and forces the tab index
    ''' to 9 before selecting the text.
    ''' </summary>
    Private Sub UneAnsatzBetrag_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnsatzBetrag.MouseClick

        dblStdAnsatzAlt = UneAnsatzBetrag.Value
        UneAnsatzBetrag.TabIndex = 9
        If sender.tabindex <> intLastField Then
            TextMarkieren(sender)
            intLastField = sender.tabindex
        End If

    End Sub

    ''' <summary>
    ''' Forces the hours editor back to tab index 12 before the first-click selection.
    ''' </summary>
    Private Sub UneStunden_onclick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneStunden.MouseClick

        UneStunden.TabIndex = 12
        If sender.tabindex <> intLastField Then
            TextMarkieren(sender)
            intLastField = sender.tabindex
        End If

    End Sub

    Private Sub UneMinuten_onclick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneMinuten.MouseClick

        UneMinuten.TabIndex = 13
        If sender.tabindex <> intLastField Then
            TextMarkieren(sender)
            intLastField = sender.tabindex
        End If

    End Sub

    Private Sub UneAnzahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahl.MouseClick

        If sender.tabindex <> intLastField Then
            TextMarkieren(sender)
            intLastField = sender.tabindex
        End If

    End Sub

    Private Sub UneAnzahlFW_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahlFW.MouseClick

        UneAnzahlFW.TabIndex = 18
        If sender.tabindex <> intLastField Then
            TextMarkieren(sender)
            intLastField = sender.tabindex
        End If

    End Sub

    ''' <summary>
    ''' Both time-field click handlers restore the tab order 14 to 17 for the from time, its button,
    ''' the to time and its button.
    ''' </summary>
    Private Sub TxtZeitVOn_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtZeitVon.MouseClick

        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
        sender.SelectAll()

    End Sub

    Private Sub TxtZeitBis_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtZeitBis.MouseClick

        TxtZeitVon.TabIndex = 14
        BtnVonZeit.TabIndex = 15
        TxtZeitBis.TabIndex = 16
        BtnBisZeit.TabIndex = 17
        sender.SelectAll()

    End Sub

    ''' <summary>
    ''' Selects all text in the sender's editor once per field visit. Senders that are not
    ''' UltraNumericEditor are cast to UltraTextEditor, so the sender must be one of these two types
    ''' or the cast throws.
    ''' </summary>
    Private Sub TextMarkieren(ByVal sender As Object)
        If intLastField <> sender.tabindex Then
            If TypeOf sender Is UltraWinEditors.UltraNumericEditor Then
                Dim myEdit As UltraWinEditors.UltraNumericEditor = CType(sender, UltraWinEditors.UltraNumericEditor)
                If Not myEdit Is Nothing Then
                    myEdit.Editor.SelectionStart = 0
                    myEdit.Editor.SelectionLength = myEdit.Editor.TextLength
                End If
            Else
                Dim myEdit As UltraWinEditors.UltraTextEditor = CType(sender, UltraWinEditors.UltraTextEditor)
                If Not myEdit Is Nothing Then
                    myEdit.Editor.SelectionStart = 0
                    myEdit.Editor.SelectionLength = myEdit.Editor.TextLength
                End If
            End If
            intLastField = sender.tabindex
        End If

    End Sub

    ''' <summary>
    ''' These three editors always select all text on entry, without consulting intLastField.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahlFW.Enter, UneProAnzahl.Enter, UneRabatt.Enter

        sender.selectAll()

    End Sub

#End Region


    ''' <summary>
    ''' Fully selects the short-code and year combos when they enter edit mode, so typing replaces
    ''' the current choice.
    ''' </summary>
    Private Sub On2_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbKurzzeichen.AfterEnterEditMode, CmbGJahr.AfterEnterEditMode, CmbKurzzeichen1.AfterEnterEditMode

        sender.selectall()

    End Sub

    ''' <summary>
    ''' Like DtpRapDat_Enter, starts the from-date field with its first two characters selected.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter

        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2

    End Sub

End Class
