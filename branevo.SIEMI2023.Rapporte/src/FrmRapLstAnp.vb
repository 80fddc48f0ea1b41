' Form that changes LeistungenFaktor on many mRapporte rows at once: the user picks ranges of
' projects, employees and services, a date range, an old factor and a new factor. On load it fills
' the range combos from mProjekte, mMitarbeiter and mLeistungen for firm gFirma. BtnOK_Click turns
' each range into a comma-separated list of IDs, selects the matching RapporteId values and then
' updates them one statement at a time over one connection. The fore colour of LblVonProNr is the
' shared switch that decides whether projects are filtered by number or by code, and the two label
' click handlers flip it. Focus and selection handlers keep each code/number combo pair in step
' and snap date-picker selections to the day, month or year.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmRapLstAnp
#Region " Modulweite Deklarationen "

    ' alle Variablen des Formulars werden hier deklariert
    ' Variable für SQL String 
    Private SQLString As String
    ''' <summary>
    ''' Tab index of the control most recently left, written by the Leave handlers and by the
    ''' date-picker click handlers. DtpVonDat_MouseClick and DtpBisDat_MouseClick snap the selection
    ''' only while this differs from their own tab index, which makes the snap happen on the first
    ''' click after coming from another field.
    ''' </summary>
    Private intLastField As Integer = 0

