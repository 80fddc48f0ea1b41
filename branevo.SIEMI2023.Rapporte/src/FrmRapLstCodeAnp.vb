' Lets the user move every booking of one service code to another service code, limited to a
' project range, an employee range, a date range, an optional year and one booking type. On load
' the form fills its project, employee and service combos from the database for the current
' company (gFirma). BtnOK_Click turns the chosen ranges into ID lists, collects the matching rows
' of mRapporte and then updates each one separately. The paired von/bis project combos are kept in
' step through the SelectionChanged handlers and the Set…Item routines. The date pickers' key and
' mouse handlers rely on intlastField to place the text selection on day, month or year.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common


Public Class FrmRapLstCodeAnp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by PopulateMitarbeiter and PopulateLeistungen, each of which overwrites it, so it
    ''' only ever holds the most recent query text.
    ''' </summary>
    Private SQLString As String                'Statement zum Einlesen der Daten

    ''' <summary>
    ''' TabIndex of the control the user last left. The date MouseClick handlers compare it with
    ''' their own TabIndex to decide whether a click should snap the selection to a date part.
    ''' </summary>
    Private intlastField As Integer = 0 'letzte Position im Fokus

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets the field captions from the global project terms and decides which project filter mode
    ''' starts active. It then fills all combos, so every list holds data before the user can press
    ''' OK.
    ''' </summary>
    Private Sub FrmRapLstAnp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hintergrundfarbe setzen.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Me.LblVonPro.Text = "von " & gProjektBezeichnungEZ
        Me.LblBisPro.Text = "bis " & gProjektBezeichnungEZ
        Me.LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        Me.LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."

        ' With project numbers active, the number combos get tab positions 2 and 3 and LblVonProNr
        ' gets the highlight colour. BtnOK_Click later checks that colour to filter by number
        ' instead of by code.
        If gProjektNrAktiv = True Then
            Me.CmbVonProNr.TabIndex = 2
            Me.CmbBisProNr.TabIndex = 3
            Me.LblVonProNr.Visible = True
            Me.CmbVonProNr.Visible = True
            Me.LblBisProNr.Visible = True
            Me.CmbBisProNr.Visible = True
            Me.LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            CmbVonProNr.Focus()
        Else
            ' Tab positions 102/103 push the hidden number combos out of the normal tab sequence,
            ' and the highlight moves to LblVonPro, so code filtering becomes the mode.
            Me.CmbVonProNr.TabIndex = 102
            Me.CmbBisProNr.TabIndex = 103
            Me.LblVonProNr.Visible = False
            Me.CmbVonProNr.Visible = False
            Me.LblBisProNr.Visible = False
            Me.CmbBisProNr.Visible = False
            Me.LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))

        End If

        Me.DtpVonDat.Value = gBeginnGeschaeftsJahr
        ' A gRapportJahr of 0 hides the year box. BtnOK_Click adds a Jahr condition only when
        ' TxtJahr contains text.
        If gRapportJahr = 0 Then
            Me.TxtJahr.Visible = False
            Me.LbRapJahr.Visible = False
        Else
            Me.LbRapJahr.Text = gRapportZusatz
        End If

        'Damit das mit der Sortierung auch wirklich klappt
        Me.WindowState = FormWindowState.Normal

        ' Von and Bis are each filled by their own routine and into their own DataSet, so the two
        ' sides hold separate item lists with the same content.
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateLeistungen()

    End Sub


    ' Unload Prozedur
    Private Sub FrmRapLstCodeAnp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    ' Füllt die Combos "von" Projekt
    Sub PopulateVonProjekteCode()
        ' Loads the company's projects into DsVonProjekt1. Both von combos (code and number) are
        ' bound to it, so their items share the same order and DataValue; SetVonProjekteCodeItem
        ' and SetVonProjekteNummerItem rely on this.
        Dim strSQL As String       'SQL String

        Try

            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL &= " FirmaId=@FirmaId "

            ' SqlConnection1 here is the form-level connection, because no local variable of that
            ' name exists in this routine. The Finally block closes it even when the query fails.
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = strSQL
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()
            ' The DataSet is emptied before Fill, so loading it again replaces the rows instead of
            ' adding them a second time.
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsVonProjekt1)
            Me.CmbVonPro.DataSource = DsVonProjekt1
            Me.CmbVonProNr.DataSource = DsVonProjekt1
            ' Von defaults to the first project, so together with the Bis default (last project)
            ' the initial range covers every project.
            If CmbVonPro.Items.Count > 0 Then CmbVonPro.SelectedIndex = 0
            If CmbVonProNr.Items.Count > 0 Then CmbVonProNr.SelectedIndex = 0

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            SqlConnection1.Close()
        End Try
    End Sub

    ' Füllt die Combos "bis" Projekt
    Sub PopulateBisProjekteCode()
        ' Mirrors PopulateVonProjekteCode, but uses SqlDataAdapter2 and DsBisProjekt1 so the bis
        ' combos have their own item lists.
        Dim strSQL As String       'SQL String

        Try

            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL &= " FirmaId=@FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter2.SelectCommand.CommandText = strSQL
            SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter2.SelectCommand.ExecuteReader()
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            Me.CmbBisPro.DataSource = DsBisProjekt1
            Me.CmbBisProNr.DataSource = DsBisProjekt1
            ' Selects the last project as the upper end of the range. On an empty list Count - 1
            ' gives -1, which leaves nothing selected.
            Me.CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            Me.CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        Finally
            SqlConnection1.Close()
        End Try
    End Sub

    ' Procedure zum Füllen der Mitarbeiter Combos
    Private Sub PopulateMitarbeiter()
        ' These locals shadow the form-level SqlConnection1, so opening and closing this
        ' connection does not affect the designer connection used for the project lists.
        Dim SqlConnection1 As New SqlConnection()
        Dim SqlCommand1 As New SqlCommand()
        Dim sqlReader As SqlDataReader

        ' Sorting by Kurzzeichen makes the list order match the >= / <= string comparison that
        ' BtnOK_Click applies to the same column, so first-to-last covers every employee.
        SQLString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SQLString += " ORDER BY Kurzzeichen asc"

        SqlConnection1.ConnectionString = myConnectionString
        SqlConnection1.Open()

        Try
            ' Setup the Command Objects      
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = SQLString
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            ' Die Mitarbeiter lesen
            sqlReader = SqlCommand1.ExecuteReader()

            Me.CmbVonMit.Items.Clear()
            Me.CmbBisMit.Items.Clear()

            ' Both employee combos receive the same short codes in the same order, so an index
            ' means the same person in either combo.
            While sqlReader.Read()
                Me.CmbVonMit.Items.Add(sqlReader.GetString(0))
                Me.CmbBisMit.Items.Add(sqlReader.GetString(0))
            End While
            sqlReader.Close()
        Catch SQLexc As SqlException
            MsgBox(SQLexc.Message)
        End Try
        ' The connection is closed outside the Try, after any SqlException has already been shown.
        SqlConnection1.Close()
        If CmbVonMit.Items.Count > 0 Then CmbVonMit.SelectedIndex = 0
        ' Defaults the upper employee to the last code. Together with index 0 on the von side, the
        ' whole staff is selected.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub

    ' Füllt die Combolist Leistungen
    Private Sub PopulateLeistungen()
        ' Fills the source and target service combos with entries shaped "<code> - <description>".
        ' BtnOK_Click later splits these strings again to get the numeric code.
        Dim Count As Integer = 0
        Dim LstString As String
        Dim SqlConnection1 As New SqlConnection()
        Dim SqlCommand1 As New SqlCommand()
        Dim sqlReader As SqlDataReader

        SqlConnection1.ConnectionString = myConnectionString
        SqlConnection1.Open()
        ' Setup the Command Objects
        SQLString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SQLString += " ORDER BY LeistungenCode asc"
        Try
            SqlCommand1.Connection = SqlConnection1
            SqlCommand1.CommandText = SQLString
            SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            ' Die Leistungen lesen
            sqlReader = SqlCommand1.ExecuteReader()

            Me.CmbVonLst.Items.Clear()
            Me.CmbNachLst.Items.Clear()

            While sqlReader.Read()
                ' Fehlende Codes mit "000000" ergänzen.
                If sqlReader.IsDBNull(0) Then
                    LstString = "000000 - "
                Else
                    ' The integer code is written without padding. For example, code 42 with
                    ' description "Beratung" gives "42 - Beratung", and splitting on " - " later
                    ' gives "42" back.
                    LstString = sqlReader.GetInt32(0) & " - "
                End If
                ' Leistung hinzufügen.
                If Not sqlReader.IsDBNull(1) Then LstString &= sqlReader.GetString(1)
                ' Neue Leistung einfügen.
                If LstString.Trim.Length > 0 Then
                    With Me.CmbVonLst
                        .Items.Add(LstString)
                    End With
                    With Me.CmbNachLst
                        .Items.Add(LstString)
                    End With
                    Count = Count + 1
                End If
            End While
            sqlReader.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " + ex.Message)
        End Try
        SqlConnection1.Close()
        ' Both combos start on the first service. The user must pick a different target before
        ' confirming, or the code is moved onto itself.
        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        If CmbNachLst.Items.Count > 0 Then CmbNachLst.SelectedIndex = 0
    End Sub


#Region " Programmstart und Ende "

    ''' <summary>
    ''' Closing the form raises FormClosed, which reports to the MDI parent.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub
#End Region

#Region " Update Werte "

    ''' <summary>
    ''' Asks for confirmation and then works in stages on one connection: employee IDs, then project
    ''' IDs, then the service IDs for both codes, then the matching mRapporte row IDs. After that it
    ''' runs one UPDATE per row, setting the new LeistungenId together with the user and timestamp.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim myFrage As String
        Dim sUpdate, liste, MitLst, ProLst As String
        Dim SqlConnection1 As SqlConnection
        Dim SqlCommand1 As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sqlReaderRapport As SqlDataReader
        Dim VonLst, BisLst As Integer
        Dim VonLstId, BisLstId As Integer

        myFrage = "Wollen Sie alle Leistungen mit dem Leistungscode " + Me.CmbVonLst.Text + "  " +
                        "nach " + Me.CmbNachLst.Text + " verschieben?" + vbNewLine
        ' The project-number wording applies only when LblVonProNr carries the highlight colour
        ' and both number combos contain text. Otherwise the code range is shown. The SQL stage
        ' further down tests the same condition, so the message and the query match.
        If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            myFrage += "Für " & gProjektBezeichnungMZ & "-Nr. " + Me.CmbVonProNr.Text + " bis " +
                            Me.CmbBisProNr.Text + " und " + vbNewLine
        Else
            myFrage += "Für " & gProjektBezeichnungMZ & " " + Me.CmbVonPro.Text + " bis " +
                            Me.CmbBisPro.Text + " und " + vbNewLine
        End If

        myFrage += "Mitarbeiter  " + Me.CmbVonMit.Text + "  bis  " + Me.CmbBisMit.Text + "  im " + vbNewLine
        myFrage += "Zeitbereich  " + CStr(Me.DtpVonDat.Value) + "  bis  " + CStr(Me.DtpBisDat.Value) + vbNewLine
        myFrage += "Achtung: Auch fakturierte Leistungen werden angepasst!"

        Dim myAntwort As MsgBoxResult
        ' Only a Yes answer goes ahead; any other answer leaves the data unchanged.
        myAntwort = MsgBox(myFrage, MsgBoxStyle.YesNo, "SIEMI Sicherheitsabfrage")
        If myAntwort = MsgBoxResult.Yes Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
            SqlConnection1 = New SqlConnection
            SqlConnection1.ConnectionString = myConnectionString
            ' One connection is used for every stage. The Finally at the end closes it, also when
            ' a stage leaves through Exit Sub inside the Try.
            SqlConnection1.Open()
            Try
            SqlCommand1 = New SqlCommand
            '-----------------------------------------------------
            liste = "SELECT MitarbeiterId FROM mMitarbeiter "
            ' Kurzzeichen is compared as a string range, so "AB" to "CD" also includes codes such
            ' as "B" or "BZZ" that sort between them.
            liste += " WHERE FirmaId = @FirmaId AND Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
            Try
                SqlCommand1.CommandText = liste
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandType = CommandType.Text
                SqlCommand1.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
                SqlCommand1.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
                SqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlReader = SqlCommand1.ExecuteReader()
                MitLst = ""
                While sqlReader.Read()
                    If Not sqlReader.IsDBNull(0) Then MitLst += sqlReader.GetInt32(0) & ","
                End While
                ' Removes the trailing comma. For example, IDs 12 and 15 build "12,15," and end as
                ' "12,15", which is then placed straight into an IN (...) list. No rows leaves an
                ' empty string, and the check before the update stage catches that.
                If MitLst.Length > 1 Then MitLst = Strings.Left(MitLst, MitLst.Length - 1)
                SqlCommand1.Dispose()
                sqlReader.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Mitarbeiter: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End Try
            '-----------------------------------------------------
            liste = "SELECT ProjekteId FROM mProjekte "
            ' The project range is filtered either by ProjekteNummer or by ProjekteCode, both
            ' compared as strings, using the same mode test as the confirmation text.
            If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                liste += " WHERE FirmaId = @FirmaId AND ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr "
            Else
                liste += " WHERE FirmaId = @FirmaId AND ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro "
            End If
            Try
                SqlCommand1.CommandText = liste
                SqlCommand1.Connection = SqlConnection1
                SqlCommand1.CommandType = CommandType.Text
                If LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                    SqlCommand1.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                    SqlCommand1.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
                Else
                    SqlCommand1.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                    SqlCommand1.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
                End If
                sqlReaderRapport = SqlCommand1.ExecuteReader()
                ProLst = ""
                While sqlReaderRapport.Read()
                    If Not sqlReaderRapport.IsDBNull(0) Then ProLst += sqlReaderRapport.GetInt32(0) & ","
                End While
                ' Same trailing-comma removal as for the employee list; the result also goes into
                ' an IN (...) list.
                If ProLst.Length > 1 Then ProLst = Strings.Left(ProLst, ProLst.Length - 1)
                SqlCommand1.Dispose()
                sqlReaderRapport.Close()
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Projekte: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End Try
            '----------------------------------------------------------------------
            ' von Code Id sowie nach Code Id herauslesen
            VonLst = CInt(Strings.Split(CmbVonLst.Text, " - ")(0).Trim)
            BisLst = CInt(Strings.Split(CmbNachLst.Text, " - ")(0).Trim)

            ' Turns the displayed service codes into row IDs. The update stage runs only when both
            ' IDs are positive.
            VonLstId = branevo.SIEMI2023.Common.ModuleTools.LeistungenIdLesen(VonLst)
            BisLstId = branevo.SIEMI2023.Common.ModuleTools.LeistungenIdLesen(BisLst)
            '-----------------------------------------------------------------------
            If ProLst.Length > 0 And MitLst.Length > 0 And VonLstId > 0 And BisLstId > 0 Then
                liste = "select RapporteId from mRapporte where "
                ' The booking-type radio buttons choose the FakturenArt values: 0, 1 or 2 for
                ' reports, 8 for tasks, 9 for budget.
                If RbRapporte.Checked Then
                    liste += " (FakturenArt = 0 or FakturenArt = 1 or FakturenArt = 2)"
                ElseIf RbAufgaben.Checked Then
                    liste += " FakturenArt = 8"
                ElseIf RbBudget.Checked Then
                    liste += " FakturenArt = 9"
                End If
                ' The service ID and both ID lists are integers built by this method, and they are
                ' placed directly into the SQL text.
                liste += " and LeistungenId = " & VonLstId
                liste += " and ProjekteId in (" & ProLst & ")"
                liste += " and MitarbeiterId in (" & MitLst & ")"
                If TxtJahr.Text.Trim.Length > 0 Then
                    liste += " and Jahr = @Jahr"
                    ' The year is passed as a parameter and is compared only when TxtJahr contains
                    ' text.
                    SqlCommand1.Parameters.AddWithValue("@Jahr", TxtJahr.Text.Trim)
                End If
                ' Both dates are placed into the SQL text as their default string form, in quotes.
                ' SQL Server must read them in the same date format as the client culture, or the
                ' comparison fails or matches other rows.
                liste &= " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "') "
                Dim RapListe() As Int32
                Dim RapCounter As Integer = 0
                ' Starts the list with one slot holding 0. Each row read fills the current last
                ' slot and then grows the array by one, so the array always ends with one unused
                ' slot.
                ReDim Preserve RapListe(RapCounter)
                RapListe(RapCounter) = 0
                Try
                    SqlCommand1.CommandText = liste
                    SqlCommand1.Connection = SqlConnection1
                    SqlCommand1.CommandType = CommandType.Text
                    sqlReader = SqlCommand1.ExecuteReader()
                    While sqlReader.Read()
                        If Not sqlReader.IsDBNull(0) Then
                            ' Example: three rows end with RapListe of length 4 (UBound 3) and
                            ' RapCounter 3. The update loop below runs i = 0 to 2, leaving out the
                            ' empty last slot.
                            ReDim Preserve RapListe(RapCounter + 1)
                            RapListe(RapCounter) = sqlReader(0)
                            RapCounter += 1
                        End If
                    End While
                    SqlCommand1.Dispose()
                    sqlReader.Close()
                Catch ex As SqlException
                    MsgBox("Fehler beim Einlesen der Rapporte: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                ' The timestamp is taken once, so every row changed in this run gets the same
                ' UpdatedDate.
                Dim actDate As String = CStr(Date.Now)
                If RapCounter > 0 Then
                    ' Each row is updated with its own statement, outside a transaction. If one
                    ' fails, the method shows the error and stops, and the rows already updated
                    ' stay changed.
                    For i As Integer = 0 To UBound(RapListe) - 1
                        sUpdate = "Update mRapporte set LeistungenId = " & BisLstId & ", "
                        sUpdate &= " UpdatedBy = " & gUserId & ","
                        sUpdate &= " UpdatedDate = '" & actDate & "'"
                        sUpdate &= " Where RapporteId =" & RapListe(i)
                        Try
                            SqlCommand1.CommandText = sUpdate
                            SqlCommand1.Connection = SqlConnection1
                            SqlCommand1.CommandType = CommandType.Text
                            SqlCommand1.ExecuteNonQuery()
                        Catch ex As SqlException
                            MsgBox("Fehler beim Anpassen der Rapporte: " + ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                            Exit Sub
                        End Try
                        SqlCommand1.Dispose()
                    Next i
                    MsgBox("Leistungscode angepasst!", MsgBoxStyle.Information, "SIEMI!")
                Else
                    ' Reached when the ID lists resolved but no mRapporte row matched the booking
                    ' type, service code, year or date range.
                    MsgBox("Keine Leistungen mit diesen Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis")
                End If
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI Fehlermeldung!")
            End If
            Finally
                SqlConnection1.Close()
            End Try
        End If

    End Sub
#End Region

#Region " Combos füllen "

    ''' <summary>
    ''' Reacts only while CmbVonPro has focus, that is, to a user choice. Selections made in code by
    ''' the Set…Item routines therefore do not trigger it again. The number combo is synced first,
    ''' and then the bis side is moved to the same project, narrowing the range to that one project.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused Then
            ' Neue Projekte Id suchen
            SetVonProjekteNummerItem()
            ' Bis Projekt fixieren.
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            ' Both bis combos are set directly, because their own SelectionChanged handlers do
            ' nothing while they lack focus and would not sync each other.
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Same as CmbVonPro_SelectionChanged, starting from the number combo: the code combo is synced
    ''' first, then both bis combos copy the von indices.
    ''' </summary>
    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            ' Neue Projekte Id suchen
            SetVonProjekteCodeItem()
            ' Bis Projekt fixieren.
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' A user change on the bis side only re-syncs its partner combo and leaves the von side as it
    ''' is.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then SetBisProjekteNummerItem()
    End Sub


    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then SetbisProjekteCodeItem()
    End Sub

