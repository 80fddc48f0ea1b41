' Dialog for a detailed working-time report. It collects an employee range, a department, a
' period, a service filter and a sort choice, and queries SQL Server into a DataSet. It then
' passes that data, with an array of named header fields, to the report viewer form or, in design
' mode, to AuswertungLLGo. Load restores the last choices from the current user's registry and
' fills the employee, department, fiscal-year and printer lists. AnzeigeAnpassen then switches the
' layout between three modes: monthly overview, yearly overview, or date range with target times.
' BtnOK_Click builds one of three SELECT statements for the active mode, and Closing writes the
' choices back to the registry. The date pickers and combo boxes share intLastField, so a mouse
' click snaps to a date segment only when focus has just come from another control.
Imports branevo.SIEMI2023.Common
Imports System.Drawing
Imports System.Data
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class FrmAusRapArbD
    ''' <summary>
    ''' Scratch buffer for the SQL text of the three Populate methods; each of them overwrites it
    ''' completely before use.
    ''' </summary>
    Dim sqlString As String
    ''' <summary>
    ''' INV1 to INV5 hold service descriptions and INVCode2 to INVCode5 the matching codes.
    ''' GetLeistungenCode fills them, and BtnOK_Click copies them into the LeistungsBez and
    ''' LeistungsCode report fields. They are not reset between runs, so a slot that a later query
    ''' does not reach keeps its earlier value.
    ''' </summary>
    Dim INV1 As String = ""
    Dim INV2 As String = ""
    Dim INV3 As String = ""
    Dim INV4 As String = ""
    Dim INV5 As String = ""
    Dim INVCode2 As Integer = 0
    Dim INVCode3 As Integer = 0
    Dim INVCode4 As Integer = 0
    Dim INVCode5 As Integer = 0
    ''' <summary>
    ''' TabIndex of the control most recently left or clicked. The date-picker click handlers
    ''' compare against it, so their segment selection runs only on the first click after arriving
    ''' from another control.
    ''' </summary>
    Dim intLastField As Integer = 0
    Private ReadOnly bolChange As Boolean = False

    ''' <summary>
    ''' Restores layout and choices, then fills all lists. The order matters: the employee combos
    ''' must be filled before gKurzz is written into them, and AnzeigeAnpassen runs last so that
    ''' visibility follows the restored check boxes.
    ''' </summary>
    Private Sub FrmAusRapArbD_Load(ByVal sender As Object,
                                  ByVal e As System.EventArgs) _
    Handles MyBase.Load


        ' Runs before On Error is armed, so a failure here is not turned into the registry
        ' defaults below.
        PopulateInstalledPrintersCombo()

        Dim locX As Integer
        Dim locY As Short
        Dim Sortierung As Short
        Dim StdValue As Short
        Dim strExportDefault As String
        ' Starts with the default product name and path; they are replaced with the VV values
        ' below if the first registry check fails.
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg

        ' From here on, any runtime error jumps to Lesefehler, which applies the default position
        ' and options instead of aborting the load.
        On Error GoTo Lesefehler

        'Form Position aus Registry setzen
        'Version VIP als Default annehmen
        'VV leer testen - wenn keine Version definiert ist VIP annehmen
        If Not FuncRegistry("CurrentUser", _
                            "AuswertungenArbeitsstatistikDetail", _
                            "Leistungen", _
                            "SIEMI2023") Then
            ' When the check with the literal product name fails, both the software name and the
            ' registry path switch to the VV globals for the second check.
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        'Version VV prüfen
        If FuncRegistry("CurrentUser", _
                       "AuswertungenArbeitsstatistikDetail", _
                       "Leistungen", _
                       strSoftware) Then
            ' Every value below goes through CInt, CShort or CStr. A missing value (Nothing)
            ' therefore converts to 0, which matches no Case and leaves the designer default in
            ' place.
            Dim myrgkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenArbeitsstatistikDetail", True)

            On Error GoTo Lesefehler                'Lese-/Writefehler abfangen

            ' Position is only read here; Registryende validates it against the parent size before
            ' it is applied.
            locX = CInt(myrgkey.GetValue("Left"))
            locY = CShort(myrgkey.GetValue("Top"))

            ' Stored codes 1 to 5 map to the five filter radio buttons in the same order that
            ' Closing writes them; any other value changes nothing.
            StdValue = CShort(myrgkey.GetValue("Leistungen"))
            Select Case StdValue
                Case 1
                    RbAlle.Checked = True
                Case 2
                    RbOffene.Checked = True
                Case 3
                    RbFakturierte.Checked = True
                Case 4
                    RbAufgaben.Checked = True
                Case 5
                    RbBudget.Checked = True
            End Select

            ' 1 selects sorting by project, 2 sorting by project number, matching the values
            ' written in Closing.
            Sortierung = CShort(myrgkey.GetValue("Sortierung"))
            Select Case Sortierung
                Case 1
                    RbPro.Checked = True
                Case 2
                    RbProNr.Checked = True
            End Select

            ' Late-bound comparison of the stored object with 1. Closing writes 1 for checked and
            ' 0 for unchecked, for both overview boxes.
            If myrgkey.GetValue("Monat") = 1 Then
                CbProUebersicht.Checked = True
            Else
                CbProUebersicht.Checked = False
            End If
            If myrgkey.GetValue("Jahr") = 1 Then
                CbProUebersichtJahr.Checked = True
            Else
                CbProUebersichtJahr.Checked = False
            End If

            ' The second GetValue argument turns a missing Export value into an empty string,
            ' which is the blank no-export entry of CmbExport.
            strExportDefault = CStr(myrgkey.GetValue("Export", ""))

            ' The key is closed before the jump, because the jump skips the default block.
            myrgkey.Close()
            myrgkey = Nothing

            ' Skips the defaults. Lesefehler is reached by falling through when the second
            ' registry check fails, or by the error handler after any runtime error.
            GoTo Registryende
        End If

' Defaults: top-left position, all services, sort by project, both overviews off, no export.
Lesefehler:
        locX = 0

        locY = 0

        RbAlle.Checked = True
        RbPro.Checked = True
        CbProUebersicht.Checked = False
        CbProUebersichtJahr.Checked = False

        strExportDefault = ""

