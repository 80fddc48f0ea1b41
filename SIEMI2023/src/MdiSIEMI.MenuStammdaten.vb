' Menu handlers of the MDI main window open the master data, report and invoicing windows as MDI
' children. Most handlers scan MdiChildren by the form's Name string and focus the first match.
' Otherwise they create the form with this window as MdiParent, show it, sometimes format its grid
' afterwards, and call MdiFensterDarstellen("") to rearrange windows and refill the menu bar.
' Company switch and backup run only when no child is open, because the switch clears the shared
' globals for user, company, server and database before the modal login dialog sets them again.
' The report and open-items windows are built through the IFormAction methods, which close the new
' form again when it reports no employee.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Rapporte
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Stammdaten


Partial Public Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements IFormAction


#Region "Form Events"


#Region "MdiSIEMI_Resize"
    ''' <summary>
    ''' While any MDI child is open, the handler reads the active child's name and leaves at once.
    ''' The status bar widths, AnzeigeAktuallisieren and Refresh therefore run only when no child
    ''' window is open.
    ''' </summary>
    Private Sub MdiSIEMI_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        'Statusleiste aktuallisieren und dynamisch positionieren
        If MdiChildren.Length > 0 Then
            Try
                Dim s As String = ActiveMdiChild.Name
                Exit Sub
            Catch ex As NotImplementedException
                ' Only a NotImplementedException raised by that read lands here. The help file is
                ' then shown and the handler falls through to the resizing below.
                Help.ShowHelp(Me, ModuleVariablen.HilfeDatei)
            End Try
        End If

        ' Each of the five status labels gets a fifth of the window width, with the middle three
        ' reduced by 5, 20 and 5 pixels. A width of 1000 gives 200, 195, 180, 195 and 200,
        ' together 970. A width of 1003 gives 200.6, which rounds to 201, so the labels get 201,
        ' 196, 181, 196 and 201.
        ToolStripStatusLabel1.Width = CInt(Me.Width / 5)
        ToolStripStatusLabel2.Width = CInt(Math.Round(Me.Width / 5) - 5)
        ToolStripStatusLabel3.Width = CInt(Math.Round(Me.Width / 5) - 20)
        ToolStripStatusLabel4.Width = CInt(Math.Round(Me.Width / 5) - 5)
        ToolStripStatusLabel5.Width = CInt(Me.Width / 5)

        'Anzeige aktuallisieren
        AnzeigeAktuallisieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        Refresh()
    End Sub
#End Region


#End Region

#Region "Menüsteuerung"

#Region "Stammdaten"
    'Unterfenster modal, mehrere Instanzen
    Private Sub MnuFirmaBearbeiten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFirmaBearbeiten.Click
        ' Opens the company editing form non-modally as an MDI child, and the name scan below
        ' keeps it to one instance.
        Dim frmAnzeige As FrmFirmaBearbeiten

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            ' Matching is by the Name property string, so the check finds the form only while its
            ' Name equals "FrmFirmaBearbeiten". The first match gets focus, and the handler ends
            ' before any new form is created.
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFirmaBearbeiten" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next

        End If

        ' The wait cursor is set before construction so that form loading happens under it, and it
        ' is reset to the default at the end.
        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFirmaBearbeiten With {
            .MdiParent = Me
            }

        ' Show is non-modal, so control returns here at once and MdiFensterDarstellen runs with
        ' the new child already open.
        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub


    'Unterfenster modal, eine Instanz
    Private Sub MnuFirmaOeffnen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFirmaOeffnen.Click, TblOeffnen.Click
        ' Switches the logged-in company. With no child windows open, it removes the current user
        ' from the login list, clears the session globals and shows the login dialog modally. On
        ' OK it reloads company data, rights and display; on any other result the main window
        ' closes.
        Dim frmAnzeige As FrmLogin
        Dim dr As DialogResult

        'Falls noch Unterfenster offen, sofort abbrechen
        If MdiChildren.Length > 0 Then
            ' The session globals are blanked below, so the switch is refused while any child
            ' window is still open.
            MsgBox("Bitte zuerst alle Fenster schliessen!", MsgBoxStyle.Exclamation, "SIEMI")
            Exit Sub
        End If

        'Variable deklarieren und herkunft setzen
        Cursor.Current = Cursors.AppStarting
        ' gWoher is set to "Hauptmenu" as the caller marker for the login form, and it is cleared
        ' again only on the OK path.
        gWoher = "Hauptmenu"
        'Neues Objekt deklarieren
        frmAnzeige = New FrmLogin()
        ' The cursor is reset before the modal dialog so the login form does not appear under the
        ' wait cursor.
        Cursor.Current = Cursors.Default

        'Gerade angemeldete Firmen aus Liste entfernen
        BenutzerLoginListeAus("SIEMI2023", gBenutzerName)

        ' BenutzerLoginListeAus has already received the old gBenutzerName, which is why it runs
        ' before this reset. After the reset, the four globals hold only what the login dialog
        ' sets, or stay empty.
        gBenutzerName = ""
        gFirmaName = ""
        myDB = ""
        myServer = ""

        'Falls Benutzer bereits angemeldet absichern
        dr = frmAnzeige.ShowDialog(Me)
        ' ShowDialog blocks until the login form closes, and only DialogResult.OK continues the
        ' session.
        If dr = Windows.Forms.DialogResult.OK Then
            ' This resets the main window's own DialogResult property, which is separate from the
            ' value dr returned by the login form.
            DialogResult = System.Windows.Forms.DialogResult.None
            gWoher = ""

            ' FirmaUpdated decides where gVersionDB comes from: the last four characters of
            ' gSoftware when it returns True, otherwise those of gSoftwareVV after the update
            ' hint. For example, a value ending in "2023" yields "2023".
            If FirmaUpdated(gFirmaName) = True Then
                gVersionDB = Strings.Right(gSoftware, 4)
            Else
                MsgBox("Bitte nach dem Einstieg Datenbank updaten und/oder neue Lizenz erfassen!", vbInformation, "SIEMI")
                gVersionDB = Strings.Right(gSoftwareVV, 4)
            End If

            ' Company data is loaded before the display, rights, login list and interface display
            ' steps. All of these run only on the OK path.
            LesenFirmadatenStart()
            AnzeigeAktuallisieren()

            'Zugriffsrechte
            Zugriffsrechte()

            'Angemeldete Firmen in Liste hinzufügen
            BenutzerLoginListeEin("SIEMI2023")

            'Anzeige Schnittstelle
            AnzeigeSchnittstelle()


        Else
            ' Cancelling the login closes the main window, because the previous session's globals
            ' were already cleared above.
            DialogResult = System.Windows.Forms.DialogResult.None
            Me.Close()
        End If

    End Sub

    'Unterfenster modal, mehrere Instanzen
    Private Sub MnuFirmaSichern_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFirmaSichern.Click
        ' The backup form opens as an MDI child only when no other child window is open. The
        ' empty-children check already rules out a duplicate, so no name scan is needed.
        Dim frmAnzeige As FrmFirmaSichern

        'Falls noch Unterfenster offen, sofort abbrechen
        If MdiChildren.Length > 0 Then
            MsgBox("Bitte zuerst alle Fenster schliessen", MsgBoxStyle.Exclamation, "TAX SOFTware")
            Exit Sub
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmFirmaSichern With {
            .MdiParent = Me
            }

        ' The form is shown non-modally and the window layout is refreshed straight away.
        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
    End Sub


    'Programm beenden
    Private Sub MnuBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuBeenden.Click, TblQuit.Click
        ' Closing the MDI parent also closes its MDI children, so one call serves both the menu
        ' entry and the toolbar button.
        Me.Close()
    End Sub


    ''' <summary>
    ''' This handler allows two address windows. The first FrmAdressen found only sets bolOffen, and
    ''' focus goes to the second match. With none open a window is created, with one open a second
    ''' is created, and with two open the second one found is focused and nothing new opens.
    ''' </summary>
    Private Sub MnuAdressen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAdressen.Click, TblAdressen.Click
        Dim frmAnzeige As FrmAdressen
        Dim i2 As Integer
        Dim bolOffen As Boolean = False

        If MdiChildren.Length > 0 Then
            For i2 = 0 To MdiChildren.Length - 1
                Select Case MdiChildren(i2).Name
                    Case "FrmAdressen"
                        If bolOffen Then
                            MdiChildren(i2).Focus()
                            Exit Sub
                        Else
                            bolOffen = True
                        End If
                End Select
            Next i2
        End If
        Cursor.Current = Cursors.AppStarting

        ' gWoher is cleared before construction so the address form is created with no caller
        ' marker, unlike the login path, which sets "Hauptmenu".
        gWoher = ""

        'Neues Objekt deklarieren
        frmAnzeige = New FrmAdressen With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        ' GitterFormatieren runs after Show because the form's Load event fires during the first
        ' Show. The grid formatting is therefore applied once the form has loaded.
        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Opens the employee list as a single instance. This handler calls MdiFensterDarstellen both
    ''' before creating the form and after showing it.
    ''' </summary>
    Private Sub MnuMitarbeiter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuMitarbeiter.Click, TblMitarbeiter.Click
        Dim frmAnzeige As FrmMitarbeiter

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmMitarbeiter" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If
        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")

        ' Reached only when no FrmMitarbeiter is open. The layout has already been refreshed once
        ' just above, before the new child exists.
        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmMitarbeiter With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        ' Grid formatting follows Show, as in the address handler.
        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Declared Public, unlike the other handlers, so it can be called from outside this form with
    ''' any sender and event arguments.
    ''' </summary>
    Public Sub MnuProjekte_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuProjekte.Click, TblProjekte.Click
        Dim frmAnzeige As FrmProjekte

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmProjekte" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmProjekte With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        ' The project grid is formatted only after the form has been shown and loaded.
        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the services list as a single instance without a GitterFormatieren call, unlike the
    ''' projects and employees handlers.
    ''' </summary>
    Private Sub MnuLeistungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuLeistungen.Click, TblLeistungen.Click
        Dim frmAnzeige As FrmLeistungen

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmLeistungen" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmLeistungen With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the departments form with the same single-instance pattern and grid formatting after
    ''' Show.
    ''' </summary>
    Private Sub MnuAbteilungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAbteilungen.Click
        Dim frmAnzeige As FrmAbteilungen

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmAbteilungen" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting


        'Neues Objekt deklarieren
        frmAnzeige = New FrmAbteilungen With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the code form as a single instance, with no grid formatting step.
    ''' </summary>
    Private Sub MnuCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuCode.Click
        Dim frmAnzeige As FrmCode

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmCode" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmCode With {.MdiParent = Me}

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the banks form as a single instance and formats its grid after Show.
    ''' </summary>
    Private Sub MnuBanken_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuBanken.Click
        Dim frmAnzeige As FrmBanken

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmBanken" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmBanken With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the places form as a single instance and formats its grid after Show.
    ''' </summary>
    Private Sub MnuOrte_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuOrte.Click
        Dim frmAnzeige As FrmOrte

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmOrte" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmOrte With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the countries form as a single instance and formats its grid after Show.
    ''' </summary>
    Private Sub MnuLaender_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuLaender.Click
        Dim frmAnzeige As FrmLaender

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmLaender" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmLaender With {.MdiParent = Me}

        frmAnzeige.Show()

        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the users form as a single instance, with no grid step.
    ''' </summary>
    Private Sub MnuBenutzer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuBenutzer.Click
        Dim frmAnzeige As FrmBenutzer

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmBenutzer" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmBenutzer With {.MdiParent = Me}

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub MnuPendenzarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuPendenzarten.Click
        Dim frmAnzeige As FrmPendenzArten

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                ' The scan compares against "FrmPendenzArten" with a capital A, matching the class
                ' name as written.
                If MdiChildren(I).Name = "FrmPendenzArten" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmPendenzArten With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        frmAnzeige.GitterFormatieren()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub
#End Region


#Region "Rapporte"
    'Rapporteerfassungsmaske mehrfaches öffnen verhindern
    Private Sub MnuRapporteBearbeiten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteBearbeiten.Click, TblRapport.Click
        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            ' The scan looks for FrmRapporteUebersicht, the form that RapportErfassungAnzeigen
            ' creates, so a second report overview is not opened.
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapporteUebersicht" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        ' Building and checking the form is left to RapportErfassungAnzeigen, which also serves
        ' IFormAction callers. Those callers skip the duplicate scan above.
        RapportErfassungAnzeigen()

    End Sub

    ''' <summary>
    ''' Creates the report overview only after AnzMitarbeiterUeberpruefen(False) passes. If the
    ''' shown form reports bolMitarbeiter False, it is closed again with a hint. Otherwise it gets
    ''' gRapporteId = 0, bolStart False, position adjustment and activation, in that order.
    ''' </summary>
    Public Overloads Sub RapportErfassungAnzeigen() Implements IFormAction.RapportErfassungAnzeigen
        Dim frmAnzeige As FrmRapporteUebersicht

        'überprüfe, ob unter Sonstiges => Optionen die Anzahl Mitarbeiter erfasst ist
        If Not AnzMitarbeiterUeberpruefen(False) Then Exit Sub

        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapporteUebersicht

        ' Layout is suspended while MdiParent and bolStart are set, so the form is laid out once
        ' at ResumeLayout.
        frmAnzeige.SuspendLayout()

        frmAnzeige.MdiParent = Me
        ' bolStart is True during Show, so the form's loading code runs with it set. It goes back
        ' to False only after the employee check and the gRapporteId reset.
        frmAnzeige.bolStart = True

        frmAnzeige.ResumeLayout()

        frmAnzeige.Show()

        MdiFensterDarstellen("")

        ' bolMitarbeiter is read after Show, so it holds whatever the form set while loading.
        ' MdiFensterDarstellen has already run at this point, and the form is closed without a
        ' second layout refresh.
        If frmAnzeige.bolMitarbeiter = False Then
            MsgBox("Bitte zuerst einen Mitarbeiter erfassen!", MsgBoxStyle.Information, "SIEMI")
            frmAnzeige.Close()
            Exit Sub
        End If

        ' gRapporteId is zeroed only on the path where bolMitarbeiter is True, after the form is
        ' already showing.
        gRapporteId = 0

        frmAnzeige.bolStart = False

        ' AnzeigePosAnpassen runs with bolStart already False, after the form is visible.
        frmAnzeige.AnzeigePosAnpassen()

        frmAnzeige.Activate()

    End Sub

    'Rapporte kopieren
    Private Sub MnuRapporteKopieren_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteKopieren.Click
        ' Opens the report copy form as a single instance, shown without further checks.
        Dim frmAnzeige As FrmRapporteKopieren

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapporteKopieren" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapporteKopieren With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'Liste Standardanpassungen
    Private Sub MnuRapporteStdAnp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteStdAnp.Click
        ' Opens the standard adjustments list as a single instance.
        Dim frmAnzeige As FrmRapStdAnp

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapStdAnp" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapStdAnp With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'Liste Anpassungen
    Private Sub MnuRapporteLstAnp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteLstAnp.Click
        ' Opens the adjustments list as a single instance.
        Dim frmAnzeige As FrmRapLstAnp

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapLstAnp" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapLstAnp With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'Liste Code-Anpassungen
    Private Sub MnuRapporteLstCodeAnp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteLstCodeAnp.Click
        ' Opens the code adjustments list as a single instance.
        Dim frmAnzeige As FrmRapLstCodeAnp

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapLstCodeAnp" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapLstCodeAnp With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    'Rapporte pro Anpassung
    Private Sub MnuRapporteProAnp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuRapporteProAnp.Click
        ' Opens the reports-per-adjustment form as a single instance.
        Dim frmAnzeige As FrmRapProAnp

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapProAnp" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmRapProAnp With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Checks for an open FrmRapportePendenzenListe, then calls AnzMitarbeiterUeberpruefen(False),
    ''' then delegates to PendenzenListeAnzeigen. The wait cursor is already set when the check
    ''' fails and the handler returns.
    ''' </summary>
    Private Sub MnuRapportePendenzenliste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TblPendenzen.Click, MnuRapportePendenzenliste.Click
        Dim frmAnzeige As FrmRapportePendenzenListe

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmRapportePendenzenListe" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        'überprüfe, ob unter Sonstiges => Optionen die Anzahl Mitarbeiter erfasst ist
        If Not AnzMitarbeiterUeberpruefen(False) Then Exit Sub

        ' The employee-count check happens here rather than inside PendenzenListeAnzeigen, so
        ' IFormAction callers of that method are not subject to it.
        PendenzenListeAnzeigen()


    End Sub


    ''' <summary>
    ''' Opens the open-items list only when the toolbar button TblPendenzen has Tag 1, which serves
    ''' as the permission marker; any other Tag shows the no-permission message. This method runs no
    ''' duplicate scan of its own.
    ''' </summary>
    Public Sub PendenzenListeAnzeigen() Implements IFormAction.PendenzenListeAnzeigen

        Dim frmAnzeige As FrmRapportePendenzenListe

        If TblPendenzen.Tag = 1 Then

            Cursor.Current = Cursors.AppStarting
            'Neues Objekt deklarieren
            frmAnzeige = New FrmRapportePendenzenListe

            ' Layout is suspended while MdiParent and bolChange are set.
            frmAnzeige.SuspendLayout()

            frmAnzeige.MdiParent = Me
            ' bolChange stays False from before Show through clearing the display, adjusting
            ' positions and clearing the grid selection. It becomes True only after these steps.
            frmAnzeige.bolChange = False

            frmAnzeige.ResumeLayout()

            frmAnzeige.Show()

            ' As with the report overview, the form is closed again when it reports no employee
            ' after loading.
            If Not frmAnzeige.bolMitarbeiter Then
                MsgBox("Bitte zuerst einen Mitarbeiter erfassen!", MsgBoxStyle.Information, "SIEMI")
                frmAnzeige.Close()
                Exit Sub
            End If

            frmAnzeige.DatenAnzeigeLoeschen()
            frmAnzeige.AnzeigePosAnpassen()
            ' Clears any row selection in DataGridPendenzenMit after the display has been cleared.
            frmAnzeige.DataGridPendenzenMit.Selected.Rows.Clear()

            frmAnzeige.bolChange = True


        Else
            MsgBox("Sie haben keine Berechtigung für dieses Menu", vbCritical, "TAX SOFTware")
            Exit Sub
        End If

    End Sub

