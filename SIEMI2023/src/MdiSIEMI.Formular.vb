' Main MDI window of the application, handling start-up, shutdown and menu access. On load it
' restores window placement and several user settings from the registry, falling back to fixed
' defaults, and computes the current calendar week. LesenFirmadatenStart copies company settings
' from the database into the shared g-variables, and other screens read those values.
' Zugriffsrechte first locks every menu and toolbar item through MenuSperren, then re-enables only
' the entries that the database grants to the current status. On close the placement and settings
' are written back to the registry and the application exits.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements IFormAction

#Region " REGISTRY "
    ''' <summary>
    ''' Runs once when the main window opens. It sets the registry-backed globals before any child
    ''' form can read them, and positions the window from values saved by MdiSIEMI_FormClosing.
    ''' </summary>
    Private Sub MdiSIEMI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Me1 As Form

        Me1 = Me.ActiveMdiChild()

        gKWKorr = 0
        gWoerterbuchAus = 0

        'Fenster Grösse aus der Registry lesen
        Dim x1 As Integer, y1 As Integer, w1 As Integer, h1 As Integer, s1 As Integer
        ' The registry is only read when FuncRegistry returns True. Otherwise the ReadDefaults
        ' branch below supplies every value.
        If FuncRegistry("CurrentUser", "Hauptmenu", "Left", "SIEMI2023") Then
            ' Any runtime error from here on, such as a missing key or a value that cannot be
            ' converted, jumps to ReadDefaults. That branch overwrites any values already read, so
            ' the window never starts with half-loaded settings.
            On Error GoTo ReadDefaults
            Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "Hauptmenu", True)
            ' Only Left is checked. If Left exists, the other values are read too, and KW, DPI,
            ' WoerterbuchAus and ZoomAuswertungen fall back to their GetValue defaults when
            ' absent.
            If Not IsNothing(rk.GetValue("Left")) Then
                x1 = CInt(rk.GetValue("Left"))
                y1 = CInt(rk.GetValue("Top"))
                w1 = CInt(rk.GetValue("Width"))
                h1 = CInt(rk.GetValue("Height"))
                s1 = CInt(rk.GetValue("WindowState"))
                gKWKorr = CShort(rk.GetValue("KW", 0))
                gDPI_Faktor = CDbl(rk.GetValue("DPI", 96)) ' Wert auslesen 
                gWoerterbuchAus = CShort(rk.GetValue("WoerterbuchAus", 0))
                gZoomAuswertungen = CShort(rk.GetValue("ZoomAuswertungen", 175))
            Else
                x1 = 0
                y1 = 0
                w1 = 950
                h1 = 700
                s1 = 2
                gKWKorr = 0
                gDPI_Faktor = 96
                gWoerterbuchAus = 0
                gZoomAuswertungen = 175
            End If
            rk = Nothing
        Else