Registryende:

        ' Keeps the stored position inside the parent area with a 100-pixel margin. For example,
        ' with a parent 800 high, a stored Top of 750 is reset to 0, while 700 is kept.
        If locY < 0 Or locY > Me.Parent.Height - 100 Then          'Punkt ausserhalb Bildschirm
            locY = 0
        End If
        If locX < 0 Or locX > Me.Parent.Width - 100 Then           'Punkt ausserhalb Bildschirm
            locX = 0
        End If

        Me.Left = locX
        Me.Top = locY

        ' The leading blank item stands for no export. BtnOK_Click treats any non-blank text as an
        ' export target and then closes the viewer without showing it.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")

        ' Items are taken from index 0 up to one below the upper bound of gaExport.
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next

        CmbExport.Text = strExportDefault

        ' The four stored components are passed as alpha, red, green and blue, the argument order
        ' of Color.FromArgb.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' The overviews default to the current month and year.
        UneMonat.Value = Date.Today.Month
        UneJahr.Value = Date.Today.Year

        ' When gRapportJahr is zero, the extra report filter is hidden, so TxtRapZusatz stays
        ' empty and no @RapZusatz condition is ever added.
        If gRapportJahr = 0 Then
            TxtRapZusatz.Visible = False
            LblRapZusatz.Visible = False
        Else
            LblRapZusatz.Text = gRapportZusatz
        End If

        ' The date-range mode starts at the beginning of the business year and ends today.
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

        ' The combos are filled first; setting Text to gKurzz afterwards preselects the logged-in
        ' user's code at both ends of the range.
        PopulateMitarbeiter()
        CmbVonMit.Text = gKurzz
        CmbBisMit.Text = gKurzz

        PopulateAbteilungen()
        PopulateGJahr()

        ' Captions come from the global project designations. BtnOK_Click also reuses these texts
        ' in the second header line of the report.
        CbProUebersicht.Text = "Monatsübersicht " & gProjektBezeichnungMZ
        CbProUebersichtJahr.Text = "Jahresübersicht " & gProjektBezeichnungMZ

        RbPro.Text = gProjektBezeichnungEZ
        RbProNr.Text = gProjektBezeichnungEW & "-Nr."

        ' Applies the mode layout for the restored check boxes. If both were restored as checked,
        ' the monthly layout wins because it is tested first, as it is in BtnOK_Click.
        AnzeigeAnpassen()

        CmbVonMit.Focus()

    End Sub

    ''' <summary>
    ''' Persists the choices under gPfadReg, using the same value names that Load reads.
    ''' </summary>
    Private Sub FrmAusRapArbD_Closing(ByVal sender As Object,
                                  ByVal e As System.ComponentModel.CancelEventArgs) _
                              Handles Me.Closing

        ' A group with no checked option keeps the Integer default 0, which Load then ignores.
        Dim Leistungen, Sortierung, Monat, Jahr As Integer

        If RbAlle.Checked = True Then
            Leistungen = 1
        ElseIf RbOffene.Checked = True Then
            Leistungen = 2
        ElseIf RbFakturierte.Checked = True Then
            Leistungen = 3
        ElseIf RbAufgaben.Checked = True Then
            Leistungen = 4
        ElseIf RbBudget.Checked = True Then
            Leistungen = 5
        End If

        ' Sorting code 1 is project and 2 is project number, the same mapping that Load uses.
        If RbPro.Checked = True Then
            Sortierung = 1
        ElseIf RbProNr.Checked = True Then
            Sortierung = 2
        End If

        ' The overview boxes are stored as 1 or 0, because Load compares against 1.
        If CbProUebersicht.Checked = True Then
            Monat = 1
        Else
            Monat = 0
        End If
        If CbProUebersichtJahr.Checked = True Then
            Jahr = 1
        Else
            Jahr = 0
        End If

        ' Opened writable for SetValue. All values are written as integers except Export, which
        ' stores the combo text.
        Dim myrgkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenArbeitsstatistikDetail", True)

        myrgkey.SetValue("Leistungen", Leistungen)
        myrgkey.SetValue("Top", Top)
        myrgkey.SetValue("Left", Left)
        myrgkey.SetValue("Sortierung", Sortierung)
        myrgkey.SetValue("Monat", Monat)
        myrgkey.SetValue("Jahr", Jahr)

        myrgkey.SetValue("Export", CmbExport.Text)
        myrgkey.Close()

    End Sub

    ''' <summary>
    ''' Fills both employee range combos with the short codes of the current company, in
    ''' alphabetical order. When gEigeneDaten is set, only the code equal to gKurzz is added, so the
    ''' range can only cover the user's own code.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim conSQL As New SqlConnection
        Dim cmdSQL As New SqlCommand
        Dim drSQL As SqlDataReader

        ' The company filter is a parameter; the ORDER BY gives both combos the same item order,
        ' so one index means the same employee in each.
        sqlString =
             "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        sqlString &=
                   " ORDER BY Kurzzeichen"

        conSQL.ConnectionString = myConnectionString
        conSQL.Open()

        Try
            cmdSQL.Connection = conSQL
            cmdSQL.CommandText = sqlString
            ' Filters by gFirma. The size and source-column arguments have no effect on a reader
            ' query.
            cmdSQL.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drSQL = cmdSQL.ExecuteReader

            ' Both combos are cleared first, so calling this again does not duplicate entries.
            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            While drSQL.Read
                If gEigeneDaten = True Then
                    ' The value is trimmed before comparing, so trailing spaces in the stored code
                    ' do not prevent the match.
                    If drSQL.GetString(0).Trim = gKurzz Then
                        CmbVonMit.Items.Add(drSQL.GetString(0))
                        CmbBisMit.Items.Add(drSQL.GetString(0))
                    End If
                Else
                    CmbVonMit.Items.Add(drSQL.GetString(0))
                    CmbBisMit.Items.Add(drSQL.GetString(0))
                End If
            End While

            drSQL.Close()

        Catch ex As SqlException
            ' On a database error, the message is shown and the combos keep whatever was read so
            ' far; the connection is still closed below.
            MsgBox(ex.Message)

        End Try

        cmdSQL.Dispose()
        conSQL.Close()

        ' Selects the first code in both combos when any exist; Load then overrides this with
        ' gKurzz.
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
            CmbBisMit.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills the department filter with the company's department names.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim conSQL As New SqlConnection
        Dim cmdSQL As New SqlCommand
        Dim drSQL As SqlDataReader

        sqlString =
             "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "

        conSQL.ConnectionString = myConnectionString
        conSQL.Open()

        Try
            cmdSQL.Connection = conSQL
            cmdSQL.CommandText = sqlString
            cmdSQL.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drSQL = cmdSQL.ExecuteReader

            CmbAbteilung.Items.Clear()

            ' The leading blank item means no department restriction, which BtnOK_Click maps to ID
            ' 0.
            CmbAbteilung.Items.Add("")
            While drSQL.Read
                ' NULL names are skipped, because GetString throws on a DBNull value.
                If Not drSQL.IsDBNull(0) Then
                    CmbAbteilung.Items.Add(drSQL.GetString(0))
                End If
            End While

            drSQL.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)

        End Try

        cmdSQL.Dispose()
        conSQL.Close()

    End Sub

    ''' <summary>
    ''' Fills the fiscal-year combo with the distinct years that have target-time records in status
    ''' '0' for the company, newest first, below a leading blank item.
    ''' </summary>
    Private Sub PopulateGJahr()
        Dim conSQL As New SqlConnection
        Dim cmdSQL As New SqlCommand
        Dim drSQL As SqlDataReader

        ' The join with mSollZeit restricts the years to those whose target-time record has status
        ' '0'.
        sqlString =
             "Select distinct gJahr from mMitarbeiterSollist inner join mSollZeit on mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId where mMitarbeiterSollIst.FirmaId = @FirmaId and mSollZeit.Status='0' Order By gJahr desc"

        conSQL.ConnectionString = myConnectionString
        conSQL.Open()

        Try
            cmdSQL.Connection = conSQL
            cmdSQL.CommandText = sqlString
            cmdSQL.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            drSQL = cmdSQL.ExecuteReader

            CmbGJahr.Items.Clear()

            ' The blank first item allows no year to be chosen.
            CmbGJahr.Items.Add("")
            While drSQL.Read
                If Not drSQL.IsDBNull(0) Then
                    ' GetString reads gJahr as text; the date-range query in BtnOK_Click passes
                    ' the same text unchanged as @GJahr.
                    CmbGJahr.Items.Add(drSQL.GetString(0))
                End If
            End While

            drSQL.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & ex.Message)

        End Try

        cmdSQL.Dispose()
        conSQL.Close()

        ' Index 1 is the newest year, because index 0 is the blank entry. When no years are found,
        ' the current calendar year is appended.
        If CmbGJahr.Items.Count > 1 Then
            '20160228 änderung von 0 auf 1
            CmbGJahr.SelectedIndex = 1
        Else
            CmbGJahr.Items.Add(CStr(Year(Date.Today)))
            CmbGJahr.SelectedIndex = 0
        End If

    End Sub

    Private Sub BtnQuit_Click(ByVal eventSender As System.Object,
                         ByVal eventArgs As System.EventArgs) _
                        Handles BtnQuit.Click
        ' Closing the form runs FrmAusRapArbD_Closing, which saves the current choices.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the period, resolves the employee range to IDs, runs the query for the active
    ''' mode, recodes month keys in the date-range mode, and sends the data with header fields to
    ''' the report. It exits early on an overlong period, on no matching employees, on a query error
    ''' or on an empty result.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal eventSender As System.Object,
                        ByVal eventArgs As System.EventArgs) _
                       Handles BtnOK.Click

        Dim bDesignMode As Boolean

        ' Holding Ctrl while clicking OK opens the report template in the designer instead of the
        ' viewer.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Beispielfirma")
            bDesignMode = True
        Else
            bDesignMode = False
        End If

        Cursor.Current = Cursors.AppStarting

        Dim Selektion As String

        ' One command object serves all three branches; each branch adds only the parameters its
        ' SQL text uses.
        Dim commandSQL As New SqlCommand

        Dim Export As String
        Dim zeit2 As String

        ' The adapter fills the DataSet with a table named Auswertung; later code addresses it as
        ' Tables(0).
        Dim drLeistungen As New SqlDataAdapter
        Dim dsLeistungen As New DataSet
        Dim conSQL As New SqlConnection

        ' zeit2 collects the text for the Kriterien report field. It starts empty, so the first
        ' criterion gets the 'Auswahl:' prefix and later ones are joined with commas.
        zeit2 = ""

        Dim counter As Integer

        ' Year difference of the range. It is checked only in the date-range mode, because the
        ' overviews use UneMonat and UneJahr instead of the pickers.
        counter = DateAndTime.Year(CDate(DtpBisDat.Value)) - DateAndTime.Year(CDate(DtpVonDat.Value))

        If CbProUebersicht.Checked = False And CbProUebersichtJahr.Checked = False Then

            ' Ranges more than one year apart are rejected at once. Within one year the months are
            ' subtracted; across adjacent years they are counted over the year change. For
            ' example, March to February of the next year gives 2 + (12 - 3) = 11 and passes,
            ' while March to March gives 12 and is rejected. Days are ignored.
            If counter > 1 Then
                MsgBox("Der Zeitbereich darf max. ein Jahr betragen! " & CStr(counter), vbCritical, "SIEMI")
                Exit Sub
            ElseIf Year(CDate(DtpBisDat.Value)) = Year(CDate(DtpVonDat.Value)) Then
                counter = Month(CDate(DtpBisDat.Value)) - Month(CDate(DtpVonDat.Value))
            Else
                counter = Month(CDate(DtpBisDat.Value)) + (12 - Month(CDate(DtpVonDat.Value)))
            End If

            If counter >= 12 Then
                MsgBox("Der Zeitbereich darf max. ein Jahr betragen! " & CStr(counter), vbCritical, "SIEMI")
                Exit Sub
            End If

        End If

        ' One connection serves the employee lookup and the main query; every error exit below
        ' closes it.
        conSQL.ConnectionString = myConnectionString
        conSQL.Open()

        Dim cmdMitarbeiter As New SqlCommand
        Dim drMitarbeiter As SqlDataReader
        Dim MitarbeiterString As String

        ' First resolves the chosen short-code range to employee IDs, which the main queries then
        ' use in an IN list.
        Selektion =
            "SELECT MitarbeiterId FROM mMitarbeiter "

        ' String comparison of the two codes, so the range is always written from low to high,
        ' whichever combo holds the smaller code.
        If CmbVonMit.Text.Trim < CmbBisMit.Text.Trim Then
            Selektion &=
            " WHERE Kurzzeichen >= @vonMit AND Kurzzeichen <= @bisMit "
        Else
            Selektion &=
            " WHERE Kurzzeichen >= @bisMit AND Kurzzeichen <= @vonMit "

        End If
        ' The company filter applies in addition to the code range.
        Selektion &= " AND FirmaId = @FirmaId "

        Try
            cmdMitarbeiter.CommandText = Selektion
            cmdMitarbeiter.Connection = conSQL
            cmdMitarbeiter.CommandType = CommandType.Text
            ' Both parameters are added in every case; the WHERE text above decides which of them
            ' is the lower bound.
            cmdMitarbeiter.Parameters.Add("@vonMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbVonMit.Text.Trim
            cmdMitarbeiter.Parameters.Add("@bisMit", SqlDbType.VarChar, 6, "Kurzzeichen").Value = CmbBisMit.Text.Trim
            cmdMitarbeiter.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            ' A database error in this block shows a message, closes the connection and leaves the
            ' method.
            drMitarbeiter = cmdMitarbeiter.ExecuteReader
            MitarbeiterString = ""

            While drMitarbeiter.Read

                If Not drMitarbeiter.IsDBNull(0) Then
                    ' Builds a comma list for the IN clauses. For example, IDs 4 and 7 give '4,7,'
                    ' and then '4,7' after the trailing comma is cut off below.
                    MitarbeiterString = MitarbeiterString & CStr(drMitarbeiter.GetInt32(0)) & ","
                End If
            End While
            If MitarbeiterString.Length > 0 Then
                MitarbeiterString = Strings.Left(MitarbeiterString, MitarbeiterString.Length - 1)
            End If

            cmdMitarbeiter.Dispose()
            drMitarbeiter.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Mitarbeiter: " & ex.Message, vbCritical, "SIEMI Fehlermeldung!")
            conSQL.Close()
            Exit Sub
        End Try
        ' An empty list would produce 'IN ()', which SQL Server rejects, so an empty employee
        ' match stops here.
        If MitarbeiterString.Length = 0 Then
            MsgBox("Keine Daten, keine SollZeit oder kein Geschäftsjahr zu den gewählten Kriterien vorhanden!", vbCritical, "SIEMI")
            conSQL.Close()
            Exit Sub
        End If

        Dim abteilungID As Integer

        ' AbteilungIdLesen resolves the chosen name; 0 means no department filter in all three
        ' queries.
        If CmbAbteilung.Text.Trim.Length > 0 Then
            abteilungID = AbteilungIdLesen(CmbAbteilung.Text.Trim)
            ' zeit2 is still empty at this point, so this always produces the 'Auswahl:' prefix.
            If zeit2.Length > 0 Then
                zeit2 = zeit2 & ", Abteilung = " & CmbAbteilung.Text.Trim
            Else
                zeit2 = zeit2 & "Auswahl: Abteilung = " & CmbAbteilung.Text.Trim
            End If
        Else
            abteilungID = 0
        End If

        ' Monthly overview: one row per report entry of the chosen employees in UneMonat of
        ' UneJahr, with project, service, person and date columns.
        If CbProUebersicht.Checked = True Then
            'Rapporte pro Monat

            Selektion =
                "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mLeistungen.LeistungenCode, "

            ' Name and first name come from mAdressen through the employee's AdressenId.
            Selektion &=
                "mRapporte.RapporteDatum, mRapporte.Anzahl, mAdressen.Name, mAdressen.VorName, "
            Selektion &=
                "mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, mRapporte.MitarbeiterId, mProjekte.ProjekteId "

            Selektion &=
                "FROM (((mRapporte "

            Selektion &=
                "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
            Selektion &=
                "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
            Selektion &=
                "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
            Selektion &=
                "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

            Selektion &=
                "Where mMitarbeiter.MitarbeiterId in (" & MitarbeiterString & ")"

            ' String comparison that excludes service codes from '400000' to '899999'; the yearly
            ' branch uses the same filter.
            Selektion &=
                " AND (mLeistungen.LeistungenCode < '400000' or mLeistungen.LeistungenCode > '899999') "

            ' FakturenArt selection: 'all' covers '0' and '1', and the single options select '0',
            ' '1', '8' or '9'. Export is the suffix added after the company name in the first
            ' header line.
            If RbAlle.Checked = True Then
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
                Export = ""


            ElseIf RbOffene.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '0'"
                Export = " (offene Leistungen Rapporte)"
            ElseIf RbFakturierte.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '1'"
                Export = " (fakturierte Leistungen Rapporte)"
            ElseIf RbAufgaben.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '8'"
                Export = " (Aufgaben)"
            ElseIf RbBudget.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '9'"
                Export = " (Budget)"
            Else
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1') "
                Export = " (Rapporte)"
            End If

            ' Month and year come from the numeric editors and are inserted as plain numbers.
            Selektion &=
                " and month(mRapporte.RapporteDatum)  = " & CStr(UneMonat.Value) & " and year(mRapporte.RapporteDatum)  = " & CStr(UneJahr.Value)

            If abteilungID <> 0 Then
                ' The department is compared as a number against the employee's AbteilungId.
                Selektion &= " and mMitarbeiter.AbteilungId = " & CStr(abteilungID)
            End If

            ' Optional extra filter on mRapporte.Jahr, passed as a parameter; its caption
            ' LblRapZusatz also goes into the criteria text.
            If TxtRapZusatz.Text.Trim.Length > 0 Then
                Selektion &=
                    " and mRapporte.Jahr = @RapZusatz "
                commandSQL.Parameters.AddWithValue("@RapZusatz", TxtRapZusatz.Text.Trim)
            End If

            commandSQL.CommandText = Selektion
            commandSQL.Connection = conSQL
            commandSQL.CommandType = CommandType.Text

            Try
                ' Any SqlException from Fill closes the connection and leaves the method without a
                ' report.
                drLeistungen.SelectCommand = commandSQL
                drLeistungen.Fill(dsLeistungen, "Auswertung")
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
                conSQL.Close()
                Exit Sub
            End Try

            conSQL.Close()

        ElseIf CbProUebersichtJahr.Checked = True Then
            'Rapporte pro JAHR

            Selektion =
                "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mLeistungen.LeistungenCode, "

            Selektion &=
                "mRapporte.RapporteDatum, mRapporte.Anzahl, mAdressen.Name, mAdressen.VorName, "
            Selektion &=
                "mMitarbeiter.Kurzzeichen, mRapporte.RapporteId, mRapporte.MitarbeiterId, mProjekte.ProjekteId "


            Selektion &=
                "FROM (((mRapporte "

            Selektion &=
                "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) "
            Selektion &=
                "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) "
            Selektion &=
                "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) "
            Selektion &=
                "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId "

            Selektion &=
                "Where mMitarbeiter.MitarbeiterId in (" & MitarbeiterString & ")"

            Selektion &=
                " AND (mLeistungen.LeistungenCode < '400000' or mLeistungen.LeistungenCode > '899999') "

            ' The mapping is the same as in the monthly branch, except that 'all' sets the suffix
            ' ' (Rapporte)' instead of an empty one.
            If RbAlle.Checked = True Then
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
                Export = " (Rapporte)"

            ElseIf RbOffene.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '0'"
                Export = " (offene Leistungen Rapporte)"
            ElseIf RbFakturierte.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '1'"
                Export = " (fakturierte Leistungen Rapporte)"
            ElseIf RbAufgaben.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '8'"
                Export = " (Aufgaben)"
            ElseIf RbBudget.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '9'"
                Export = " (Budget)"
            Else
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
                Export = " (Rapporte)"
            End If

            ' Restricts the rows to the whole year in UneJahr; the month editor is hidden in this
            ' mode.
            Selektion &= _
                 "and year(mRapporte.RapporteDatum)  = " & UneJahr.Value

            If abteilungID <> 0 Then
                Selektion &= " and mMitarbeiter.AbteilungId = " & CStr(abteilungID)
            End If

            If TxtRapZusatz.Text.Trim.Length > 0 Then
                Selektion &=
                    " and mRapporte.Jahr = @RapZusatz "
                commandSQL.Parameters.AddWithValue("@RapZusatz", TxtRapZusatz.Text.Trim)
            End If

            commandSQL.CommandText = Selektion
            commandSQL.Connection = conSQL
            commandSQL.CommandType = CommandType.Text

            Try
                drLeistungen.SelectCommand = commandSQL
                drLeistungen.Fill(dsLeistungen, "Auswertung")
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
                conSQL.Close()
                Exit Sub
            End Try

            conSQL.Close()

        Else
            ' Date-range mode with target times: one row per employee and calendar month,
            ' combining the target-time settings of the chosen fiscal year with any matching
            ' report entries.
            Selektion = " SELECT mAdressen.Name, mAdressen.VorName, M.Kurzzeichen, mLeistungen.LeistungenCode, sz.Ferien, sz.FerienVJ, sz.Vorjahr, sz.Frei1, sz.Frei2, "
            Selektion &= " mRapporte.RapporteDatum, mRapporte.Anzahl, mRapporte.LeistungenFaktor, mSollZeit.Month1, mSollZeit.Month2, mSollZeit.Month3, mSollZeit.Month4, "
            Selektion &= " mSollZeit.Month5, mSollZeit.Month6, mSollZeit.Month7, mSollZeit.Month8, mSollZeit.Month9,  mSollZeit.Month10, mSollZeit.Month11, mSollZeit.Month12, "
            Selektion &= " sz.Anstellung,sz.Anstellung1,sz.Anstellung2,sz.Anstellung3,sz.Anstellung4,sz.Anstellung5,sz.Anstellung6,sz.Anstellung7,sz.Anstellung8,sz.Anstellung9,sz.Anstellung10,sz.Anstellung11,sz.Anstellung12, mRapporte.RapporteId,  M.MitarbeiterId, "
            Selektion &= " M.MonthNo as RapMonth, mSollZeit.SollZeitCode "
            ' The cross join of employees with mMonths yields one row per employee per month
            ' number, so months without reports still produce a row through the outer joins below.
            Selektion &= " from (((( (Select * from mMitarbeiter, mMonths) as M  "
            ' The inner join keeps only employees that have a target record for the year in
            ' CmbGJahr.
            Selektion &= " INNER JOIN mMitarbeiterSollIst sz ON sz.MitarbeiterId = m.MitarbeiterId And GJahr = @GJahr"
            ' The parameter is added right next to the join text that refers to it.
            commandSQL.Parameters.AddWithValue("@GJahr", CmbGJahr.Text.Trim)
            Selektion &= " Left outer JOIN mSollZeit ON sz.SollZeitId = mSollZeit.SollZeitId)"
            ' The date and FakturenArt conditions sit in the ON clause of this outer join, so a
            ' non-matching report leaves its columns NULL instead of removing the month row.
            Selektion &= " Left outer join mRapporte ON ( Month(mRapporte.RapporteDatum)=M.MonthNo  and mRapporte.MitarbeiterId=M.MitarbeiterId  "
            ' The date filter is added only when neither picker holds gdtpLeer; the values are
            ' inserted as text.
            If DtpVonDat.Value <> gdtpLeer And DtpBisDat.Value <> gdtpLeer Then
                Selektion &= " and (mRapporte.RapporteDatum >= '" & DtpVonDat.Value & "' and mRapporte.RapporteDatum <= '" & DtpBisDat.Value & "' )"
            End If
            If RbAlle.Checked = True Then
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
                Export = " (Rapporte)"
            ElseIf RbOffene.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '0'"
                Export = " (offene Leistungen Rapporte)"
            ElseIf RbFakturierte.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '1'"
                Export = " (fakturierte Leistungen Rapporte)"
            ElseIf RbAufgaben.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '8'"
                Export = " (Aufgaben)"
            ElseIf RbBudget.Checked = True Then
                Selektion &= _
                    " and mRapporte.FakturenArt = '9'"
                Export = " (Budget)"
            Else
                Selektion &= _
                    " and (mRapporte.FakturenArt = '0' or mRapporte.FakturenArt = '1')"
                Export = " (Rapporte)"
            End If
            ' Closes the report join condition and the nesting opened by the parentheses after
            ' FROM.
            Selektion &= " ) ) "
            ' Names come through M.AdressenId, so they are filled even in month rows without a
            ' report.
            Selektion &= " Left outer JOIN  mLeistungen ON mRapporte.LeistungenId=mLeistungen.LeistungenId)  Left outer JOIN  mAdressen ON M.AdressenId=mAdressen.AdressenId) "

            Selektion &= " Where M.MitarbeiterId in (" & MitarbeiterString & ")"
            ' Month window. For example, March to June gives MonthNo 3 to 6, and October to March
            ' wraps to 10 to 12 or 1 to 3.
            If Month(CDate(Me.DtpVonDat.Value)) <= Month(CDate(Me.DtpBisDat.Value)) Then
                Selektion &= " and (M.MonthNo >=" & CStr(Month(CDate(Me.DtpVonDat.Value))) & " and M.MonthNo <=" & CStr(Month(CDate(Me.DtpBisDat.Value))) & ") "
            Else
                Selektion &= " and ((M.MonthNo >=" & CStr(Month(CDate(Me.DtpVonDat.Value))) & " and M.MonthNo <= 12) or (m.MonthNo>=1 and M.MonthNo <= " & CStr(Month(CDate(Me.DtpBisDat.Value))) & ")) "

            End If
            If abteilungID <> 0 Then
                ' Here the department is compared as a quoted value against the AbteilungId of the
                ' cross-joined employee rows.
                Selektion &= " and M.AbteilungId = '" & CStr(abteilungID) & "'"
            End If
            ' This condition is in WHERE, so when it is set it also drops month rows without a
            ' report, because mRapporte.Jahr is NULL there.
            If TxtRapZusatz.Text.Trim.Length > 0 Then
                Selektion &=
                    " and mRapporte.Jahr = @RapZusatz "
                commandSQL.Parameters.AddWithValue("@RapZusatz", TxtRapZusatz.Text.Trim)
            End If

            commandSQL.CommandText = Selektion
            commandSQL.Connection = conSQL
            commandSQL.CommandType = CommandType.Text

            ' shJahr is the row index of the loop below, and currMonat holds that row's month
            ' number.
            Dim currMonat As Integer
            Dim shJahr As Integer

            Try
                drLeistungen.SelectCommand = commandSQL
                drLeistungen.Fill(dsLeistungen, "Auswertung")
            Catch ex As SqlException
                MsgBox("Fehler beim Einlesen der Rapporte :" & ex.Message)
                conSQL.Close()
                Exit Sub
            End Try

            conSQL.Close()

            ' Recodes RapMonth into a key. Rows dated in the start year get 1000 plus the month;
            ' all others, including rows without a report date, get 1100 plus the month. For
            ' example, for a range starting in October, October of that year becomes 1010 and
            ' February of the next year becomes 1102, so the start year's keys stay numerically
            ' below the next year's.
            For shJahr = 0 To dsLeistungen.Tables(0).Rows.Count - 1 Step 1
                currMonat = CInt(dsLeistungen.Tables(0).Rows(shJahr).Item("RapMonth"))
                If IsDate(dsLeistungen.Tables(0).Rows(shJahr).Item("RapporteDatum")) Then
                    If Year(CDate(dsLeistungen.Tables(0).Rows(shJahr).Item("RapporteDatum"))) = Year(CDate(Me.DtpVonDat.Value)) Then
                        dsLeistungen.Tables(0).Rows(shJahr).Item("RapMonth") = 1000 + currMonat
                    Else
                        dsLeistungen.Tables(0).Rows(shJahr).Item("RapMonth") = 1100 + currMonat
                    End If
                Else
                    dsLeistungen.Tables(0).Rows(shJahr).Item("RapMonth") = 1100 + currMonat
                End If
            Next

        End If

        ' The extra filter text is added to the criteria line only when it was used in the query.
        If TxtRapZusatz.Text.Trim.Length > 0 Then
            If zeit2.Length > 0 Then
                zeit2 = zeit2 & ", " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            Else
                zeit2 = zeit2 & "Auswahl: " & LblRapZusatz.Text & " = " & TxtRapZusatz.Text
            End If
        End If

        ' The DataSet stays filled after the adapter and connection are released, because it holds
        ' its own copy of the rows.
        drLeistungen.Dispose()
        commandSQL.Dispose()
        conSQL.Close()


        ' An empty result ends here. In the date-range mode this happens when no chosen employee
        ' has a target record for the fiscal year, or when the extra filter drops every row.
        If dsLeistungen.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten, keine SollZeit oder kein Geschäftsjahr zu den gewählten Kriterien vorhanden!", vbCritical, "SIEMI")
            Exit Sub
        Else
            Dim reportLL As String = ""

            ' GetAuswertung resolves the template file for the active mode.
            If CbProUebersicht.Checked Then
                reportLL = GetAuswertung("Arbeitszeitkontrolle_proMonat.lst", False)
            ElseIf CbProUebersichtJahr.Checked Then
                reportLL = GetAuswertung("Arbeitszeitkontrolle_proJahr.lst", False)
            Else
                reportLL = GetAuswertung("Arbeitszeitkontrolle.lst", False)
            End If


            ' The fixed header fields are at indexes 0 to 21: arrFeld holds the names that the
            ' template uses, and arrInhalt holds the value at the same index.
            Dim shSpalten As Short = 21
            Dim arrFeld(shSpalten) As String
            Dim arrInhalt(shSpalten) As String

            arrFeld(0) = "strZeile1"
            ' The company name is followed by the filter suffix set in the active branch.
            arrInhalt(0) = gFirmaName & Export

            arrFeld(1) = "strZeile2"
            ' In the overview modes, the check-box caption is appended to the title.
            arrInhalt(1) = "Rapporte - Arbeitszeitkontrolle Detail"

            If CbProUebersicht.Checked Then
                arrInhalt(1) = arrInhalt(1) & " - " & CbProUebersicht.Text
            ElseIf CbProUebersichtJahr.Checked Then
                arrInhalt(1) = arrInhalt(1) & " - " & CbProUebersichtJahr.Text
            End If

            arrFeld(2) = "strZeile3"

            ' The period line shows month and year, only the year, or the picker range, depending
            ' on the mode.
            If CbProUebersicht.Checked Then
                arrInhalt(2) = FncMonat(CInt(UneMonat.Value), "deutsch") & " " & CStr(UneJahr.Value)
            ElseIf CbProUebersichtJahr.Checked Then
                arrInhalt(2) = CStr(UneJahr.Value)
            Else
                arrInhalt(2) = "Zeitbereich: " & DtpVonDat.Value & " - " & DtpBisDat.Value
            End If

            arrFeld(3) = "dtvonDatum"
            arrFeld(4) = "dtbisDatum"

            If CbProUebersicht.Checked Or CbProUebersichtJahr.Checked Then
                ' In both overviews, the von and bis fields are the first day of UneMonat in
                ' UneJahr, built as a day.month.year string; in the yearly mode that is the month
                ' still held by the hidden editor.
                arrInhalt(3) = CStr(CDate("01." & CStr(UneMonat.Value) & "." & CStr(UneJahr.Value)))
                arrInhalt(4) = CStr(CDate("01." & CStr(UneMonat.Value) & "." & CStr(UneJahr.Value)))
            Else
                arrInhalt(3) = CStr(DtpVonDat.Value)
                arrInhalt(4) = CStr(DtpBisDat.Value)
            End If

            ' Month and year are always passed, even in the date-range mode, where they hold the
            ' editor defaults from Load.
            arrFeld(5) = "Monat"
            arrInhalt(5) = CStr(UneMonat.Value)

            arrFeld(6) = "Jahr"
            arrInhalt(6) = CStr(UneJahr.Value)

            ' Fills INV1 to INV5 and INVCode2 to INVCode5 before they are copied into fields 7 to
            ' 16.
            GetLeistungenCode()

            arrFeld(7) = "LeistungsCode1"
            arrFeld(8) = "LeistungsCode2"
            arrFeld(9) = "LeistungsCode3"
            arrFeld(10) = "LeistungsCode4"
            arrFeld(11) = "LeistungsCode5"

            ' The first code field is a fixed literal; GetLeistungenCode stores only its
            ' description, in INV1.
            arrInhalt(7) = "900000"
            arrInhalt(8) = CStr(INVCode2)
            arrInhalt(9) = CStr(INVCode3)
            arrInhalt(10) = CStr(INVCode4)
            arrInhalt(11) = CStr(INVCode5)

            arrFeld(12) = "LeistungsBez1"
            arrFeld(13) = "LeistungsBez2"
            arrFeld(14) = "LeistungsBez3"
            arrFeld(15) = "LeistungsBez4"
            arrFeld(16) = "LeistungsBez5"

            ' Descriptions are cut to their first 20 characters.
            arrInhalt(12) = Mid(INV1, 1, 20)
            arrInhalt(13) = Mid(INV2, 1, 20)
            arrInhalt(14) = Mid(INV3, 1, 20)
            arrInhalt(15) = Mid(INV4, 1, 20)
            arrInhalt(16) = Mid(INV5, 1, 20)

            ' Kriterien receives the department and extra-filter text built above, or an empty
            ' string when neither was used.
            arrFeld(17) = "Kriterien"
            arrInhalt(17) = zeit2

            arrFeld(18) = "Projekt"
            arrInhalt(18) = gProjektBezeichnungEZ

            arrFeld(19) = "ProjektNummer"
            arrInhalt(19) = gProjektBezeichnungEW & "-Nr."

            ' The project-number flag is passed as its Boolean text.
            arrFeld(20) = "mitProjektNummer"
            arrInhalt(20) = CStr(gProjektNrAktiv)

            arrFeld(21) = "SortProjekte"

            ' Sorting by number applies only when project numbers are active and chosen.
            ' AnzeigeAnpassen forces RbPro in the date-range mode, so the value there is always
            ' 'Projekt'.
            If gProjektNrAktiv = True And RbProNr.Checked = True Then
                arrInhalt(21) = "ProjektNummer"
            Else
                arrInhalt(21) = "Projekt"
            End If

            If CbProUebersicht.Checked Then

                ' Adds 31 day fields at indexes 22 to 52, named T1 to T31.
                ReDim Preserve arrFeld(shSpalten + 31)
                ReDim Preserve arrInhalt(shSpalten + 31)

                Dim i As Integer = 1
                Dim strDate As String

                ' One pass per possible day of the month; each pass writes both the field name and
                ' its caption.
                Do While i <= 31

                    strDate = CStr(i) & "." & CStr(UneMonat.Value) & "." & CStr(UneJahr.Value)

                    ' Days that do not exist in the month fail IsDate and get an empty caption,
                    ' for example T31 in a 30-day month. With Sunday as first day, Weekday returns
                    ' 1 for Sunday and 7 for Saturday, shown as SO and SA; all other days show
                    ' their number.
                    If IsDate(strDate) Then
                        If Weekday(CDate(strDate), FirstDayOfWeek.Sunday) = 1 Then
                            arrFeld(shSpalten + i) = "T" & CStr(i)
                            arrInhalt(shSpalten + i) = "SO"
                        ElseIf Weekday(CDate(strDate), FirstDayOfWeek.Sunday) = 7 Then
                            arrFeld(shSpalten + i) = "T" & CStr(i)
                            arrInhalt(shSpalten + i) = "SA"
                        Else
                            arrFeld(shSpalten + i) = "T" & CStr(i)
                            arrInhalt(shSpalten + i) = CStr(i)
                        End If
                    Else
                        arrFeld(shSpalten + i) = "T" & CStr(i)
                        arrInhalt(shSpalten + i) = ""
                    End If
                    i = i + 1
                Loop

            ElseIf CbProUebersichtJahr.Checked Then

                ' Adds 12 month captions at indexes 22 to 33, named M1 to M12.
                ReDim Preserve arrFeld(shSpalten + 12)
                ReDim Preserve arrInhalt(shSpalten + 12)

                arrFeld(shSpalten + 1) = "M1"
                arrInhalt(shSpalten + 1) = "Januar"
                arrFeld(shSpalten + 2) = "M2"
                arrInhalt(shSpalten + 2) = "Februar"
                arrFeld(shSpalten + 3) = "M3"
                arrInhalt(shSpalten + 3) = "März"
                arrFeld(shSpalten + 4) = "M4"
                arrInhalt(shSpalten + 4) = "April"
                arrFeld(shSpalten + 5) = "M5"
                arrInhalt(shSpalten + 5) = "Mai"
                arrFeld(shSpalten + 6) = "M6"
                arrInhalt(shSpalten + 6) = "Juni"
                arrFeld(shSpalten + 7) = "M7"
                arrInhalt(shSpalten + 7) = "Juli"
                arrFeld(shSpalten + 8) = "M8"
                arrInhalt(shSpalten + 8) = "August"
                arrFeld(shSpalten + 9) = "M9"
                arrInhalt(shSpalten + 9) = "September"
                arrFeld(shSpalten + 10) = "M10"
                arrInhalt(shSpalten + 10) = "Oktober"
                arrFeld(shSpalten + 11) = "M11"
                arrInhalt(shSpalten + 11) = "November"
                arrFeld(shSpalten + 12) = "M12"
                arrInhalt(shSpalten + 12) = "Dezember"

            End If

            ' Design mode opens the template in the designer; otherwise the viewer form is created
            ' as a child of this form's MDI parent.
            If bDesignMode Then
                AuswertungLLGo(reportLL, dsLeistungen, arrFeld, arrInhalt, bDesignMode, CbDirekt.Checked, "List", Nothing, "", "")
            Else
                ' Stores this window's state in gWindowsStateParent before the viewer is created.
                gWindowsStateParent = CShort(WindowState)        'Form maximieren bei blättern aktuelles Fenster
                Dim FrmAuswertung = New FrmViewControlLL(reportLL, dsLeistungen, arrFeld, arrInhalt, bDesignMode, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
                ' With direct print or an export target, the viewer is closed right after
                ' construction and never shown. Otherwise it is shown, and the parent found
                ' through GetMIDParent is called with the template name.
                If CbDirekt.Checked = True Or CmbExport.Text <> "" Then
                    FrmAuswertung.Close()
                Else
                    FrmAuswertung.Show()

                    Try
                        ' Only AccessViolationException is caught here; any other exception from
                        ' this call propagates.
                        GetMIDParent(Me.Parent).MdiFensterDarstellen(reportLL)
                    Catch ex As System.AccessViolationException
                        MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
                    End Try

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads up to five service codes of 900000 or more in ascending order. Code 900000 fills only
    ''' INV1; the other codes fill slots 2 to 5 in order through anzRec. For example, codes 900000,
    ''' 900100 and 900200 set INV1, set INV2 and INVCode2 to 900100 and INV3 and INVCode3 to 900200,
    ''' and leave slots 4 and 5 unchanged. If 900000 is missing, the fifth code reaches anzRec 6,
    ''' which no Case handles, so it is dropped.
    ''' </summary>
    Sub GetLeistungenCode()

        Dim Selektion As String

        Dim dr As SqlDataReader
        Dim conSQL As New SqlConnection
        Dim cmdSQL As New SqlCommand
        Dim anzRec As Integer
        Dim ex As SqlException

        ' anzRec starts at 2 because slot 1 is kept for the description of code 900000.
        anzRec = 2

        conSQL.ConnectionString = myConnectionString

        conSQL.Open()

        Selektion = "Select top 5 LeistungenCode, Bezeichnung From mLeistungen where LeistungenCode >= 900000 order by LeistungenCode"

        Try
            cmdSQL.CommandText = Selektion
            cmdSQL.Connection = conSQL
            cmdSQL.CommandType = CommandType.Text

            dr = cmdSQL.ExecuteReader

            While dr.Read
                ' Late-bound comparison and assignments; the column values are converted
                ' implicitly to String and Integer.
                If dr.Item("LeistungenCode") = 900000 Then
                    INV1 = dr.Item("Bezeichnung")
                Else
                    Select Case anzRec
                        Case 2
                            INV2 = dr.Item("Bezeichnung")
                            INVCode2 = dr.Item("LeistungenCode")
                        Case 3
                            INV3 = dr.Item("Bezeichnung")
                            INVCode3 = dr.Item("LeistungenCode")
                        Case 4
                            INV4 = dr.Item("Bezeichnung")
                            INVCode4 = dr.Item("LeistungenCode")
                        Case 5
                            INV5 = dr.Item("Bezeichnung")
                            INVCode5 = dr.Item("LeistungenCode")
                    End Select
                    anzRec += 1
                End If
            End While

            dr.Close()

        Catch ex
            ' On an error, the command and connection are released here, and the slots keep
            ' whatever they already held.
            cmdSQL.Dispose()

            conSQL.Close()
            MsgBox("Fehler beim Einlesen der Leistungscodes: " & ex.Message, vbCritical, "SIEMI")
            Exit Sub
        End Try

        cmdSQL.Dispose()
        conSQL.Close()

    End Sub

    ''' <summary>
    ''' Checking the monthly overview unchecks the yearly one, but only while the user is on this
    ''' box, so changes made by code, as in Load, do not trigger the swap. AnzeigeAnpassen then
    ''' rebuilds the layout.
    ''' </summary>
    Private Sub CbProUebersicht_CheckedChanged(ByVal eventSender As System.Object,
                                   ByVal eventArgs As System.EventArgs) _
                               Handles CbProUebersicht.CheckedChanged

        If CbProUebersicht.Checked = True And CbProUebersicht.Focused = True Then
            CbProUebersichtJahr.Checked = False
        End If

        AnzeigeAnpassen()

    End Sub

    Private Sub CbProUebersichtJahr_CheckedChanged(ByVal eventSender As System.Object,
                                   ByVal eventArgs As System.EventArgs) _
                               Handles CbProUebersichtJahr.CheckedChanged

        ' Mirror of the monthly handler: user focus is required before the other box is cleared.
        If CbProUebersichtJahr.Checked = True And CbProUebersichtJahr.Focused = True Then
            CbProUebersicht.Checked = False
        End If

        AnzeigeAnpassen()

    End Sub

    ''' <summary>
    ''' A click on the yearly box refreshes the layout again, in addition to its CheckedChanged
    ''' handler.
    ''' </summary>
    Private Sub CheckedChanged(ByVal eventSender As System.Object,
                                   ByVal eventArgs As System.EventArgs) _
                               Handles CbProUebersichtJahr.Click

        AnzeigeAnpassen()

    End Sub

    Private Sub CmbVonMit_SelectedIndexChanged(ByVal eventSender As System.Object,
                                           ByVal eventArgs As System.EventArgs)

        CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex

    End Sub
    ''' <summary>
    ''' Lists the installed printers and selects gDruckerSIEMI. If that name is not among them, it
    ''' is reset to the system default printer and the list is rebuilt; if that also matches
    ''' nothing, the first printer is selected. The first pass appends without clearing, so callers
    ''' that refill the list clear it first, as ComboInstalledPrinters_Leave does.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()

        ' Add list of installed printers found to the combo box.
        ' The pkInstalledPrinters string will be used to provide the display string.
        Dim i As Integer
        Dim pkInstalledPrinters As String
        ' A new PrintDocument's PrinterSettings name the default printer; the document is disposed
        ' at the end.
        Dim MyPrinterDocument As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument

        ' With no printer remembered yet, the system default becomes the target.
        If gDruckerSIEMI Is "" Then gDruckerSIEMI = MyPrinterDocument.PrinterSettings.PrinterName

        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(pkInstalledPrinters)

            ' Setting SelectedIndex raises SelectionChanged, which writes the same name back to
            ' gDruckerSIEMI.
            If pkInstalledPrinters = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i

        Next

        'Fehler mit Selektion des Druckers
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = MyPrinterDocument.PrinterSettings.PrinterName
            ComboInstalledPrinters.Items.Clear()

            For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
                pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
                ComboInstalledPrinters.Items.Add(pkInstalledPrinters)

                If pkInstalledPrinters = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i

            Next

            ' The first printer is the last fallback; with no printers installed, nothing is
            ' selected.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If

        MyPrinterDocument.Dispose()

    End Sub

    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        ' Every selection change becomes the program-wide printer choice.
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    Private Sub On_leave(sender As Object, e As EventArgs) _
                        Handles CbDirekt.Leave, _
                                GbSort.Leave, _
                                CbProUebersicht.Leave, _
                                CbProUebersichtJahr.Leave, _
                                GroupBox2.Leave

        ' Records the TabIndex of the control just left. The sender is late-bound, so each handled
        ' control must expose TabIndex.
        intLastField = sender.TabIndex

    End Sub

    ''' <summary>
    ''' Entering the picker selects the day segment, the first two characters of the text.
    ''' </summary>
    Private Sub DtpVonDat_Enter(sender As Object, e As EventArgs) _
                            Handles DtpVonDat.Enter

        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2

    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As Object,
                            ByVal e As System.EventArgs) _
                            Handles DtpVonDat.Leave
        ' An invalid value falls back to the business-year start, and focus stays on the picker.
        If IsDate(DtpVonDat.Value) = False Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Moves the selection between the day (positions 0 to 1), month (3 to 4) and year (6 to 9)
    ''' segments of the text.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As System.Object,
                         ByVal e As System.Windows.Forms.KeyEventArgs) _
                         Handles DtpVonDat.KeyUp

        ' Left at the day wraps around to the year segment.
        If e.KeyCode = Keys.Left Then   'pressing LEFT ARROW Key on Keybord
            If DtpVonDat.SelectionStart = 0 Then  'if cursore is in Day part
                DtpVonDat.SelectionStart = 6      'select the Year part
                DtpVonDat.SelectionLength = 10
            End If
            'pressing  RIGHT ARROW Key on Keybord
        ElseIf e.KeyCode = Keys.Right Then
            ' Right at the end of the text wraps around to the day.
            If DtpVonDat.SelectionStart = 10 Then   'if cursore is in Year part
                DtpVonDat.SelectionStart = 0      'select the Day part
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then  'if cursore is in Month part
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then  'if cursore is in Year part
                DtpVonDat.SelectionLength = 4
            End If
            'for remaining cases
        Else
            ' Other keys: after two day digits the caret stands at 2, and if the text starts with
            ' a digit the month is selected. After the month, position 5 moves on to the year if
            ' the fourth character is a digit.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) = True Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) = True Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            ElseIf DtpVonDat.SelectionStart = 6 Then
                ' Inside the year, the whole four-digit year stays selected.
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
        End If
    End Sub


    ''' <summary>
    ''' Snaps a click to a whole segment only on the first click after coming from another control.
    ''' intLastField is set afterwards, so further clicks place the caret freely. Position 2 is
    ''' caught by the first test and selects the day.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal sender As System.Object,
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles DtpVonDat.MouseClick
        If intLastField <> Me.DtpVonDat.TabIndex Then

            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If

            ' Marks the picker as current, so the next click inside it is left alone.
            intLastField = Me.DtpVonDat.TabIndex

        End If

    End Sub

    ''' <summary>
    ''' The DtpBisDat handlers mirror those of DtpVonDat; only the fallback for an invalid date
    ''' differs, which is today instead of the business-year start.
    ''' </summary>
    Private Sub DtpBisDat_Enter(sender As Object, e As EventArgs) _
                            Handles DtpBisDat.Enter

        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2

    End Sub

    Private Sub DtpBisDat_Leave(ByVal sender As Object,
                            ByVal e As System.EventArgs) _
                            Handles DtpBisDat.Leave

        ' An invalid bis date resets to today and keeps focus here.
        If IsDate(DtpBisDat.Value) = False Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub DtpBisDat_KeyUp(ByVal sender As System.Object,
                         ByVal e As System.Windows.Forms.KeyEventArgs) _
                         Handles DtpBisDat.KeyUp

        If e.KeyCode = Keys.Left Then   'pressing LEFT ARROW Key on Keybord
            If DtpBisDat.SelectionStart = 0 Then  'if cursore is in Day part
                DtpBisDat.SelectionStart = 6      'select the Year part
                DtpBisDat.SelectionLength = 10
            End If
            'pressing  RIGHT ARROW Key on Keybord
        ElseIf e.KeyCode = Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then   'if cursore is in Year part
                DtpBisDat.SelectionStart = 0      'select the Day part
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then  'if cursore is in Month part
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then  'if cursore is in Year part
                DtpBisDat.SelectionLength = 4
            End If
            'for remaining cases
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) = True Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) = True Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
        End If
    End Sub


    Private Sub DtpBisDat_MouseClick(ByVal sender As System.Object,
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles DtpBisDat.MouseClick
        If intLastField <> Me.DtpBisDat.TabIndex Then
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

            intLastField = Me.DtpBisDat.TabIndex

        End If

    End Sub

    ''' <summary>
    ''' Requires a listed employee. Blank text shows a message and selects the first item; an
    ''' unknown code only shows a message; a listed code is replaced by the item's display text.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                              Handles CmbVonMit.Leave

        ' The reset runs only when the list has items, because SelectedIndex 0 would be out of
        ' range otherwise.
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", vbCritical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If

        ElseIf CmbVonMit.SelectedIndex < 0 Then
            MsgBox("Von Mitarbeiter nicht vorhanden!", vbCritical, "SIEMI")

        Else
            ' Rewrites the text from the selected item, so that casing and spacing match the list.
            CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
            CmbVonMit.Refresh()
        End If
        intLastField = sender.tabindex

    End Sub

    Private Sub CmbBisMit_Leave(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                          Handles CmbBisMit.Leave

        ' A blank bis employee falls back to the von employee's index.
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", vbCritical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If

        ElseIf CmbBisMit.SelectedIndex < 0 Then
            MsgBox("Bis Mitarbeiter nicht vorhanden!", vbCritical, "SIEMI")

        Else
            CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
            CmbBisMit.Refresh()
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' A blank fiscal year is accepted; text that is not in the list shows a message and returns
    ''' focus.
    ''' </summary>
    Private Sub CmbGJahr_Leave(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                              Handles CmbGJahr.Leave

        If CmbGJahr.Text.Trim.Length > 0 Then

            If CmbGJahr.SelectedIndex < 0 Then
                If CmbGJahr.Items.Count >= 0 Then
                    MsgBox("Geschäftsjahr nicht vorhanden!", vbCritical, "SIEMI")
                    Beep()
                    CmbGJahr.Focus()
                End If

            Else
                ' A listed year is normalised to the item's display text, which BtnOK_Click passes
                ' as @GJahr.
                CmbGJahr.Text = CmbGJahr.Items(CmbGJahr.SelectedIndex).DisplayText
            End If

        End If

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Blank means no department filter in BtnOK_Click; text that is not in the list shows a
    ''' message and gets focus back.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles CmbAbteilung.Leave

        If CmbAbteilung.Text.Trim.Length > 0 Then
            If CmbAbteilung.SelectedIndex < 0 Then
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", vbCritical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If

            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If

        End If

        intLastField = sender.tabindex

    End Sub

    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles ComboInstalledPrinters.Leave

        ' Blank printer text rebuilds the list from gDruckerSIEMI; the items are cleared first
        ' because the fill method appends.
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
        ElseIf ComboInstalledPrinters.SelectedIndex < 0 Then
            If ComboInstalledPrinters.Items.Count >= 0 Then
                MsgBox("Drucker nicht vorhanden!", vbCritical, "SIEMI")
                Beep()
                ComboInstalledPrinters.Focus()
            End If

        Else
            ' A listed printer is normalised to the item's display text.
            ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText

        End If

        intLastField = sender.tabindex

    End Sub


    ''' <summary>
    ''' Selects the whole text when any of these editors enters edit mode, so that typing replaces
    ''' it.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) _
                                      Handles CmbGJahr.AfterEnterEditMode, _
                                              CmbAbteilung.AfterEnterEditMode, _
                                              CmbVonMit.AfterEnterEditMode, _
                                              CmbBisMit.AfterEnterEditMode, _
                                              ComboInstalledPrinters.AfterEnterEditMode, _
                                              TxtRapZusatz.AfterEnterEditMode, _
                                              UneJahr.AfterEnterEditMode, _
                                              UneMonat.AfterEnterEditMode

        ' The calls are late-bound on sender, so every handled control must offer SelectionStart,
        ' SelectionLength and Text.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length

    End Sub

    ''' <summary>
    ''' While the user works in the von combo, the bis combo follows to the same index, giving a
    ''' single-employee range. Selection changes made by code, as in PopulateMitarbeiter, are not
    ''' copied.
    ''' </summary>
    Private Sub CmbVonMit_SelectionChanged(sender As Object, e As EventArgs) _
                                           Handles CmbVonMit.SelectionChanged

        If CmbVonMit.Focused = True Then
            CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Sets visibility for the three modes: the monthly overview shows the year and month editors,
    ''' the yearly overview only the year editor, and otherwise the date pickers and the fiscal-year
    ''' combo are shown. Sort options appear only in the overviews and only with gProjektNrAktiv;
    ''' whenever they are hidden, RbPro is checked.
    ''' </summary>
    Private Sub AnzeigeAnpassen()

        ' The monthly test comes first, so it wins if both boxes are checked.
        If CbProUebersicht.Checked Then

            If gProjektNrAktiv = True Then
                GbSort.Visible = True
                RbPro.Visible = True
                RbProNr.Visible = True
            Else
                GbSort.Visible = False
                RbPro.Visible = False
                RbProNr.Visible = False
                RbPro.Checked = True
            End If

            CmbGJahr.Visible = False
            LblGJahr.Visible = False
            LblZeitbereich.Text = "Auswertungsjahr"
            LblBis.Text = "Monat"
            LblBis.Visible = True
            UneJahr.Visible = True
            UneMonat.Visible = True
            DtpVonDat.Visible = False
            DtpBisDat.Visible = False

        ElseIf CbProUebersichtJahr.Checked Then

            If gProjektNrAktiv = True Then
                GbSort.Visible = True
                RbPro.Visible = True
                RbProNr.Visible = True
            Else
                GbSort.Visible = False
                RbPro.Visible = False
                RbProNr.Visible = False
                RbPro.Checked = True
            End If
            CmbGJahr.Visible = False
            LblGJahr.Visible = False
            LblZeitbereich.Text = "Auswertungsjahr"
            LblBis.Text = ""
            LblBis.Visible = False
            UneJahr.Visible = True
            UneMonat.Visible = False
            DtpVonDat.Visible = False
            DtpBisDat.Visible = False

        Else

            ' In the date-range mode, sorting is fixed to project, which BtnOK_Click passes as
            ' 'Projekt'.
            GbSort.Visible = False
            RbPro.Checked = True
            RbPro.Visible = False
            RbProNr.Visible = False
            CmbGJahr.Visible = True
            LblGJahr.Visible = True
            LblZeitbereich.Text = "Zeitbereich"
            LblBis.Text = "bis"
            LblBis.Visible = True
            DtpVonDat.Visible = True
            DtpBisDat.Visible = True
            UneJahr.Visible = False
            UneMonat.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Passes this form's caption to the MdiFensterDarstellen method of the parent found through
    ''' GetMIDParent; only NotImplementedException is caught.
    ''' </summary>
    Private Sub FrmAusRapArbD_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)

        Catch ex As NotImplementedException
            MsgBox(ex.Message, vbInformation, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Because the parent's result replaces the control's
    ''' own match, the returned value depends only on the topmost control: that control if it
    ''' implements IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim MIDParent As IFormAction
        Dim retValue As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            retValue = CType(ctrl, IFormAction)
        End If

        ' At the top of the chain Parent is Nothing, which ends the recursion.
        If Not ctrl.Parent Is Nothing Then
            retValue = GetMIDParent(ctrl.Parent)
        End If
        MIDParent = retValue

        Return MIDParent
    End Function

End Class