#End Region

    ''' <summary>
    ''' Sets the captions from the configured project terms, chooses the project filter mode from
    ''' gProjektNrAktiv, sets the default start date and fills every range combo. Each Populate call
    ''' opens its own connection.
    ''' </summary>
    Private Sub FrmRapLstAnp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FromArgb takes alpha, red, green and blue in that order, so the four array entries are
        ' read as those; the marker colour further down is built the same way.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' Labels aktivieren
        LblVonPro.Text = "von " & gProjektBezeichnungEZ
        LblBisPro.Text = "bis " & gProjektBezeichnungEZ
        ' beide Projektnrn. setzen
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        ' Falls die Projektbezeichnung aktiv, sind die Projekte im Kopf sichtbar, ansonsten die Nrn..
        If gProjektNrAktiv Then
            ' den Projektnr. zuordnen.
            CmbVonProNr.TabIndex = 2
            ' Tab indices 2 and 3 put the number combos early in the tab order, while 102 and 103
            ' in the other branch push them to the end; LblVonProNr_Click and LblVonPro_Click
            ' switch between the same two pairs.
            CmbBisProNr.TabIndex = 3
            ' The orange fore colour set on LblVonProNr below is what BtnOK_Click compares against
            ' to filter by ProjekteNummer. In the Else branch this label keeps its default colour,
            ' so filtering goes by ProjekteCode.
            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True
            ' in orange anzeigen
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            ' Focus auf PROJEKT Control setzen
            CmbVonProNr.Focus()
        Else
            ' The number combos are hidden in this mode, but PopulateVonProjekteCode and
            ' PopulateBisProjekteCode still bind them.
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False
            ' Projekt in Orange anzeigen
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If
        ' Defaultdatum setzen 
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        ' ist ein Rapportjahr definiert?
        If gRapportJahr = 0 Then
            ' unsichtbar machen
            TxtJahr.Visible = False
            ' With no report year defined the year box is hidden; BtnOK_Click adds its Jahr filter
            ' only when TxtJahr holds text.
            LbRapJahr.Visible = False
        Else
            LbRapJahr.Text = gRapportZusatz
        End If
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateLeistungen()
    End Sub

    Private Sub FrmRapLstAnp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' Loads all projects of firm gFirma into DsVonProjekt1 and binds both von combos to that one
    ''' dataset, so the code combo and the number combo hold the same rows. It selects the first
    ''' entry when there is one. A SqlException is shown and the shared SqlConnection1 is closed.
    ''' </summary>
    Public Sub PopulateVonProjekteCode()
        Try
            Dim strSql As String
            strSql = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSql = strSql & " FirmaId= @FirmaId "
            With SqlConnection1
                .ConnectionString = myConnectionString
                .Open()
                ' Deklaration der Eigenschaften für das SelectCommando
                ' Connection Eigenschasft setzen
                ' CommandText hinzufügen
                ' Dataadatper setzen
                With SqlDataAdapter1
                    .SelectCommand.CommandText = strSql
                    .SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .SelectCommand.ExecuteReader()
                End With
            End With
            ' Daten füllen und Adapter zuruecksetzen
            DsVonProjekt1.Clear()
            ' The connection is closed before Fill, and Fill opens a closed connection itself and
            ' closes it again afterwards. Clearing DsVonProjekt1 beforehand keeps a repeated load
            ' from piling up rows.
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsVonProjekt1)
            ' Combo füllen
            CmbVonPro.DataSource = DsVonProjekt1
            CmbVonProNr.DataSource = DsVonProjekt1
            ' The index is set only when rows exist, because index 0 does not exist in an empty
            ' list.
            If CmbVonPro.Items.Count > 0 Then
                CmbVonPro.SelectedIndex = 0
                CmbVonProNr.SelectedIndex = 0
            End If
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SqlConnection1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same load as PopulateVonProjekteCode, but through SqlDataAdapter2 into DsBisProjekt1. It
    ''' preselects the last entry so that the default range reaches the end of the list.
    ''' </summary>
    Public Sub PopulateBisProjekteCode()
        Try
            Dim strSql As String
            strSql = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSql = strSql & " FirmaId= @FirmaId "
            With SqlConnection1
                .ConnectionString = myConnectionString
                .Open()
                ' Deklaration der Eigenschaften für das SelectCommando
                ' Connection Eigenschasft setzen
                ' CommandText hinzufügen
                ' Dataadatper setzen
                With SqlDataAdapter2
                    .SelectCommand.CommandText = strSql
                    .SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    .SelectCommand.ExecuteReader()
                End With
            End With
            ' Daten füllen und Adapter zuruecksetzen
            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()
            SqlDataAdapter2.Fill(DsBisProjekt1)
            ' Combo füllen
            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1
            ' The last row becomes the selection: for example, 40 projects give index 39.
            CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
            CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            SqlConnection1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills both employee combos with the firm's Kurzzeichen values in sorted order, preselecting
    ''' the first one for von and the last one for bis. The connection is closed after the Try
    ''' block, so a SqlException does not leave it open.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myDataReader As SqlDataReader

        SQLString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SQLString &= " ORDER BY Kurzzeichen"
        ' Connection öffnen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            ' Command-Objekt konfigurieren
            myCommand.Connection = myConnection
            myCommand.CommandText = SQLString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myDataReader = myCommand.ExecuteReader
            ' Combo füllen
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()
            ' GetString(0) needs a non-NULL Kurzzeichen in every row it reads.
            Do While myDataReader.Read()
                CmbVonMit.Items.Add(myDataReader.GetString(0))
                CmbBisMit.Items.Add(myDataReader.GetString(0))
            Loop
            myDataReader.Close()
        Catch myException As SqlException
            MsgBox(myException.Message)
        End Try
        ' Connection schliessen 
        myConnection.Close()
        If CmbVonMit.Items.Count > 0 Then CmbVonMit.SelectedIndex = 0
        ' With no employees Count - 1 gives -1 here.
        CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Fills both service combos with entries of the form code - name, where the code is padded to
    ''' six digits. BtnOK_Click reads those first six characters back as the numeric LeistungenCode,
    ''' so the entry format and that parsing must stay in step.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myDataReader As SqlDataReader
        Dim myValue As String
        Dim iElements As Integer = 0

        ' Connection öffnen
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        SQLString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SQLString &= " ORDER BY LeistungenCode asc"
        Try
            ' Command-Objekt konfigurieren
            myCommand.Connection = myConnection
            myCommand.CommandText = SQLString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            myDataReader = myCommand.ExecuteReader
            ' Combo füllen
            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()
            Do While myDataReader.Read()
                If myDataReader.IsDBNull(0) Then
                    myValue = "000000 - "
                Else
                    ' Example: code 42 with name Test gives 000042 - Test, and a NULL code gives
                    ' 000000 - followed by the name.
                    myValue = myDataReader.GetInt32(0).ToString("000000") & " - "
                End If
                If Not myDataReader.IsDBNull(1) Then
                    myValue = myValue & myDataReader.GetString(1)
                End If


                ' iElements counts only the entries actually added, so it equals the item count
                ' and iElements - 1 below is the last index.
                If myValue.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(myValue)
                    CmbBisLst.Items.Add(myValue)
                    iElements = iElements + 1
                End If
            Loop
            myDataReader.Close()
        Catch myException As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message)
        End Try
        ' Connection schliessen 
        myConnection.Close()
        If CmbVonLst.Items.Count > 0 Then CmbVonLst.SelectedIndex = 0
        ' Preselecting the first and the last code makes the default service range cover the whole
        ' list.
        CmbBisLst.SelectedIndex = iElements - 1
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks for confirmation twice, then resolves the chosen ranges into ID lists, finds the
    ''' matching mRapporte rows and sets their LeistungenFaktor to the new value. Each step shows
    ''' its SqlException and returns, and the Using block disposes the connection on every return.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim myMessage As String

        ' The message uses the number range under the same test that the project query below uses
        ' (orange LblVonProNr and text in both number combos), so it names the range that is
        ' actually applied.
        myMessage = "Wollen Sie den Leistungsfaktor von " & TxtFaktorAlt.Text & "  auf " & TxtFaktorNeu.Text & "  der " & vbNewLine
        If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
            myMessage &= gProjektBezeichnungMZ & "-Nr. " & CmbVonProNr.Text & " bis " & CmbBisProNr.Text & " und " & vbNewLine
        Else
            myMessage &= gProjektBezeichnungMZ & " " & CmbVonPro.Text & " bis " & CmbBisPro.Text & " und " & vbNewLine
        End If
        myMessage &= "Mitarbeiter  " & CmbVonMit.Text & "  bis  " & CmbBisMit.Text & "  im " & vbNewLine
        myMessage &= "Zeitbereich  " & DtpVonDat.Value & "  bis  " & DtpBisDat.Value & vbNewLine
        myMessage &= "der gewählten Leistungen anpassen?"

        If MsgBox(myMessage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
            myMessage = "Bitte beachten Sie, dass auch die Faktoren der Spesen geändert werden," & vbNewLine
            myMessage &= "wenn sie den gewählten Voraussetzungen entsprechen!"
            ' The second prompt warns that expense factors matching the criteria are changed as
            ' well; nothing is read or written unless both prompts are answered Yes.
            If MsgBox(myMessage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                Cursor.Current = Cursors.AppStarting

                ' Database-Connection erstellen
                Using myConnection As New SqlConnection With {.ConnectionString = myConnectionString}
                ' Connection öffnen
                myConnection.Open()
                ' Command-Objekt erstellen
                Dim myCommand As New SqlCommand
                Dim mySQLstring As String
                mySQLstring = "SELECT MitarbeiterId FROM mMitarbeiter "
                ' Kurzzeichen is compared as text, so a range from AB to CD takes every short name
                ' sorting between them, with both ends included.
                mySQLstring &= " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit AND FirmaId = @FirmaId "
                Dim myDataReader As SqlDataReader
                Dim myMitarbeiter, myProjekte, myleistungen As String
                Try
                    myCommand.CommandText = mySQLstring
                    myCommand.Connection = myConnection
                    ' These parameters stay in myCommand for the later queries because the
                    ' collection is not cleared before them; the project and service queries add
                    ' no @FirmaId of their own but still use it.
                    myCommand.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
                    myCommand.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
                    myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommand.CommandType = CommandType.Text
                    myDataReader = myCommand.ExecuteReader()
                    myMitarbeiter = ""
                    Do While myDataReader.Read()
                        If Not myDataReader.IsDBNull(0) Then
                            ' The IDs are joined with commas: rows 3, 7 and 12 give 3,7,12,
                            ' followed by a trailing comma, which is cut off below.
                            myMitarbeiter &= myDataReader.GetInt32(0) & ","
                        End If
                    Loop
                    ' A single ID such as 5, has length 2, passes the > 1 test and becomes 5. With
                    ' no rows the string stays empty, and that later stops the update.
                    If myMitarbeiter.Length > 1 Then
                        myMitarbeiter = Microsoft.VisualBasic.Left(myMitarbeiter, myMitarbeiter.Length - 1)
                    End If
                    myCommand.Dispose()
                    myDataReader.Close()
                Catch myException As SqlException
                    MsgBox("Fehler beim Einlesen der Mitarbeiter: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                mySQLstring = "SELECT ProjekteId FROM mProjekte "
                ' Number mode needs the orange colour on LblVonProNr and text in both number
                ' combos; otherwise the range runs over ProjekteCode.
                If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                    mySQLstring &= " WHERE ProjekteNummer >= @vonProNr AND ProjekteNummer <= @bisProNr AND FirmaId = @FirmaId "
                Else
                    mySQLstring &= " WHERE ProjekteCode >= @vonPro AND ProjekteCode <= @bisPro AND FirmaId = @FirmaId "
                End If
                Try
                    myCommand.CommandText = mySQLstring
                    myCommand.Connection = myConnection
                    myCommand.CommandType = CommandType.Text
                    If LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3)) And CmbVonProNr.Text.Trim.Length > 0 And CmbBisProNr.Text.Trim.Length > 0 Then
                        myCommand.Parameters.Add("@vonProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbVonProNr.Text.Trim
                        myCommand.Parameters.Add("@bisProNr", SqlDbType.VarChar, 14, "ProjekteNummer").Value = CmbBisProNr.Text.Trim
                    Else
                        myCommand.Parameters.Add("@vonPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbVonPro.Text.Trim
                        myCommand.Parameters.Add("@bisPro", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbBisPro.Text.Trim
                    End If
                    myDataReader = myCommand.ExecuteReader()
                    myProjekte = ""
                    Do While myDataReader.Read()
                        If Not myDataReader.IsDBNull(0) Then
                            myProjekte &= myDataReader.GetInt32(0) & ","
                        End If
                    Loop
                    If myProjekte.Length > 1 Then
                        myProjekte = Microsoft.VisualBasic.Left(myProjekte, myProjekte.Length - 1)
                    End If
                    myCommand.Dispose()
                    myDataReader.Close()
                Catch myException As SqlException
                    MsgBox("Fehler beim Einlesen der Projekte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                ' Left(..., 6) takes the padded code built in PopulateLeistungen and converts it
                ' to Integer implicitly: 000042 - Test gives 42. With no selected item the bound
                ' is 0.
                Dim myVonLst As Integer
                If CmbVonLst.SelectedIndex >= 0 Then
                    myVonLst = Microsoft.VisualBasic.Left(CmbVonLst.Text, 6)
                Else
                    myVonLst = 0
                End If
                Dim myBisIst As Integer
                If CmbBisLst.SelectedIndex >= 0 Then
                    myBisIst = Microsoft.VisualBasic.Left(CmbBisLst.Text, 6)
                Else
                    myBisIst = 0
                End If
                mySQLstring = "SELECT LeistungenId FROM mLeistungen "
                ' The bounds are swapped when von is the larger one, so von 50 with bis 20 selects
                ' codes 20 to 50. Equal bounds take the Else branch and select just that code.
                If myVonLst < myBisIst Then
                    mySQLstring &= " WHERE LeistungenCode >= @vonLst  AND LeistungenCode <= @bisLst AND FirmaId = @FirmaId "
                Else
                    mySQLstring &= " WHERE LeistungenCode >= @bisLst AND LeistungenCode <= @vonLst AND FirmaId = @FirmaId "
                End If
                Try
                    myCommand.CommandText = mySQLstring
                    myCommand.Connection = myConnection
                    myCommand.CommandType = CommandType.Text
                    ' Both parameters are added whichever branch built the text, since each name
                    ' appears in both forms of the SQL.
                    myCommand.Parameters.Add("@vonLst", SqlDbType.Int, 4, "LeistungenCode").Value = myVonLst
                    myCommand.Parameters.Add("@bisLst", SqlDbType.Int, 4, "LeistungenCode").Value = myBisIst
                    myDataReader = myCommand.ExecuteReader()
                    myleistungen = ""
                    Do While myDataReader.Read()
                        If Not myDataReader.IsDBNull(0) Then
                            myleistungen &= myDataReader.GetInt32(0) & ","
                        End If
                    Loop
                    ' Here the test is > 0 instead of > 1. A non-empty list always ends in a
                    ' comma, so both tests cut it the same way.
                    If myleistungen.Length > 0 Then
                        myleistungen = Microsoft.VisualBasic.Left(myleistungen, myleistungen.Length - 1)
                    End If
                    myCommand.Dispose()
                    myDataReader.Close()
                Catch myException As SqlException
                    MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    Exit Sub
                End Try

                Dim myIntDatum As String
                ' The report query runs only when all three ID lists are non-empty, because an
                ' empty list would leave in () in the SQL.
                If myProjekte.Length > 0 And myMitarbeiter.Length > 0 And myleistungen.Length > 0 Then
                    mySQLstring = "select RapporteId from mRapporte where "
                    ' The checked radio button sets the FakturenArt value that the rows must have.
                    If RbOffene.Checked Then
                        mySQLstring = mySQLstring & " FakturenArt = 0"
                    ElseIf RbAufgaben.Checked Then
                        mySQLstring = mySQLstring & " FakturenArt = 8"
                    ElseIf RbBudget.Checked Then
                        mySQLstring = mySQLstring & " FakturenArt = 9"
                    End If
                    mySQLstring = mySQLstring & " and LeistungenFaktor= @altFaktor"
                    ' The ID lists go into the text directly; they hold only integers read with
                    ' GetInt32.
                    mySQLstring = mySQLstring & " and ProjekteId in (" & myProjekte & ")"
                    mySQLstring = mySQLstring & " and MitarbeiterId in (" & myMitarbeiter & ")"
                    mySQLstring = mySQLstring & " and LeistungenId in (" & myleistungen & ")"
                    ' Initjahr berücksichtigen
                    If TxtJahr.Text.Trim.Length > 0 Then
                        mySQLstring = mySQLstring & " and Jahr = @Jahr"
                    End If
                    mySQLstring &= " and (mRapporte.RapporteDatum >= @vonDat and mRapporte.RapporteDatum <= @bisDat) "
                    Dim iIndex As Integer = 0
                    ' ArrVar starts with one slot. Each row grows it by one slot and writes into
                    ' the slot that was last before growing, so after n rows the upper bound is n
                    ' and slot n holds no ID. For example, rows 15 and 21 give ArrVar = {15, 21,
                    ' 0}.
                    Dim ArrVar(iIndex) As Integer
                    ArrVar(0) = 0
                    Try
                        myCommand.CommandText = mySQLstring
                        myCommand.Connection = myConnection
                        myCommand.CommandType = CommandType.Text
                        ' The old factor is passed through FncRemoveFormatControl before the
                        ' comparison, as the new factor is in the updates.
                        myCommand.Parameters.Add("@altFaktor", SqlDbType.VarChar, 50).Value = FncRemoveFormatControl(TxtFaktorAlt.Text)
                        If TxtJahr.Text.Trim.Length > 0 Then
                            ' The @Jahr parameter exists only when the Jahr clause was appended
                            ' above; both places use the same TxtJahr test.
                            myCommand.Parameters.Add("@Jahr", SqlDbType.VarChar, 2).Value = TxtJahr.Text.Trim
                        End If
                        myCommand.Parameters.Add("@vonDat", SqlDbType.DateTime).Value = DtpVonDat.Value
                        myCommand.Parameters.Add("@bisDat", SqlDbType.DateTime).Value = DtpBisDat.Value
                        myDataReader = myCommand.ExecuteReader()
                        Do While myDataReader.Read()
                            If Not myDataReader.IsDBNull(0) Then
                                ReDim Preserve ArrVar(iIndex + 1)
                                ArrVar(iIndex) = myDataReader.Item(0)
                                iIndex = iIndex + 1
                            End If
                        Loop
                        myCommand.Dispose()
                        myDataReader.Close()
                    Catch myException As SqlException
                        MsgBox("Fehler beim Einlesen der Rapporte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        Exit Sub
                    End Try

                    ' The timestamp is taken once, so every row updated in this run gets the same
                    ' UpdatedDate.
                    myIntDatum = Date.Now
                    If iIndex > 0 Then
                        'Update der gewählten Rapporte
                        Dim I As Integer
                        Dim myStr As String
                        ' UBound(ArrVar) - 1 is the last filled slot: with {15, 21, 0} the loop
                        ' runs for I = 0 and I = 1.
                        For I = 0 To UBound(ArrVar) - 1
                            ' The parameter names carry the loop index, for example
                            ' @LeistungenFaktor0 on the first pass.
                            myStr = "Update mRapporte set LeistungenFaktor = @LeistungenFaktor" & I & ","
                            myStr = myStr & " UpdatedBy = @UpdatedBy" & I & ","
                            myStr = myStr & " UpdatedDate = @UpdatedDate" & I
                            ' Each statement changes one RapporteId and runs on its own. If one
                            ' fails the method returns, and rows updated earlier keep the new
                            ' factor.
                            myStr = myStr & " Where RapporteId =" & ArrVar(I)
                            Try
                                myCommand.CommandText = myStr
                                myCommand.Connection = myConnection
                                myCommand.CommandType = CommandType.Text
                                ' The parameter collection is cleared on each pass, so only the
                                ' three parameters of this statement are sent with it.
                                myCommand.Parameters.Clear()
                                myCommand.Parameters.Add("@UpdatedBy" & I, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                myCommand.Parameters.Add("@UpdatedDate" & I, SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = myIntDatum
                                myCommand.Parameters.Add("@LeistungenFaktor" & I, SqlDbType.Float, 8, "LeistungenFaktor").Value = FncRemoveFormatControl(TxtFaktorNeu.Text)
                                myCommand.ExecuteNonQuery()
                            Catch myException As SqlException
                                MsgBox("Fehler beim Anpassen der Rapporte: " & myException.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                Exit Sub
                            End Try
                            myCommand.Dispose()
                        Next I
                        MsgBox("Leistungsfaktore angepasst!", MsgBoxStyle.Information, "SIEMI!")
                    Else
                        ' Reached when the ID lists existed but no report row matched the factor,
                        ' type, year and dates.
                        MsgBox("Keine Leistungen mit diesen Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
                        Exit Sub
                    End If
                Else
                    ' Reached when the employee, project or service range matched no IDs.
                    MsgBox("Keine Daten zu den gewählten Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI Fehlermeldung!")
                    Exit Sub
                End If
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only while the user has focus on this combo. The Set helpers change the paired combo's
    ''' SelectedItem from code, and that combo is not focused, so its handler returns without
    ''' acting.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        '  Them-Charakter synchronisieren
        If CmbVonPro.Focused Then
            ' After pairing the number combo, the bis combos are moved to the same indices as the
            ' von combos.
            SetVonProjekteNummerItem()
            ' Setzen des bis Rechtkundenkuerzels immer gleich
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        '  Them-Charakter synchronisieren
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            ' Setzen des bis Rechtkundenkuerzels immer gleich
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Changing bis only pairs the two bis combos; the von side is left as it is.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        '  Them-Charakter synchronisieren
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        '  Them-Charakter synchronisieren
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    ''' <summary>
    ''' sender is late-bound, so every control wired here must offer SelectAll.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFaktorNeu.Enter, TxtFaktorAlt.Enter, DtpVonDat.Enter, DtpBisDat.Enter
        sender.SelectAll()
    End Sub

    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFaktorNeu.Leave, TxtFaktorAlt.Leave, DtpVonDat.Leave, DtpBisDat.Leave, TxtJahr.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Switches project filtering to code mode, and only while this label still has the default
    ''' text colour, so a second click changes nothing. ToArgb is compared because a system colour
    ''' and an equal ARGB colour are not equal as Color values.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = System.Drawing.SystemColors.ControlText
            ' die TabIndizies setzen
            CmbVonProNr.TabIndex = 102
            CmbBisProNr.TabIndex = 103
        End If
    End Sub

    ''' <summary>
    ''' Switches to number mode: the orange colour moves to LblVonProNr, which is what BtnOK_Click
    ''' tests, and the number combos return to the front of the tab order.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = System.Drawing.SystemColors.ControlText
            ' die TabIndizies setzen
            CmbVonProNr.TabIndex = 2
            CmbBisProNr.TabIndex = 3
        End If
    End Sub

    ''' <summary>
    ''' Empty text with items present prompts and falls back to the first project. Text matching no
    ''' item (index -1) only warns. A valid pick has its text replaced by the item's DisplayText.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbVonPro.Text = "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same checks as CmbVonPro_Leave, but an empty or unknown entry falls back to the von index,
    ''' which gives a range of one project.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbBisPro.Text = "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Tests the text first: unknown text only warns. Empty text with no selection warns and falls
    ''' back to the first item if there is one.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If

        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Mirror of CmbVonProNr_Leave: unknown text falls back to the von index and empty text to the
    ''' last item.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If

        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same checks as CmbVonPro_Leave for the first employee of the range.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbVonMit.Text = "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text falls back to the von employee's index.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbBisMit.Text = "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same checks for the start service code; empty text falls back to the first entry.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbVonLst.Text = "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text falls back to the last code, which restores the full default range end.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        ' ist überhaupt eine Nummer ausgewählt worden? 
        If CmbBisLst.Text = "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            ' Bei einem Index von -1 liegt ein Fehleintrag vor.
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                ' Reposition auf den richtigen Anzeigetext (Parallele Kombonummer ausrichten)
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

#Region "DatumPicker"

    ''' <summary>
    ''' Entering selects the first two characters, the day part.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid value is reset to the start of the business year, and focus stays here with a
    ''' beep.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection between date segments after a key; the offsets assume the day at 0–1,
    ''' the month at 3–4 and the year from 6. Left at the start wraps to the year and Right at
    ''' position 10 wraps back to the day. Other keys widen the selection to the segment at the
    ''' caret, and at positions 2 or 5 they jump to the next segment once that segment's first
    ''' character is a digit.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp

        'Ist Key Links oder Rechts gedrückt 
        If e.KeyCode = System.Windows.Forms.Keys.Left Then

            If DtpVonDat.SelectionStart = 0 Then

                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10

            End If

        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then

            If DtpVonDat.SelectionStart = 10 Then

                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart = 3 Then

                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart = 6 Then

                DtpVonDat.SelectionLength = 4

            End If

        Else
            ' Checken der Bereiche, um den Inhalt für Tag, Monat, Jahr und Zeit korrekt zu markieren 
            If DtpVonDat.SelectionStart = 0 Then


                'Ist erste Ziffer Tag gehts da weiter 

                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart = 2 Then

                'Ist erste Ziffer Monat gehts da weiter 

                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If

            ElseIf DtpVonDat.SelectionStart = 3 Then

                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart = 5 Then

                'Ist erste Ziffer Monat gehts da weiter 

                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then

                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4

                End If

            ElseIf DtpVonDat.SelectionStart = 6 Then

                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4

            End If
        End If
    End Sub

    ''' <summary>
    ''' Snaps the click position to its segment: offsets 0–2 give the day, 3–4 the month, and 5 and
    ''' above the year. It then records its own tab index, so further clicks leave the caret free
    ''' until another field is left.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then ' Day

                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then ' Month

                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2

            ElseIf DtpVonDat.SelectionStart >= 5 Then ' Year

                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4

            End If
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub

    Private Sub DtpBisDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' Same check as DtpVonDat_Leave, but an invalid value falls back to today.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Same segment navigation as DtpVonDat_KeyUp.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        'Ist Key Links oder Rechts gedrückt 
        If e.KeyCode = System.Windows.Forms.Keys.Left Then

            If DtpBisDat.SelectionStart = 0 Then

                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10

            End If

        ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then

            If DtpBisDat.SelectionStart = 10 Then

                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 3 Then

                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 6 Then

                DtpBisDat.SelectionLength = 4

            End If

        Else
            ' Checken der Bereiche, um den Inhalt für Tag, Monat, Jahr und Zeit korrekt zu markieren 
            If DtpBisDat.SelectionStart = 0 Then


                'Ist erste Ziffer Tag gehts da weiter 

                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 2 Then

                'Ist erste Ziffer Monat gehts da weiter 

                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If

            ElseIf DtpBisDat.SelectionStart = 3 Then

                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 5 Then

                'Ist erste Ziffer Monat gehts da weiter 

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

    ''' <summary>
    ''' Same snapping as DtpVonDat_MouseClick for the end date.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        'Einfacher Mausklick, um den gewünschten Bereich zu markieren 
        If intLastField <> DtpBisDat.TabIndex Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then ' Day

                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then ' Month

                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2

            ElseIf DtpBisDat.SelectionStart >= 5 Then ' Year

                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4

            End If
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole text when a combo or the year box enters edit mode, so typing replaces it;
    ''' sender is late-bound.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.AfterEnterEditMode, CmbBisMit.AfterEnterEditMode, CmbVonLst.AfterEnterEditMode, CmbBisLst.AfterEnterEditMode, CmbBisProNr.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, CmbVonPro.AfterEnterEditMode, CmbVonProNr.AfterEnterEditMode, TxtJahr.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

#End Region

    ''' <summary>
    ''' Selects the factor text on a click, as On_enter does on entry.
    ''' </summary>
    Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtFaktorNeu.MouseClick, TxtFaktorAlt.MouseClick
        sender.selectall()
    End Sub

    ''' <summary>
    ''' The code and number combos sort by different columns, so the matching entry is found by
    ''' ProjekteId rather than by index. Does nothing without a selected item in CmbVonProNr, and
    ''' relies on the ID being present in CmbVonPro, which holds while both are bound to
    ''' DsVonProjekt1.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()
        If CmbVonProNr.SelectedItem Is Nothing Then Exit Sub
        Dim myID As Integer = CmbVonProNr.SelectedItem.DataValue
        Dim I As Integer = 0
        While CmbVonPro.Items(I).DataValue <> myID
            I += 1
        End While
        CmbVonPro.SelectedItem = CmbVonPro.Items(I)
    End Sub

    ''' <summary>
    ''' Counterpart of SetVonProjekteCodeItem: it searches CmbVonProNr for the item whose DataValue
    ''' matches the code combo's selection. The search has no upper bound, so the ID must be
    ''' present.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()
        If CmbVonPro.SelectedItem Is Nothing Then Exit Sub
        Dim myID As Integer = CmbVonPro.SelectedItem.DataValue
        Dim I As Integer = 0
        While CmbVonProNr.Items(I).DataValue <> myID
            I += 1
        End While
        CmbVonProNr.SelectedItem = CmbVonProNr.Items(I)
    End Sub

    ''' <summary>
    ''' Same search for the bis pair, from the number combo to the code combo.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()
        If CmbBisProNr.SelectedItem Is Nothing Then Exit Sub
        Dim myID As Integer = CmbBisProNr.SelectedItem.DataValue
        Dim I As Integer = 0
        While CmbBisPro.Items(I).DataValue <> myID
            I += 1
        End While
        CmbBisPro.SelectedItem = CmbBisPro.Items(I)
    End Sub

    ''' <summary>
    ''' Same search for the bis pair, from the code combo to the number combo.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()
        If CmbBisPro.SelectedItem Is Nothing Then Exit Sub
        Dim myID As Integer = CmbBisPro.SelectedItem.DataValue
        Dim I As Integer = 0
        While CmbBisProNr.Items(I).DataValue <> myID
            I += 1
        End While
        CmbBisProNr.SelectedItem = CmbBisProNr.Items(I)
    End Sub

    ''' <summary>
    ''' Passes this form's caption to MdiFensterDarstellen on the IFormAction that GetMIDParent
    ''' finds. A NotImplementedException from that call is shown as information.
    ''' </summary>
    Private Sub FrmRapLstAnp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch myexception As NotImplementedException
            MsgBox(myexception.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain by recursion. Whenever a parent exists, its result replaces the
    ''' current one, so only the root of the chain counts: the root is returned when it implements
    ''' IFormAction, and Nothing otherwise. An MDI parent that has no Parent of its own is therefore
    ''' returned if it implements the interface.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As Common.IFormAction
        Dim returnctrl As Common.IFormAction = Nothing

        If TypeOf ctrl Is Common.IFormAction Then
            returnctrl = ctrl
        End If

        If Not ctrl.Parent Is Nothing Then
            returnctrl = GetMIDParent(ctrl.Parent)
        End If

        Return returnctrl
    End Function

End Class