#End Region

#Region " Enter, Leave "

    ''' <summary>
    ''' Late-bound call on sender, which works because both hooked pickers provide SelectAll.
    ''' DtpVonDat_Enter and DtpBisDat_Enter also handle Enter and set a narrower selection.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter, DtpBisDat.Enter
        sender.SelectAll()
    End Sub

    ''' <summary>
    ''' Records which field was left, for the date MouseClick handlers.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave, DtpBisDat.Leave, TxtJahr.Leave
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Clicking the caption switches the project filter to code mode. The highlight moves to this
    ''' label and the number combos go back to tab positions 102/103. BtnOK_Click reads the
    ''' highlight on LblVonProNr to choose the mode. Nothing changes if this label is already
    ''' highlighted.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            Me.CmbVonProNr.TabIndex = 102
            Me.CmbBisProNr.TabIndex = 103
        End If

    End Sub

    ''' <summary>
    ''' Switches to number mode: LblVonProNr takes the highlight that BtnOK_Click tests, and the
    ''' number combos return to tab positions 2/3.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = System.Drawing.Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            Me.CmbVonProNr.TabIndex = 2
            Me.CmbBisProNr.TabIndex = 3
        End If

    End Sub


    ''' <summary>
    ''' Empty text resets to the first project with a prompt. Text that matches no item
    ''' (SelectedIndex &lt; 0) only shows a message. Otherwise the text is replaced by the selected
    ''' item's DisplayText, so half-typed input shows the full entry.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        ElseIf CmbVonPro.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            Me.CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
            Me.CmbVonPro.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Works like CmbVonPro_Leave, but on empty or unknown input it falls back to the von project's
    ''' index, giving a one-project range.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        ElseIf CmbBisPro.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
        Else
            Me.CmbBisPro.Text = CmbBisPro.Items(Me.CmbBisPro.SelectedIndex).DisplayText
            Me.CmbBisPro.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Text that matches no item only shows a message. Empty text with no selection shows a message
    ''' and resets to the first number. A valid selection has its text replaced by the item's
    ''' DisplayText.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave

        If Me.CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                Me.CmbVonProNr.Text = Me.CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                Me.CmbVonProNr.Refresh()
            End If
        ElseIf CmbVonProNr.SelectedIndex < 0 Then
            MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonProNr.Items.Count > 0 Then CmbVonProNr.SelectedIndex = 0
        Else
            Me.CmbVonProNr.Text = Me.CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
            Me.CmbVonProNr.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Works like CmbVonProNr_Leave, but unknown text falls back to the von index, and empty text
    ''' with no selection falls back to the last number.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If Me.CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                Me.CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                Me.CmbBisProNr.Text = Me.CmbBisProNr.Items(Me.CmbBisProNr.SelectedIndex).DisplayText
                Me.CmbBisProNr.Refresh()
            End If
        ElseIf Me.CmbBisProNr.SelectedIndex < 0 Then
            MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisProNr.Items.Count > 0 Then Me.CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
        Else
            Me.CmbBisProNr.Text = Me.CmbBisProNr.Items(Me.CmbBisProNr.SelectedIndex).DisplayText
            Me.CmbBisProNr.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same validation pattern as the project combos, applied to the employee short codes. Empty
    ''' text resets to the first employee.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        ElseIf CmbVonMit.SelectedIndex < 0 Then
            MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            Me.CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
            Me.CmbVonMit.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text resets the upper employee to the von employee's index.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        ElseIf CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            Me.CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            Me.CmbBisMit.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text resets the source service code to the first entry.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        ElseIf CmbVonLst.SelectedIndex < 0 Then
            MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            Me.CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
            Me.CmbVonLst.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text resets the target service code to the last entry.
    ''' </summary>
    Private Sub CmbNachLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbNachLst.Leave
        If CmbNachLst.Text Is "" Then
            If CmbNachLst.Items.Count > 0 Then
                MsgBox("Bitte nach Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbNachLst.SelectedIndex = CmbNachLst.Items.Count - 1
            End If
        ElseIf CmbNachLst.SelectedIndex < 0 Then
            MsgBox("Nach Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        Else
            Me.CmbNachLst.Text = CmbNachLst.Items(CmbNachLst.SelectedIndex).DisplayText
            Me.CmbNachLst.Refresh()
        End If
        intlastField = sender.tabindex
    End Sub

#End Region

#Region " Datum "


    ''' <summary>
    ''' Selects the two day characters on entry. The positions assume text shaped dd.mm.yyyy: day at
    ''' 0–1, month at 3–4, year at 6–9.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        Me.DtpVonDat.SelectionStart = 0
        Me.DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid value resets to the start of the business year and keeps focus in the field.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection across the dd.mm.yyyy parts. Left at the start jumps to the year. Right
    ''' from 10 wraps to the day. Typing the second day digit (caret at 2) jumps to the month, and
    ''' the second month digit (caret at 5) jumps to the year. Example: after typing "1" then "5",
    ''' the caret is at 2, character 1 is numeric, and the selection moves to start 3, length 2.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If Me.DtpVonDat.SelectionStart = 0 Then
                Me.DtpVonDat.SelectionStart = 6
                Me.DtpVonDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.DtpVonDat.SelectionStart = 10 Then
                Me.DtpVonDat.SelectionStart = 0
                Me.DtpVonDat.SelectionLength = 2
            ElseIf Me.DtpVonDat.SelectionStart = 3 Then
                Me.DtpVonDat.SelectionLength = 2
            ElseIf Me.DtpVonDat.SelectionStart = 6 Then
                Me.DtpVonDat.SelectionLength = 4
            End If
        Else
            ' Tag 1. Stelle
            If Me.DtpVonDat.SelectionStart = 0 Then
                Me.DtpVonDat.SelectionLength = 2
                ' Tag 2. Stelle
            ElseIf Me.DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpVonDat.Text, 1, 1)) Then
                    Me.DtpVonDat.SelectionStart = 3
                    Me.DtpVonDat.SelectionLength = 2
                End If
                ' Monat 1. Stelle
            ElseIf Me.DtpVonDat.SelectionStart = 3 Then
                Me.DtpVonDat.SelectionLength = 2
                ' Monat 2. Stelle
            ElseIf Me.DtpVonDat.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpVonDat.Text, 4, 1)) Then
                    Me.DtpVonDat.SelectionStart = 6
                    Me.DtpVonDat.SelectionLength = 4
                End If
            ElseIf Me.DtpVonDat.SelectionStart = 6 Then
                Me.DtpVonDat.SelectionStart = 6
                Me.DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Snaps the selection to a whole date part only on the first click after arriving from another
    ''' field. It then sets intlastField to its own TabIndex, so later clicks inside the field keep
    ''' the caret where it was clicked. A click at 0–2 selects the day, at 3–4 the month, at 5 or
    ''' later the year.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intlastField <> Me.DtpVonDat.TabIndex Then
            If Me.DtpVonDat.SelectionStart = 0 Or _
              Me.DtpVonDat.SelectionStart = 1 Or Me.DtpVonDat.SelectionStart = 2 Then
                Me.DtpVonDat.SelectionStart = 0
                Me.DtpVonDat.SelectionLength = 2
            ElseIf Me.DtpVonDat.SelectionStart = 2 Or _
              Me.DtpVonDat.SelectionStart = 3 Or Me.DtpVonDat.SelectionStart = 4 Then
                Me.DtpVonDat.SelectionStart = 3
                Me.DtpVonDat.SelectionLength = 2
            ElseIf Me.DtpVonDat.SelectionStart >= 5 Then
                Me.DtpVonDat.SelectionStart = 6
                Me.DtpVonDat.SelectionLength = 4
            End If
            intlastField = Me.DtpVonDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Same day-part selection as DtpVonDat_Enter, for the end date.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        Me.DtpBisDat.SelectionStart = 0
        Me.DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid end date resets to today rather than to the business-year start.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = System.DateTime.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intlastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same part navigation as DtpVonDat_KeyUp, for the end date.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If Me.DtpBisDat.SelectionStart = 0 Then
                Me.DtpBisDat.SelectionStart = 6
                Me.DtpBisDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.DtpBisDat.SelectionStart = 10 Then
                Me.DtpBisDat.SelectionStart = 0
                Me.DtpBisDat.SelectionLength = 2
            ElseIf Me.DtpBisDat.SelectionStart = 3 Then
                Me.DtpBisDat.SelectionLength = 2
            ElseIf Me.DtpBisDat.SelectionStart = 6 Then
                Me.DtpBisDat.SelectionLength = 4
            End If
        Else
            ' Tag 1. Stelle
            If Me.DtpBisDat.SelectionStart = 0 Then
                Me.DtpBisDat.SelectionLength = 2
                ' Tag 2. Stelle
            ElseIf Me.DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(Me.DtpBisDat.Text, 1, 1)) Then
                    Me.DtpBisDat.SelectionStart = 3
                    Me.DtpBisDat.SelectionLength = 2
                End If
                ' Monat 1. Stelle
            ElseIf Me.DtpBisDat.SelectionStart = 3 Then
                Me.DtpBisDat.SelectionLength = 2
                ' Monat 2. Stelle
            ElseIf Me.DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(Me.DtpBisDat.Text, 4, 1)) Then
                    Me.DtpBisDat.SelectionStart = 6
                    Me.DtpBisDat.SelectionLength = 4
                End If
            ElseIf Me.DtpBisDat.SelectionStart = 6 Then
                Me.DtpBisDat.SelectionStart = 6
                Me.DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same first-click snapping as DtpVonDat_MouseClick, for the end date.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intlastField <> Me.DtpBisDat.TabIndex Then
            If Me.DtpBisDat.SelectionStart = 0 Or _
              Me.DtpBisDat.SelectionStart = 1 Or Me.DtpBisDat.SelectionStart = 2 Then
                Me.DtpBisDat.SelectionStart = 0
                Me.DtpBisDat.SelectionLength = 2
            ElseIf Me.DtpBisDat.SelectionStart = 2 Or _
              Me.DtpBisDat.SelectionStart = 3 Or Me.DtpBisDat.SelectionStart = 4 Then
                Me.DtpBisDat.SelectionStart = 3
                Me.DtpBisDat.SelectionLength = 2
            ElseIf Me.DtpBisDat.SelectionStart >= 5 Then
                Me.DtpBisDat.SelectionStart = 6
                Me.DtpBisDat.SelectionLength = 4
            End If
            intlastField = Me.DtpBisDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Late-bound on sender: every hooked editor selects its whole text on entering edit mode, so
    ''' typing replaces the old value.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) _
      Handles TxtJahr.AfterEnterEditMode, CmbNachLst.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode _
      , CmbBisMit.AfterEnterEditMode, CmbVonMit.AfterEnterEditMode _
      , CmbVonProNr.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode _
      , CmbVonPro.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub


#End Region

#Region " Item setzen "

    '   Zweiter Teil des Items "von" Projekt richtig setzen
    Private Sub SetVonProjekteCodeItem()
        ' Finds the von code item whose DataValue equals the selected number item's DataValue.
        ' Both combos are bound to DsVonProjekt1, so a match is expected. The loop has no upper
        ' bound and relies on that match existing.
        Dim pro As Integer
        Dim index As Integer
        ' Neue Projekte Id suchen
        If CmbVonProNr.SelectedItem Is Nothing Then Exit Sub
        pro = CmbVonProNr.SelectedItem.DataValue
        index = 0
        Do While CmbVonPro.Items(index).DataValue <> pro
            index = index + 1
        Loop
        CmbVonPro.SelectedItem = CmbVonPro.Items(index)
    End Sub

    '   Zweiter Teil des Items "von" Projekt richtig setzen
    Private Sub SetVonProjekteNummerItem()
        ' The reverse lookup: selects the number item that matches the code combo's DataValue.
        Dim pro As Integer
        Dim index As Integer
        ' Neue Projekte Id suchen
        If CmbVonPro.SelectedItem Is Nothing Then Exit Sub
        pro = CmbVonPro.SelectedItem.DataValue
        index = 0
        Do While CmbVonProNr.Items(index).DataValue <> pro
            index = index + 1
        Loop
        CmbVonProNr.SelectedItem = CmbVonProNr.Items(index)
    End Sub

    '   Zweiter Teil des Items "bis" Projekt richtig setzen
    Private Sub SetbisProjekteCodeItem()
        ' Bis-side version of SetVonProjekteCodeItem, searching within the DsBisProjekt1 items.
        Dim pro As Integer
        Dim index As Integer
        ' Neue Projekte Id suchen
        If CmbBisProNr.SelectedItem Is Nothing Then Exit Sub
        pro = CmbBisProNr.SelectedItem.DataValue
        index = 0
        Do While CmbBisPro.Items(index).DataValue <> pro
            index = index + 1
        Loop
        CmbBisPro.SelectedItem = CmbBisPro.Items(index)
    End Sub

    '   Zweiter Teil des Items "bis" Projekt richtig setzen
    Private Sub SetBisProjekteNummerItem()
        ' Bis-side version of SetVonProjekteNummerItem.
        Dim pro As Integer
        Dim index As Integer
        ' Neue Projekte Id suchen
        If CmbBisPro.SelectedItem Is Nothing Then Exit Sub
        pro = CmbBisPro.SelectedItem.DataValue
        index = 0
        Do While CmbBisProNr.Items(index).DataValue <> pro
            index = index + 1
        Loop
        CmbBisProNr.SelectedItem = CmbBisProNr.Items(index)
    End Sub

#End Region

    ''' <summary>
    ''' Tells the IFormAction owner found above the MDI parent to update its window display for this
    ''' form's title. A NotImplementedException from that owner is shown as an information message.
    ''' </summary>
    Private Sub FrmRapLstCodeAnp_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch notimplementedex As NotImplementedException
            MsgBox(notimplementedex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub
    ''' <summary>
    ''' Climbs the Parent chain recursively. A result from a parent overwrites the match on the
    ''' control itself, so the outcome comes from the top of the chain. For example, an MDI parent
    ''' with no Parent returns itself when it implements IFormAction, and Nothing otherwise.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) _
                          As branevo.SIEMI2023.Common.IFormAction
        Dim ctrlDillReturn As branevo.SIEMI2023.Common.IFormAction
        Dim ctrlDill As branevo.SIEMI2023.Common.IFormAction = Nothing

        If TypeOf ctrl Is branevo.SIEMI2023.Common.IFormAction Then
            ctrlDill = DirectCast(ctrl, branevo.SIEMI2023.Common.IFormAction)
        End If

        If ctrl.Parent IsNot Nothing Then
            ctrlDill = GetMIDParent(ctrl.Parent)
        End If
        ctrlDillReturn = ctrlDill

        Return ctrlDillReturn
    End Function
End Class