#End Region


#Region "Fakturierung"
    'Fakturen erstellen
    Private Sub MnuFakFak_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakFak.Click, TblFakturieren.Click
        ' Creates the invoicing form first and shows it only when OffeneLeistungenVorhanden("0")
        ' reports open services.
        Dim frmAnzeige As FrmFakturenFakturieren

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenFakturieren" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFakturenFakturieren With {
            .MdiParent = Me
            }

        'prüfen ob offene Leistungen vorhanden sind
        If OffeneLeistungenVorhanden("0") Then
            frmAnzeige.Show()
            MdiFensterDarstellen("")
        Else
            MsgBox("Keine offenen Leistungen vorhanden!", vbInformation, "SIEMI")
            ' Without open services, the created instance is closed without ever being shown, and
            ' no layout refresh runs.
            frmAnzeige.Close()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    'FakturenAkonti
    Private Sub MnuFakAko_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakAko.Click
        ' Opens the advance invoices form as a single instance.
        Dim frmAnzeige As FrmFakturenAkonto

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenAkonto" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFakturenAkonto With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'Fakturen bearbeiten
    Private Sub MnuFakBea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakBea.Click, TblFakturen.Click
        ' Opens the invoice editing form as a single instance.
        Dim frmAnzeige As FrmFakturenBearbeiten

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenBearbeiten" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        ' gFakturenNummer is set to 0 before the form is constructed, so the form sees 0 rather
        ' than any value set earlier.
        gFakturenNummer = 0
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFakturenBearbeiten With {
            .MdiParent = Me
            }
        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default

    End Sub

    'Zahlungen Bearbeiten
    Private Sub MnuFakZahBea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakZah.Click, TblZahlungen.Click
        ' Opens the payments overview as a single instance.
        Dim frmAnzeige As FrmFakturenZahlungenUe

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenZahlungenUe" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting

        ' gUeProjekt is set to a single space, not an empty string, before the form is
        ' constructed.
        gUeProjekt = " "
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFakturenZahlungenUe With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        ' FormatDataGridZa follows Show, in the same way grid formatting does in the other
        ' handlers.
        frmAnzeige.FormatDataGridZa()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'Zahlungen für ESR erfassen
    Private Sub MnuFakZahESR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakZahESR.Click
        ' Opens the ESR payments form as a single instance.
        Dim frmAnzeige As FrmFakturenZahlungenESR

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenZahlungenESR" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        frmAnzeige = New FrmFakturenZahlungenESR With {
            .MdiParent = Me
            }

        frmAnzeige.Show()

        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub

    'neu für Export FIBU
    Private Sub MnuFakExpFibu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFakExpFibu.Click
        ' Handles the export to financial accounting. The scan checks both export form names, so
        ' only one export window of either kind can be open.
        Dim frmAnzeige As FrmFakturenExportFibu
        Dim frmAnzeigeSage200 As frmFakturenExportFibuSage200

        'Doppeltes Öffnen verhindern
        If MdiChildren.Length > 0 Then
            For I = 0 To MdiChildren.Length - 1
                If MdiChildren(I).Name = "FrmFakturenExportFibu" Or
                   MdiChildren(I).Name = "frmFakturenExportFibuSage200" Then
                    MdiChildren(I).Focus()
                    Exit Sub
                End If
            Next
        End If

        ' gSchnittstelle picks the form: 4 opens frmFakturenExportFibuSage200, while 0, 2 and
        ' every other value open FrmFakturenExportFibu. For example, a value of 3 takes the Else
        ' branch and gets the standard export form.
        Cursor.Current = Cursors.AppStarting
        'Neues Objekt deklarieren
        If gSchnittstelle = 0 Or gSchnittstelle = 2 Then
            frmAnzeige = New FrmFakturenExportFibu With {
                        .MdiParent = Me
                        }
            frmAnzeige.Show()
        ElseIf gSchnittstelle = 4 Then
            frmAnzeigeSage200 = New frmFakturenExportFibuSage200 With {
                        .MdiParent = Me
                        }
            frmAnzeigeSage200.Show()
        Else
            ' The Else branch builds the same form as the 0 and 2 branch.
            frmAnzeige = New FrmFakturenExportFibu With {
                .MdiParent = Me
                }
            frmAnzeige.Show()

        End If


        'Fenster neu einstellen und Menuleiste auffüllen
        MdiFensterDarstellen("")
        Cursor.Current = Cursors.Default
    End Sub


#End Region

#End Region


#Region "Member Controls"

#End Region


End Class