ReadDefaults:
            x1 = 0
            y1 = 0
            w1 = 950
            h1 = 700
            s1 = 2
            gKWKorr = 0
            gDPI_Faktor = 96
            gWoerterbuchAus = 0
            gZoomAuswertungen = 175
        End If

        ' Turns off the error handler, so errors after this point are raised normally until the
        ' next On Error statement.
        On Error GoTo 0

        ' An out-of-range DPI is reset to 96, not clamped to the nearest bound. For example, a
        ' stored 144 is kept, while 200 or 40 becomes 96.
        If gDPI_Faktor < 50 Then
            gDPI_Faktor = 96
        ElseIf gDPI_Faktor > 150 Then
            gDPI_Faktor = 96
        End If

        ' Same reset rule for zoom: 20 through 400 is kept, and 10 or 500 becomes 175.
        If gZoomAuswertungen < 20 Or gZoomAuswertungen > 400 Then
            gZoomAuswertungen = 175
        End If

        Me.Left = x1
        Me.Top = y1
        Me.Width = w1
        Me.Height = h1

        ' Codes match what MdiSIEMI_FormClosing writes: 0 is maximized, 1 is minimized, and 2 or
        ' any unknown code is normal.
        Select Case s1
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select

        'KW errechnen und im gKW speichern
        Dim vToday As Date = DateSerial(Year(Today()), Month(Today()), Microsoft.VisualBasic.DateAndTime.Day(Today()))
        gKW = DateToWeek(vToday)
        gKW += gKWKorr

        'Statusleiste
        ToolStripStatusLabel1.Text = "Branevo AG"
        ToolStripStatusLabel2.Text = gBenutzerName
        ToolStripStatusLabel3.Text = ""
        ToolStripStatusLabel4.Text = gVersionAkutell & " " & GetLinie()
        ToolStripStatusLabel5.Text = "KW " & gKW & "  " & DatumZuKW(vToday)

        AnzeigeSchnittstelle()

        'Tabulator pro Nummer
        If FuncRegistry("CurrentUser", "RapportUebersicht", "Left", "SIEMI2023") Then
            Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapportUebersicht", True)
            ' Enabled only after rk is opened, so an error while opening the key is not caught
            ' here. An error while reading or converting TabulatorProNr falls to the False
            ' default. This handler stays active until the method ends.
            On Error GoTo TabProNrDefault
            gTabProNr = CBool(rk.GetValue("TabulatorProNr"))
        Else
