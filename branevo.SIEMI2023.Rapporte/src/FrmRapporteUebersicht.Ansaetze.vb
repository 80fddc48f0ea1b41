' Fills the service pickers of the report overview form, loads hourly rate tables for an employee,
' a service and a project, and picks the rate amount shown in UneAnsatzBetrag; the rest of the
' file toggles view and tab-order menu items. StdAnsMitLesen, LeistungenAnsaetzeLesen and
' ProjekteStdAns_Nr_Lesen each fill form-level state (dblstdAnsMit, dblstdAnsLst with
' intStdAnsLstNr, and dblstdAnsPro with intStdAnsProNr). BerechnenP and BerechnenL then only read
' that state, so the matching loaders must run before them. Every database method opens and closes
' its own SqlConnection and reports SqlException in a message box instead of rethrowing it.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' intStdAnsLstNr is the service's default rate number (0 = none).
    ''' </summary>
    Private intStdAnsLstNr As Integer

#Region "Leistungen"

    ''' <summary>
    ''' Fills CmbLeistungsCode and CmbLeistungsbezeichnung for the project typed in CmbProjekteCode.
    ''' It first runs a probe query to see whether the project has its own services. If it does,
    ''' both pickers show those services, merged with the project's service group when one is set.
    ''' If it doesn't, they show every unlocked service of the firm. When the project id is not
    ''' above 0, nothing runs and both pickers keep their old items.
    ''' </summary>
    Private Sub PopulateLeistungen()
        Dim strSelect As String
        Dim myProjektId As Integer = ModuleTools.ProjekteIdLesen(CmbProjekteCode.Text.Trim(),
                                                                 False)
        Dim myLstGrID As Short = ModuleTools.ProjekteLstGruppenIdLesen(myProjektId)

        If myProjektId > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim myCommand2 As New SqlCommand

            ' Connection Objekt
            myConnection.ConnectionString = ModuleVariablen.myConnectionString
            myConnection.Open()

            ' The probe uses the same source tables as the list query picked later: the group's
            ' services plus the project's services when a group exists, otherwise only the
            ' project's services.
            If myLstGrID > 0 Then
                strSelect = "SELECT LeistungenId from mLeistungenGruppenLeistungen where "
                strSelect += " LeistungenGruppenId = @LeistungenGruppenId "
                strSelect += " UNION SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId "
                strSelect += " AND ProjekteId = @ProjekteId "
            Else
                strSelect = "SELECT LeistungenId from mProjekteLeistungen where FirmaId = @FirmaId "
                strSelect += " AND ProjekteId = @ProjekteId "
            End If
            Try
                ' check if projectLeistungen defined
                myCommand.Connection = myConnection
                myCommand.CommandText = strSelect

                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
                myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = myProjektId
                If myLstGrID > 0 Then
                    myCommand.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = myLstGrID
                End If

                ' ExecuteScalar returns LeistungenId from the first row. When no row comes back,
                ' or that id is not above 0, the form falls back to listing all services of the
                ' firm.
                If myCommand.ExecuteScalar > 0 Then
                    If myLstGrID > 0 Then
                        strSelect = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.LeistungenId from mLeistungenGruppenLeistungen"
                        strSelect += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mLeistungenGruppenLeistungen.LeistungenId"
                        strSelect += " WHERE mLeistungenGruppenLeistungen.LeistungenGruppenId = @LeistungenGruppenId "
                        strSelect += " UNION SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.LeistungenId from mProjekteLeistungen"
                        strSelect += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strSelect += " WHERE (mProjekteLeistungen.FirmaId = @FirmaId "
                        strSelect += " AND mProjekteLeistungen.ProjekteID = @ProjekteID )"
                        strSelect += " order by mLeistungen.LeistungenCode"
                    Else
                        strSelect = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.LeistungenId from mProjekteLeistungen"
                        strSelect += " INNER JOIN mLeistungen On mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId"
                        strSelect += " WHERE (mProjekteLeistungen.FirmaId = @FirmaId "
                        strSelect += " AND mProjekteLeistungen.ProjekteID = @ProjekteID )"
                        strSelect += " order by mLeistungen.LeistungenCode"
                    End If
                Else
                    ' Only rows with Gesperrt='0' are offered, sorted by code; this query has no
                    ' project or group placeholder.
                    strSelect = "SELECT LeistungenCode, Bezeichnung, LeistungenId from mLeistungen where FirmaId = @FirmaId "
                    strSelect += " AND Gesperrt='0'"
                    strSelect += " order by LeistungenCode"
                End If
                Try
                    ' ProjectLeistungen read
                    myCommand2.Connection = myConnection
                    myCommand2.CommandText = strSelect
                    myCommand2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
                    ' The probe is run a second time to decide which parameters to add. They must
                    ' match the placeholders of the query picked above: the fallback query only
                    ' uses @FirmaId, and the group query also needs @LeistungenGruppenId.
                    If myCommand.ExecuteScalar > 0 Then
                        myCommand2.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = myProjektId
                        If myLstGrID > 0 Then
                            myCommand2.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = myLstGrID
                        End If
                    End If
                    Dim sdrMyReader As SqlDataReader = myCommand2.ExecuteReader()
                    ' add Leistungen to combo-box
                    CmbLeistungsCode.Items.Clear()
                    CmbLeistungsbezeichnung.Items.Clear()
                    Do While sdrMyReader.Read
                        Dim strCodeBez As String
                        ' A null code is shown as "000000 - "; otherwise the integer code is
                        ' shown, e.g. 401000 and "Montage" give "401000 - Montage".
                        If sdrMyReader.IsDBNull(0) Then
                            strCodeBez = "000000 - "
                        Else
                            strCodeBez = sdrMyReader.GetInt32(0) & " - "
                        End If

                        ' Only rows with a description reach the description picker, so it can
                        ' hold fewer items than the code picker. Both pickers use LeistungenId as
                        ' the item's data value.
                        If Not sdrMyReader.IsDBNull(1) Then
                            CmbLeistungsbezeichnung.Items.Add(sdrMyReader.GetValue(2),
                                                              sdrMyReader.GetString(1))
                            strCodeBez += sdrMyReader.GetString(1)
                        End If

                        CmbLeistungsCode.Items.Add(sdrMyReader.GetValue(2),
                                                   strCodeBez)
                    Loop
                    sdrMyReader.Close()

                Catch myException As SqlException
                    MsgBox("Fehler beim Einlesen der Leistungen: " & myException.Message,
                           MsgBoxStyle.Critical,
                           "SIEMI")
                End Try

            Catch myException As SqlException
                MsgBox("Fehler beim Prüfen der Leistungen: " & myException.Message,
                       MsgBoxStyle.Critical,
                       "SIEMI")
            End Try

            myConnection.Close()
            myConnection.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Checks the rate number typed into CmbAnsatzNr when focus leaves the control. Invalid input
    ''' is replaced with "1" and focus is sent back to the control. Valid input is handled the same
    ''' way as a selection from the list.
    ''' </summary>
    Private Sub CmbAnsatzNr_Leave(ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles CmbAnsatzNr.Leave
        Dim intStdAnsNr As Short
        Dim NumErr As Exception

        Try
            ' CmbAnsatzNr.Text is converted with CInt and stored in a Short. Non-numeric text, and
            ' numbers outside the Short range, land in the catch and become 1.
            intStdAnsNr = CInt(CmbAnsatzNr.Text) ' check if ansatz-nr is number
        Catch NumErr
            CmbAnsatzNr.Text = "1"
            intStdAnsNr = 1
        End Try

        ' With gErweiterungAnsaetze off, only 1 to 9 pass. With it on, numbers above 9 also pass,
        ' and numbers below 1 are still rejected. For example, 12 passes only when the extension
        ' is on, and 0 is always rejected.
        If (gErweiterungAnsaetze And intStdAnsNr > 9) = False AndAlso (intStdAnsNr < 1 Or intStdAnsNr > 9) Then
            MsgBox("Ansatz-Nr. nicht zugelassen!",
                   MsgBoxStyle.Exclamation,
                   "SIEMI")
            CmbAnsatzNr.Text = "1"
            CmbAnsatzNr.Focus()
            Exit Sub
        End If

        ' Typed numbers go through the same handler as picked ones, so the amount is recalculated
        ' either way.
        CmbAnsatzNr_SelectedIndexChanged(sender, e)
        ' The leaving control's TabIndex is stored in intLastField through a late-bound call on
        ' sender.
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Loads the employee's eight hourly rates into dblstdAnsMit, using the short sign
    ''' (Kurzzeichen) and the current firm.
    ''' </summary>
    Private Sub StdAnsMitLesen(ByVal strKurzz As String)
        Dim strSQLcommand As String
        Dim intI As Short

        ' init
        For intI = 0 To 7
            ' All eight slots are zeroed first, so an empty short sign, an unknown employee or a
            ' failed query leaves every rate at 0.
            dblstdAnsMit(intI) = 0
        Next

        If strKurzz.Length > 0 Then
            ' query mitarbeiter
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            'read mitarbeiter data
            strSQLcommand = "SELECT MitarbeiterId, StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, " &
                                   "StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, " &
                                   "StundenAnsatz8 " &
                             "from mMitarbeiter " &
                            "where FirmaId = @FirmaId "
            strSQLcommand += " AND Kurzzeichen = @Kurzzeichen "

            myConnection.ConnectionString = ModuleVariablen.myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQLcommand

                'Zeichenkette im SQL-Command parametrieren
                'Parameter-Objekt erzeugen
                myCommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = strKurzz

                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

                'Select-Anweisung abschicken und Rückgabewert in Reader-Objekt speichern
                Dim sdrMyReader As SqlDataReader = myCommand.ExecuteReader()

                ' Column k+1 fills slot k because column 0 is MitarbeiterId; for example,
                ' StundenAnsatz3 goes to dblstdAnsMit(2). NULL columns become 0. If several rows
                ' match, the last row read wins.
                Do While sdrMyReader.Read
                    If sdrMyReader.IsDBNull(1) Then
                        dblstdAnsMit(0) = 0
                    Else
                        dblstdAnsMit(0) = sdrMyReader.GetDouble(1)
                    End If
                    If sdrMyReader.IsDBNull(2) Then
                        dblstdAnsMit(1) = 0
                    Else
                        dblstdAnsMit(1) = sdrMyReader.GetDouble(2)
                    End If
                    If sdrMyReader.IsDBNull(3) Then
                        dblstdAnsMit(2) = 0
                    Else
                        dblstdAnsMit(2) = sdrMyReader.GetDouble(3)
                    End If
                    If sdrMyReader.IsDBNull(4) Then
                        dblstdAnsMit(3) = 0
                    Else
                        dblstdAnsMit(3) = sdrMyReader.GetDouble(4)
                    End If
                    If sdrMyReader.IsDBNull(5) Then
                        dblstdAnsMit(4) = 0
                    Else
                        dblstdAnsMit(4) = sdrMyReader.GetDouble(5)
                    End If
                    If sdrMyReader.IsDBNull(6) Then
                        dblstdAnsMit(5) = 0
                    Else
                        dblstdAnsMit(5) = sdrMyReader.GetDouble(6)
                    End If
                    If sdrMyReader.IsDBNull(7) Then
                        dblstdAnsMit(6) = 0
                    Else
                        dblstdAnsMit(6) = sdrMyReader.GetDouble(7)
                    End If
                    If sdrMyReader.IsDBNull(8) Then
                        dblstdAnsMit(7) = 0
                    Else
                        dblstdAnsMit(7) = sdrMyReader.GetDouble(8)
                    End If
                Loop
                sdrMyReader.Close()

            Catch myException As SqlException
                MsgBox(myException.Message,
                       MsgBoxStyle.Critical,
                       "SIEMI")
            End Try

            myConnection.Close()
            myConnection.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Loads a service's eight hourly rates into dblstdAnsLst, its default rate number into
    ''' intStdAnsLstNr and its factor into UneFaktorBetrag, looking the service up by its numeric
    ''' code.
    ''' </summary>
    Private Sub LeistungenAnsaetzeLesen(ByVal strCode As String)
        Dim strSQLcommand As String, dblSt As Double
        Dim intI As Short

        ' init
        For intI = 0 To 7
            dblstdAnsLst(intI) = 0
        Next

        ' The factor is cleared first, so an empty code leaves it at 0 and no query runs.
        UneFaktorBetrag.Value = 0
        If strCode.Trim.Length > 0 Then
            ' suche leistung

            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            'read Leistungen data
            strSQLcommand = "SELECT LeistungenCode, StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, " &
                                   "StundenAnsatz4, StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, " &
                                   "StundenAnsatz8, StundenAnsatzNr, Faktor " &
                             "from mLeistungen " &
                            "where FirmaId = @FirmaId "
            strSQLcommand += " AND LeistungenCode = @LeistungenCode "

            myConnection.ConnectionString = ModuleVariablen.myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQLcommand

                'Zeichenkette im SQL-Command parametrieren
                'Parameter-Objekt erzeugen
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma

                ' strCode must be numeric text. CInt throws on anything else, and the SqlException
                ' handler below does not catch that.
                myCommand.Parameters.Add("@LeistungenCode", SqlDbType.Int, 4, "LeistungenCode").Value = CInt(strCode)

                'Select-Anweisung abschicken und Rückgabewert in Reader-Objekt speichern
                Dim sdrMyReader As SqlDataReader = myCommand.ExecuteReader()

                Do While sdrMyReader.Read
                    If sdrMyReader.IsDBNull(1) Then
                        dblstdAnsLst(0) = 0
                    Else
                        dblstdAnsLst(0) = sdrMyReader.GetDouble(1)
                    End If
                    If sdrMyReader.IsDBNull(2) Then
                        dblstdAnsLst(1) = 0
                    Else
                        dblstdAnsLst(1) = sdrMyReader.GetDouble(2)
                    End If
                    If sdrMyReader.IsDBNull(3) Then
                        dblstdAnsLst(2) = 0
                    Else
                        dblstdAnsLst(2) = sdrMyReader.GetDouble(3)
                    End If
                    If sdrMyReader.IsDBNull(4) Then
                        dblstdAnsLst(3) = 0
                    Else
                        dblstdAnsLst(3) = sdrMyReader.GetDouble(4)
                    End If
                    If sdrMyReader.IsDBNull(5) Then
                        dblstdAnsLst(4) = 0
                    Else
                        dblstdAnsLst(4) = sdrMyReader.GetDouble(5)
                    End If
                    If sdrMyReader.IsDBNull(6) Then
                        dblstdAnsLst(5) = 0
                    Else
                        dblstdAnsLst(5) = sdrMyReader.GetDouble(6)
                    End If
                    If sdrMyReader.IsDBNull(7) Then
                        dblstdAnsLst(6) = 0
                    Else
                        dblstdAnsLst(6) = sdrMyReader.GetDouble(7)
                    End If
                    If sdrMyReader.IsDBNull(8) Then
                        dblstdAnsLst(7) = 0
                    Else
                        dblstdAnsLst(7) = sdrMyReader.GetDouble(8)
                    End If
                    ' A NULL StundenAnsatzNr becomes 0, meaning no default number. intStdAnsLstNr
                    ' is not reset before the query, so if no row matches it keeps the value from
                    ' the previous lookup.
                    If sdrMyReader.IsDBNull(9) Then
                        intStdAnsLstNr = 0
                    Else
                        intStdAnsLstNr = sdrMyReader.GetInt32(9)
                    End If
                    If sdrMyReader.IsDBNull(10) Then
                        dblSt = 0
                    Else
                        dblSt = sdrMyReader.GetDouble(10)
                    End If
                Loop
                sdrMyReader.Close()

            Catch myException As SqlException
                MsgBox(myException.Message,
                       MsgBoxStyle.Critical,
                       "SIEMI")
            End Try

            myConnection.Close()
            myConnection.Dispose()
            ' The factor is written only after the connection is closed; it stays 0 when no row
            ' matched or the column was NULL.
            UneFaktorBetrag.Value = dblSt
        End If
    End Sub