TabProNrDefault:

            gTabProNr = False
        End If

        ' CDate parses this string with the current culture's date settings.
        gdtpLeer = CDate("01.01.1900")

    End Sub

    ''' <summary>
    ''' Loads the settings row for gFirma and the database version into globals, then calls LesenUID
    ''' after the connection is closed.
    ''' </summary>
    Private Sub LesenFirmadatenStart()

        'Firmadaten lesen und in Variablen speichern
        Dim myConnection2 As New SqlConnection
        Dim myCommand2 As New SqlCommand
        Dim strSql2 As String
        Dim dataReader2 As SqlDataReader

        myConnection2.ConnectionString = myConnectionString
        myConnection2.Open()

        ' Only SqlException is caught. In that case a message box and the status label report the
        ' error, and the connection is still closed and LesenUID still called afterwards.
        Try
            strSql2 = "Select FirmaName, SiemiSperrenBis, BeginnGeschaeftsJahr, ProjektBezeichnungMZ, " &
                     "ProjektBezeichnungEZ, ProjektBezeichnungEW, RapportJahr, RapNrVorschlag, FibuOderDebi, " &
                     "RapportZusatz, Visum1, Visum2, SIEMI_Linie, Schnittstelle From mFirma2012 where FirmaId = @FirmaId "

            ' The version filter is a literal chosen from gVersionDB: "2023" selects rows with
            ' Version 2023, and any other value selects 2020.
            If gVersionDB = "2023" Then
                strSql2 = strSql2 & " AND Version = 2023 "
            Else
                strSql2 = strSql2 & " AND Version = 2020 "
            End If

            myCommand2.Connection = myConnection2
            myCommand2.CommandText = strSql2
            myCommand2.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            dataReader2 = myCommand2.ExecuteReader

            ' Every matching row overwrites the same globals, so the last row read wins. With no
            ' row, the globals keep their previous values. The reader indexes follow the SELECT
            ' column order, so the query and these indexes must change together.
            Do While dataReader2.Read
                ' A missing lock date or fiscal-year start is replaced by the current date and
                ' time.
                If dataReader2.IsDBNull(1) Then
                    gSIEMISperrenBis = Now()
                Else
                    gSIEMISperrenBis = dataReader2.GetDateTime(1)
                End If

                If dataReader2.IsDBNull(2) Then
                    gBeginnGeschaeftsJahr = Now()
                Else
                    gBeginnGeschaeftsJahr = dataReader2.GetDateTime(2)
                End If

                ' Null, empty or whitespace-only labels fall back to built-in wording, so the UI
                ' always gets a non-blank text.
                If dataReader2.IsDBNull(3) Then
                    gProjektBezeichnungMZ = "Projekte"
                ElseIf dataReader2.GetString(3).Trim.Length > 0 Then
                    gProjektBezeichnungMZ = dataReader2.GetString(3)
                Else
                    gProjektBezeichnungMZ = "Projekte"
                End If

                If dataReader2.IsDBNull(4) Then
                    gProjektBezeichnungEZ = "Projekt"
                ElseIf dataReader2.GetString(4).Trim.Length > 0 Then
                    gProjektBezeichnungEZ = dataReader2.GetString(4)
                Else
                    gProjektBezeichnungEZ = "Projekt"
                End If

                If dataReader2.IsDBNull(5) Then
                    gProjektBezeichnungEW = "Projekt"
                ElseIf dataReader2.GetString(5).Trim.Length > 0 Then
                    gProjektBezeichnungEW = dataReader2.GetString(5)
                Else
                    gProjektBezeichnungEW = "Projekt"
                End If

                ' The value is compared as text: only "1" or "2" are taken over, and anything
                ' else, including null, gives 0.
                If dataReader2.IsDBNull(6) Then
                    gRapportJahr = 0
                ElseIf dataReader2.GetString(6) = "1" Then
                    gRapportJahr = 1
                ElseIf dataReader2.GetString(6) = "2" Then
                    gRapportJahr = 2
                Else
                    gRapportJahr = 0
                End If

                ' Same text mapping, accepting "1" to "3". For example, "4" yields 0.
                If dataReader2.IsDBNull(7) Then
                    gRapNrVorschlag = 0
                ElseIf dataReader2.GetString(7) = "1" Then
                    gRapNrVorschlag = 1
                ElseIf dataReader2.GetString(7) = "2" Then
                    gRapNrVorschlag = 2
                ElseIf dataReader2.GetString(7) = "3" Then
                    gRapNrVorschlag = 3
                Else
                    gRapNrVorschlag = 0
                End If

                ' Only the text "1" gives 1. Any other value gives 0.
                If dataReader2.IsDBNull(8) Then
                    gDebiOderFibu = 0
                ElseIf dataReader2.GetString(8) = "1" Then
                    gDebiOderFibu = 1
                Else
                    gDebiOderFibu = 0
                End If

                If dataReader2.IsDBNull(9) Then
                    gRapportZusatz = "Rapportjahr"
                ElseIf dataReader2.GetString(9).Trim.Length > 0 Then
                    gRapportZusatz = dataReader2.GetString(9)
                Else
                    gRapportZusatz = "Rapportjahr"
                End If
                If dataReader2.IsDBNull(10) Then
                    gVisum1 = False
                Else
                    gVisum1 = dataReader2.GetBoolean(10)
                End If

                If dataReader2.IsDBNull(11) Then
                    gVisum2 = False
                Else
                    gVisum2 = dataReader2.GetBoolean(11)
                End If
                If dataReader2.IsDBNull(12) Then
                    gSIEMI_Linie = 0
                Else
                    gSIEMI_Linie = CShort(dataReader2.GetValue(12))
                End If
                If dataReader2.IsDBNull(13) Then
                    gSchnittstelle = 0
                Else
                    gSchnittstelle = CShort(dataReader2.GetValue(13))
                End If
            Loop

            dataReader2.Close()
            ' Builds the caption from gFirmaName, which this query does not assign.
            Me.Text = "SIEMI 2023 - " & gFirmaName

        Catch ex As SqlException
            MsgBox("Fehler beim Lesen der Firmadaten: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            ToolStripStatusLabel3.Text = "Fehler beim Lesen der Firmadaten!"
        End Try

        myConnection2.Close()
        LesenUID()

    End Sub

    ''' <summary>
    ''' Persists window placement and settings to the registry, then ends the application.
    ''' </summary>
    Private Sub MdiSIEMI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim rk As RegistryKey
        ' If another handler has already cancelled the close, nothing is saved and the application
        ' keeps running.
        If e.Cancel Then Exit Sub 'ein Fenster hat das Schliessen abgebrochen

        'Fenter Lage und Breite in der Registry speichern
        rk = Registry.CurrentUser.OpenSubKey(gPfadReg & "Hauptmenu", True)
        ' Maximized and minimized windows both store code 0 with a 950 x 700 rectangle. The next
        ' start therefore opens maximized, with that size as the normal bounds.
        If Me.WindowState = FormWindowState.Maximized Then
            rk.SetValue("WindowState", 0)
            rk.SetValue("Top", 0)
            rk.SetValue("Left", 0)
            rk.SetValue("Width", 950)
            rk.SetValue("Height", 700)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            rk.SetValue("WindowState", 0)
            rk.SetValue("Top", 0)
            rk.SetValue("Left", 0)
            rk.SetValue("Width", 950)
            rk.SetValue("Height", 700)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            rk.SetValue("WindowState", 2)
            rk.SetValue("Top", Me.Top)
            rk.SetValue("Left", Me.Left)
            rk.SetValue("Width", Me.Width)
            rk.SetValue("Height", Me.Height)
        End If

        ' Only the correction is stored, not the computed week, so the week is recalculated from
        ' the date at every start.
        rk.SetValue("KW", gKWKorr)

        ' This check uses the same 50..150 range as Load.
        If gDPI_Faktor < 50 Then
            gDPI_Faktor = 96
        ElseIf gDPI_Faktor > 150 Then
            gDPI_Faktor = 96
        End If
        rk.SetValue("DPI", gDPI_Faktor)

        ' Benutzer und Drucker in die Registry schreiben
        rk = Registry.CurrentUser.OpenSubKey(gPfadReg & "Server", True)
        rk.SetValue("user", gBenutzerName)
        ' RegistryKey.SetValue rejects a null value, so a missing printer name is stored as an
        ' empty string.
        If gDruckerSIEMI = Nothing Then
            gDruckerSIEMI = ""
        End If
        rk.SetValue("Drucker", gDruckerSIEMI)

        'Benutzer von ListBenutzer löschen
        BenutzerLoginListeAus("SIEMI2023", gBenutzerName)

        ' A close through the window or the system shuts down the whole application. When the
        ' close was itself started by Application.Exit, the call is skipped.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then System.Windows.Forms.Application.Exit()

    End Sub
#End Region


#Region " MENU INFO "

    ''' <summary>
    ''' Keeps a single info window. If an MDI child named FrmInfo exists, it only receives focus.
    ''' Otherwise a new one is created, shown and arranged.
    ''' </summary>
    Private Sub MnuInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuInfo.Click

        'Prüfen ob FrmInfo bereits geöffnet ist, wenn ja, dann Focus setzen, sonst entsprechend neues Formular laden
        Dim ctl As Form
        Dim I As Integer

        For I = 0 To Me.MdiChildren.Length - 1
            ctl = Me.MdiChildren(I)
            If ctl.Name = "FrmInfo" Then
                ctl.Focus()
                Exit Sub
            End If
        Next

        ' Shows the busy cursor while the form is constructed and restores the default afterwards.
        Cursor.Current = Cursors.AppStarting
        Dim NewMDIChild2 As New branevo.SIEMI2023.Stammdaten.FrmInfo()
        NewMDIChild2.MdiParent = Me
        NewMDIChild2.Show()
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region " Zugriffsrechte "

    ''' <summary>
    ''' Builds menu access for the current status. Everything is first disabled, then each menu name
    ''' returned by the query is passed to MenuFreigeben.
    ''' </summary>
    Public Sub Zugriffsrechte() Implements IFormAction.Zugriffsrechte

        MenuSperren()

        ' Statuses below 7 get gEigeneDaten False, and 7 or higher get True.
        If gStatus < 7 Then
            gEigeneDaten = False
        Else
            gEigeneDaten = True
        End If

        Dim strsql7 As String
        Dim MenuBez As String
        Dim SFlag As Char
        Dim myConnection6 As New SqlConnection
        Dim myCommand6 As New SqlCommand
        Dim dataReader6 As SqlDataReader

        ' Status names ADMIN and SADMIN, compared case-insensitively, get every menu from mMenu2.
        ' All other statuses get only the menus joined to their StatusId.
        If gStatusName.ToUpper = "ADMIN" Or gStatusName.ToUpper = "SADMIN" Then
            strsql7 = "SELECT MenuId, MenuName FROM mMenu2"
        Else
            strsql7 = "SELECT mStatusFunktion2.MenuId, mMenu2.MenuName, mStatusFunktion2.StatusFlag " &
                      "FROM mStatusFunktion2 INNER JOIN mMenu2 ON mStatusFunktion2.MenuId = mMenu2.MenuId " &
                      " WHERE(mStatusFunktion2.StatusId = @StatusId )"
        End If

        myConnection6.ConnectionString = myConnectionString
        myConnection6.Open()

        Try
            myCommand6.Connection = myConnection6
            myCommand6.CommandText = strsql7
            ' The StatusId parameter is added for both queries. Only the non-admin query refers to
            ' it.
            myCommand6.Parameters.Add("@StatusId", SqlDbType.Int, 4, "StatusId").Value = gStatus

            dataReader6 = myCommand6.ExecuteReader

            If gStatusName.ToUpper = "ADMIN" Or gStatusName.ToUpper = "SADMIN" Then
                Do While dataReader6.Read
                    If dataReader6.IsDBNull(1) Then
                        MenuBez = ""
                    Else
                        MenuBez = dataReader6.GetString(1)
                    End If
                    MenuFreigeben(MenuBez)
                Loop
            Else
                Do While dataReader6.Read
                    If dataReader6.IsDBNull(1) Then
                        MenuBez = ""
                    Else
                        MenuBez = dataReader6.GetString(1)
                    End If
                    If dataReader6.IsDBNull(2) Then
                        SFlag = "0"c
                    Else
                        ' CChar keeps the first character of the flag text, so "1" and "10" both
                        ' enable the menu, while null counts as "0".
                        SFlag = CChar(dataReader6.GetString(2))
                    End If
                    If gStatusName.ToUpper = "ADMIN" Or gStatusName.ToUpper = "SADMIN" Then
                        MenuFreigeben(MenuBez)
                    ElseIf SFlag = "1" Then
                        MenuFreigeben(MenuBez)
                    End If
                Loop
            End If

            dataReader6.Close()

        Catch ex7 As SqlException
            MsgBox(ex7.Message)
        End Try

        myConnection6.Close()

    End Sub

    ''' <summary>
    ''' Resets access to a fully locked state. Zugriffsrechte calls this before enabling items, so
    ''' no permission from a previous status carries over.
    ''' </summary>
    Private Sub MenuSperren()

        gmnuAdressen = False

        'Menu sperren und die Funktionen freigeben, wenn die Zugriffsrechte geprüft sind
        MnuDatei.Enabled = False
        MnuFirmaBearbeiten.Enabled = False
        MnuFirmaOeffnen.Enabled = False
        MnuFirmaSichern.Enabled = False
        MnuBeenden.Enabled = False
        MnuStammdaten.Enabled = False
        MnuAdressen.Enabled = False
        MnuMitarbeiter.Enabled = False
        MnuProjekte.Enabled = False
        MnuLeistungen.Enabled = False
        MnuAbteilungen.Enabled = False
        MnuBanken.Enabled = False
        MnuOrte.Enabled = False
        MnuLaender.Enabled = False
        MnuBenutzer.Enabled = False
        MnuPendenzarten.Enabled = False
        MnuRapporte.Enabled = False
        MnuRapporteBearbeiten.Enabled = False
        MnuRapporteKopieren.Enabled = False
        MnuRapporteStdAnp.Enabled = False
        MnuRapporteLstAnp.Enabled = False
        MnuRapporteLstCodeAnp.Enabled = False
        MnuRapporteProAnp.Enabled = False
        MnuRapportePendenzenliste.Enabled = False
        TblPendenzen.Enabled = False

        ' The pending-items button is shown only when gSIEMI_Linie is above 1. Its value at call
        ' time, as loaded by LesenFirmadatenStart, decides this.
        If gSIEMI_Linie > 1 Then
            TblPendenzen.Visible = True
        Else
            TblPendenzen.Visible = False
        End If

        ' The update button is hidden when the version text ends in "i" or when gAutoupdateAus is
        ' 1. For example, a version ending in "i" hides it even with auto-update on.
        If Mid(gVersionAkutell, gVersionAkutell.Length, 1) = "i" Or gAutoupdateAus = 1 Then
            TblUpdate.Visible = False
        Else
            TblUpdate.Visible = True
        End If

        MnuRapporteExportLohn.Enabled = False
        MnuRapporteKostenverteilung.Enabled = False
        MnuFakturen.Enabled = False
        MnuFakFak.Enabled = False
        MnuFakAko.Enabled = False
        MnuFakBea.Enabled = False
        MnuFakZah.Enabled = False
        MnuFakZah.Enabled = False
        MnuFakZahESR.Enabled = False
        MnuFakExp.Enabled = False
        MnuFakExpFibu.Enabled = False
        MnuFakExpDebi.Enabled = False
        MnuFakExpFibuZah.Enabled = False
        MnuFakZur.Enabled = False
        MnuFakDel.Enabled = False
        MnuAuswertungen.Enabled = False
        MnuAusDat.Enabled = False
        MnuAusDatFirma.Enabled = False
        MnuAusSta.Enabled = False
        MnuAusStaAdr.Enabled = False
        MnuAusStaAdrGru.Enabled = False
        MnuAusStaBen.Enabled = False
        MnuAusStaDok.Enabled = False
        MnuAusStaLei.Enabled = False
        MnuAusStaMit.Enabled = False
        MnuAusStaMWST.Enabled = False
        MnuAusStaPro.Enabled = False
        MnuAusStaProGru.Enabled = False
        MnuAusStaSoll.Enabled = False
        MnuAusStaText.Enabled = False
        MnuAusStaWaehrung.Enabled = False
        MnuAusStaZugriff.Enabled = False
        MnuAusStaPendenzArten.Enabled = False
        MnuAusRap.Enabled = False
        MnuAusRapMit.Enabled = False
        MnuAusRapPro.Enabled = False
        MnuAusRapLei.Enabled = False
        MnuAusRapArbU.Enabled = False
        MnuAusRapArbD.Enabled = False
        MnuAusRapSpesen.Enabled = False
        MnuAusPendenzenListe.Enabled = False
        MnuAusFak.Enabled = False
        MnuAusFakUeO.Enabled = False
        MnuAusFakDetO.Enabled = False
        MnuAusFakUeF.Enabled = False
        MnuAusFakDetF.Enabled = False
        MnuAusFakMahn.Enabled = False
        MnuAusArb.Enabled = False
        MnuAusArbMit.Enabled = False
        MnuAusArbPro.Enabled = False
        MnuAusArbGesamt.Enabled = False
        MnuAusStu.Enabled = False
        MMnuAusStuMit.Enabled = False
        MnuAusStuPro.Enabled = False
        MnuAusUms.Enabled = False
        MnuAusSollIst.Enabled = False
        MnuAusLogin.Enabled = False
        MnuExtras.Enabled = False
        MnuExtAdrExp.Enabled = False
        MnuExtAdrImp.Enabled = False
        MnuExtOutSync.Enabled = False
        MnuExtAdmin.Enabled = False
        MnuHilfe.Enabled = False
        MnuHilfeStarten.Enabled = False
        MnuOnlineHilfe.Enabled = False
        ' The window menu is hidden as well as disabled. Granted rights can re-enable it through
        ' MenuFreigeben.
        MnuFenster.Enabled = False
        MnuFenster.Visible = False
        MnuInfo.Enabled = False
        TblQuit.Enabled = False
        TblOeffnen.Enabled = False
        TblAdressen.Enabled = False
        TblMitarbeiter.Enabled = False
        TblProjekte.Enabled = False
        TblLeistungen.Enabled = False
        TblRapport.Enabled = False
        TblFakturen.Enabled = False
        TblFakturieren.Enabled = False
        TblZahlungen.Enabled = False
    End Sub

#End Region

End Class