#End Region

#Region "Projekte Stundenansätze"

    ''' <summary>
    ''' Reads the project's rate number and its own rate amount from mProjekte by project code. It
    ''' then shows the number in CmbAnsatzNr unless that control already shows 9.
    ''' </summary>
    Private Sub ProjekteStdAns_Nr_Lesen(ByVal strCode As String)
        Dim strSQLcommand As String

        ' init
        dblstdAnsPro = 0
        ' Defaults used when the code is empty or no project row matches: amount 0 and rate number
        ' 1.
        intStdAnsProNr = 1

        If strCode.Trim.Length > 0 Then
            ' query project ansaetze
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            myConnection.ConnectionString = ModuleVariablen.myConnectionString
            myConnection.Open()

            Try
                If strCode.Trim.Length > 0 Then
                    'read Projekte data
                    strSQLcommand = "SELECT ProjekteId,AnsatzNummer,AnsatzBetrag " &
                                    "from mProjekte " &
                                    "where FirmaId = @FirmaId "
                    strSQLcommand += " AND ProjekteCode = @ProjekteCode "

                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQLcommand

                    'Zeichenkette im SQL-Command parametrieren
                    'Parameter-Objekt erzeugen
                    myCommand.Parameters.Add("@FirmaId",
                                             SqlDbType.Int,
                                             4,
                                             "FirmaId").Value = ModuleVariablen.gFirma

                    myCommand.Parameters.Add("@ProjekteCode",
                                             SqlDbType.VarChar,
                                             50,
                                             "ProjekteCode").Value = strCode

                    'Select-Anweisung abschicken und Rückgabewert in Reader-Objekt speichern
                    Dim sdrMyReader As SqlDataReader = myCommand.ExecuteReader()

                    Do While sdrMyReader.Read
                        ' ansatz of project found
                        If Not sdrMyReader.IsDBNull(1) Then
                            ' AnsatzNummer is read as Int32 and narrowed with CShort; values
                            ' outside the Short range throw.
                            intStdAnsProNr = CShort(sdrMyReader.GetInt32(1))
                        End If

                        If Not sdrMyReader.IsDBNull(2) Then
                            dblstdAnsPro = FncRemoveFormatControl(sdrMyReader.GetDouble(2))
                        End If
                    Loop
                    sdrMyReader.Close()
                End If

            Catch myException As SqlException
                MsgBox(ModuleVariablen.gProjektBezeichnungEZ & "-Daten lesen: " & myException.Message,
                       MsgBoxStyle.Critical,
                       "SIEMI")
            End Try

            myConnection.Close()
            myConnection.Dispose()
        End If

        ' This runs even for an empty code, which sets the picker to "1". A picker showing "9" is
        ' kept, so a project-specific choice survives.
        If CmbAnsatzNr.Text.Trim <> "9" Then CmbAnsatzNr.Text = CStr(intStdAnsProNr)
    End Sub

    ''' <summary>
    ''' Sets the amount from the project's rate number in intStdAnsProNr. Number 9 takes the
    ''' project's own amount and labels the source "P". Any other number takes the employee's rate
    ''' for that number and labels the source "PM".
    ''' </summary>
    Private Sub BerechnenP()
        ' Same range rule as CmbAnsatzNr_Leave: outside 1 to 9 is reset to 1, unless the extension
        ' allows numbers above 9.
        If (gErweiterungAnsaetze And intStdAnsProNr > 9) = False AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
            intStdAnsProNr = 1 ' set to default
        End If
        ' When the picker shows 9 and an amount is already present, that amount is kept. In every
        ' other case the project definition overwrites it.
        If CmbAnsatzNr.Text.Trim <> "9" Or UneAnsatzBetrag.Value = 0 Then
            ' use project definition
            If intStdAnsProNr = 9 Then
                UneAnsatzBetrag.Value = dblstdAnsPro
                LblAnsVon.Text = "P"
            Else
                CmbAnsatzNr.Text = CStr(intStdAnsProNr)
                If intStdAnsProNr > 9 Then
                    UneAnsatzBetrag.Value = AnsatzMitLesen(CmbKurzzeichen.Text.Trim,
                                                           intStdAnsProNr)
                Else
                    ' Numbers 1 to 8 index the employee table from zero; for example, project
                    ' number 3 gives dblstdAnsMit(2).
                    UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                End If
                LblAnsVon.Text = "PM"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the amount from the number in CmbAnsatzNr, trying sources in order: the service's own
    ''' rate, then the service's default number applied to the employee, then the project's number.
    ''' LblAnsVon shows which source won: "L", "LM" or "PM". dblstdAnsLst, intStdAnsLstNr and
    ''' dblstdAnsMit must already be loaded.
    ''' </summary>
    Private Sub BerechnenL()
        ' CmbAnsatzNr must hold numeric text here; CInt throws otherwise. CmbAnsatzNr_Leave
        ' normally guarantees this.
        Dim intStdAnsNr As Short = CInt(CmbAnsatzNr.Text.Trim)

        If intStdAnsNr < 1 Then intStdAnsNr = 1
        ' suchen leistungs-ansatz or mitarbeiter-ansatz or project-ansatz
        If intStdAnsNr <> 9 Then
            If intStdAnsNr < 9 Then
                ' Example: number 2 with dblstdAnsLst(1) = 85 gives 85 and label "L". A service
                ' rate of 0 counts as not set.
                If dblstdAnsLst(intStdAnsNr - 1) > 0 Then
                    UneAnsatzBetrag.Value = dblstdAnsLst(intStdAnsNr - 1)
                    LblAnsVon.Text = "L"
                ElseIf intStdAnsLstNr > 0 And intStdAnsLstNr < 9 Then
                    UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsLstNr - 1)
                    CmbAnsatzNr.Text = CStr(intStdAnsLstNr)
                    LblAnsVon.Text = "LM"
                Else
                    ' The project is read again here, which also updates CmbAnsatzNr through
                    ' ProjekteStdAns_Nr_Lesen.
                    ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text)
                    ' With the extension on, any number above 0 is kept; with it off, numbers
                    ' outside 1 to 9 become 1. In effect this is the same rule as elsewhere.
                    If (gErweiterungAnsaetze And intStdAnsProNr > 0) = False AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
                        intStdAnsProNr = 1
                    End If
                    If intStdAnsProNr = 9 Then
                        CmbAnsatzNr.Text = CStr(intStdAnsProNr)
                        UneAnsatzBetrag.Value = dblstdAnsPro
                    ElseIf intStdAnsProNr > 9 Then
                        CmbAnsatzNr.Text = CStr(intStdAnsProNr)
                        UneAnsatzBetrag.Value = AnsatzMitLesen(CmbKurzzeichen.Text.Trim,
                                                               intStdAnsProNr)
                    Else
                        CmbAnsatzNr.Text = CStr(intStdAnsProNr)
                        UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                    End If
                    ' The label is "PM" in all three project branches, including number 9, where
                    ' the amount comes from the project itself.
                    LblAnsVon.Text = "PM"
                End If
            Else
                ' Numbers above 9 never use the service's own rates. They take the service's
                ' default rate number if one other than 9 is set, otherwise the project's.
                If intStdAnsLstNr > 0 AndAlso intStdAnsLstNr <> 9 Then
                    CmbAnsatzNr.Text = CStr(intStdAnsLstNr)
                    If intStdAnsLstNr > 9 Then
                        UneAnsatzBetrag.Value = AnsatzMitLesen(CmbKurzzeichen.Text.Trim,
                                                               intStdAnsLstNr)
                    Else
                        UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsLstNr - 1)
                    End If
                    LblAnsVon.Text = "LM"
                Else
                    ' Reached when the service has no default number or its default is 9. The
                    ' project then decides, with the usual range reset.
                    ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text)
                    If (gErweiterungAnsaetze And intStdAnsProNr > 9) = False AndAlso (intStdAnsProNr < 1 Or intStdAnsProNr > 9) Then
                        intStdAnsProNr = 1
                    End If
                    CmbAnsatzNr.Text = CStr(intStdAnsProNr)
                    If intStdAnsProNr = 9 Then
                        UneAnsatzBetrag.Value = dblstdAnsPro
                    ElseIf intStdAnsProNr > 9 Then
                        UneAnsatzBetrag.Value = AnsatzMitLesen(CmbKurzzeichen.Text.Trim,
                                                               intStdAnsProNr)
                    Else
                        UneAnsatzBetrag.Value = dblstdAnsMit(intStdAnsProNr - 1)
                    End If
                    LblAnsVon.Text = "PM"
                End If
            End If
        End If
    End Sub

#End Region

#Region "Menü-Punkte"

    ''' <summary>
    ''' The view toggles flip their menu check mark and call AnzeigePosAnpassen, so the layout
    ''' follows the new state at once.
    ''' </summary>
    Private Sub MnuFWAusEin_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles MnuFWAusEin.Click
        If MnuFWAusEin.Checked Then
            MnuFWAusEin.Checked = False
        Else
            MnuFWAusEin.Checked = True
        End If
        AnzeigePosAnpassen()
    End Sub

    Private Sub MnuProInfoAusEin_Click(ByVal sender As Object,
                                       ByVal e As System.EventArgs) Handles MnuProInfoAusEin.Click
        If MnuProInfoAusEin.Checked Then
            MnuProInfoAusEin.Checked = False
        Else
            MnuProInfoAusEin.Checked = True
        End If
        AnzeigePosAnpassen()
    End Sub

    ''' <summary>
    ''' Unlike the other view toggles, this one also mirrors its state into gProVorschauAusEin.
    ''' </summary>
    Private Sub MnuProVorschau_Click(ByVal sender As Object,
                                     ByVal e As System.EventArgs) Handles MnuProVorschau.Click
        If MnuProVorschau.Checked Then
            MnuProVorschau.Checked = False
            gProVorschauAusEin = False
        Else
            MnuProVorschau.Checked = True
            gProVorschauAusEin = True
        End If
        AnzeigePosAnpassen()
    End Sub

    Private Sub MnuZeitAusEin_Click(ByVal sender As Object,
                                    ByVal e As EventArgs) Handles MnuZeitAusEin.Click
        If MnuZeitAusEin.Checked Then
            MnuZeitAusEin.Checked = False
        Else
            MnuZeitAusEin.Checked = True
        End If
        AnzeigePosAnpassen()
    End Sub

    Private Sub MnuTageszeitEinAus_Click(ByVal sender As Object,
                                         ByVal e As EventArgs) Handles MnuTageszeitEinAus.Click
        If MnuTageszeitEinAus.Checked Then
            MnuTageszeitEinAus.Checked = False
        Else
            MnuTageszeitEinAus.Checked = True
        End If
        AnzeigePosAnpassen()
    End Sub

    ''' <summary>
    ''' Converts between a decimal quantity and hours plus minutes, for services outside the code
    ''' range 400000 to 899999. Turning the item off clears hours and minutes. Turning it on splits
    ''' UneAnzahl into them. For codes inside that range, hours and minutes are cleared when the
    ''' item is turned on and left as they are when it is turned off.
    ''' </summary>
    Private Sub MnuZeitStdMin_Click(ByVal sender As Object,
                                    ByVal e As EventArgs) Handles MnuZeitStdMin.Click
        Dim intL As Integer
        Dim dblI As Double

        If CmbLeistungsCode.Text.Trim.Length = 0 Then
            intL = 0
        Else
            ' The code is read from the picker's display text, whose first six characters must be
            ' a number, as in "401000 - Montage"; other text makes CInt throw. An empty picker
            ' counts as code 0.
            intL = CInt(Strings.Left(CmbLeistungsCode.Text, 6))
        End If
        If MnuZeitStdMin.Checked Then
            MnuZeitStdMin.Checked = False
            If intL < 400000 Or intL >= 900000 Then
                ' only check at normal leistung
                UneStunden.Value = 0
                UneMinuten.Value = 0
            End If
        Else
            MnuZeitStdMin.Checked = True
            If intL < 400000 Or intL >= 900000 Then
                ' only check at normal leistung
                dblI = CDbl(UneAnzahl.Value)
                ' Negative amounts are split on their absolute value and both parts are negated:
                ' -1.5 gives -1 hour and -30 minutes.
                If dblI < 0 Then
                    UneStunden.Value = -Math.Floor(Math.Abs(dblI))
                    UneMinuten.Value = -Math.Round((Math.Abs(dblI) - Math.Abs(UneStunden.Value)) * 60, 0)
                Else
                    ' Minutes are rounded to whole numbers: 2.75 gives 2 hours and 45 minutes, and
                    ' 2.999 gives 2 hours and 60 minutes.
                    UneStunden.Value = Math.Floor(dblI)
                    UneMinuten.Value = Math.Round((dblI - UneStunden.Value) * 60, 0)
                End If
            Else
                UneStunden.Value = 0
                UneMinuten.Value = 0
            End If
        End If
        AnzeigePosAnpassen()
    End Sub

    ''' <summary>
    ''' The tab toggles follow one pattern. Checked puts the control at a low TabIndex (5, 7, 8 or
    ''' 9) and sets the matching global flag. Unchecked moves it to 100 plus that value, so Tab
    ''' reaches it later, and clears the flag.
    ''' </summary>
    Private Sub MnuTabProNr_Click(ByVal sender As Object,
                                  ByVal e As EventArgs) Handles MnuTabProNr.Click
        If MnuTabProNr.Checked Then
            MnuTabProNr.Checked = False
            CmbProjekteNummer.TabIndex = 105
            gTabProNr = False
        Else
            MnuTabProNr.Checked = True
            CmbProjekteNummer.TabIndex = 5
            gTabProNr = True
        End If
    End Sub

    Private Sub MnuTabAnsNr_Click(ByVal sender As Object,
                                  ByVal e As EventArgs) Handles MnuTabAnsNr.Click
        If MnuTabAnsNr.Checked Then
            MnuTabAnsNr.Checked = False
            CmbAnsatzNr.TabIndex = 108
            gTabAnsNr = False
        Else
            MnuTabAnsNr.Checked = True
            CmbAnsatzNr.TabIndex = 8
            gTabAnsNr = True
        End If
    End Sub

    Private Sub MnuTabAnsBet_Click(ByVal sender As Object,
                                   ByVal e As EventArgs) Handles MnuTabAnsBet.Click
        If MnuTabAnsBet.Checked Then
            MnuTabAnsBet.Checked = False
            UneAnsatzBetrag.TabIndex = 109
            gTabAnsBet = False
        Else
            MnuTabAnsBet.Checked = True
            UneAnsatzBetrag.TabIndex = 9
            gTabAnsBet = True
        End If
    End Sub

    Private Sub MnuTabLstBez_Click(ByVal sender As Object,
                                   ByVal e As EventArgs) Handles MnuTabLstBez.Click
        If MnuTabLstBez.Checked Then
            MnuTabLstBez.Checked = False
            CmbLeistungsbezeichnung.TabIndex = 107
            gTabLstBez = False
        Else
            MnuTabLstBez.Checked = True
            CmbLeistungsbezeichnung.TabIndex = 7
            gTabLstBez = True
        End If
    End Sub

    ''' <summary>
    ''' This toggle only changes the menu check mark and gJJJJKW; it does not redo the layout.
    ''' </summary>
    Private Sub MnuJJJJKW_Click(ByVal sender As Object,
                                ByVal e As EventArgs) Handles MnuJJJJKW.Click
        If MnuJJJJKW.Checked Then
            MnuJJJJKW.Checked = False
            gJJJJKW = False
        Else
            MnuJJJJKW.Checked = True
            gJJJJKW = True
        End If
    End Sub

#End Region

End Class
