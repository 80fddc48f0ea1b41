' Loads and closes the company-settings form. On load it colours the tab pages and two option
' sets, fills the fields with DatenLesen, puts defaults into blank label fields and shows or hides
' panels based on the loaded values. On closing it copies the edited values into global settings
' and asks the MDI parent to redraw. bolChange stays False for the whole load and is set True only
' at its end. The three quit buttons share one pattern: when labelled "S&chliessen" they close the
' form, otherwise they reload the data and disable their matching save button.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common

Partial Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    Private Sub FrmFirmaBearbeiten2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim X As Short

        ' Kept False while DatenLesen and the default values fill the controls, and set True only
        ' as the last step of Load.
        bolChange = False

        ' Built before any check. It is shown near the end of Load only when AnhangDatenLesen(0,
        ' "") returns "true" and gBelegeFileStream is False.
        strMeldungFileStream = "Bitte beachten Sie, dass in SIEMI 2023 die Speicherart für Anhänge/Belege geändert hat!" & vbCr
        strMeldungFileStream += "Wenn Sie diese Funktion eingesetzt haben (Belege zu Rapporte, Pendenzen oder Fakturen)," & vbCr
        strMeldungFileStream += "so muss die Funktion neu aktivieren werden, bevor Sie mit SIEMI weiterarbeiten!" & vbCr
        strMeldungFileStream += "Sie finden die Einstellung unter Firma bearbeiten, Grundeinstellungen, Belegablage als FileStream (...)."

        ' Indices run from 0 to TabCount - 1. The four array entries go to Color.FromArgb in the
        ' order alpha, red, green, blue.
        For X = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages(X).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        uosLinie.Appearance.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        uosLinie.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        rbDebiOderFibu.Appearance.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        rbDebiOderFibu.Appearance.BackColorDisabled = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Must run before the blank-text checks below, because those checks test the text that
        ' this call loaded.
        DatenLesen()

        If txtProBezEZ.Text.Trim Is "" Then
            txtProBezEZ.Text = "Projekt"
        End If

        If txtProBezEW.Text.Trim Is "" Then
            txtProBezEW.Text = "Projekt"
        End If

        If txtProBezMZ.Text.Trim Is "" Then
            txtProBezMZ.Text = "Projekte"
        End If

        If txtRapportZusatz.Text.Trim Is "" Then
            txtRapportZusatz.Text = "Rapportjahr"
        End If

        ' The interface is displayed from the global value, and the combo is then disabled so it
        ' cannot be changed on this form.
        SchnittstelleAnzeigen(gSchnittstelle)
        CmbTSchnittstelle.Enabled = False

        Seite1sperren()

        ' Either count above zero is enough. For example, GRJU 0 and GRNA 2 make the panel
        ' visible.
        If uneGRJU.Value > 0 Or uneGRNA.Value > 0 Then
            PanelTAXSOFT.Visible = True
        Else
            PanelTAXSOFT.Visible = False
        End If

        ' Only line value 3 shows the wage panel. Every other value hides it.
        If gSIEMI_Linie = 3 Then
            PanelLohn.Visible = True
        Else
            PanelLohn.Visible = False
        End If

        If AnhangDatenLesen(0, "") = "true" And Not gBelegeFileStream Then
            MsgBox(strMeldungFileStream, vbInformation, gSoftware)
        End If

        bolChange = True
    End Sub

    Private Sub FrmFirmaBearbeiten2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        gstrHauptPfad = txtOrdner.Text
        gFirmaName = txtFirmaName.Text.Trim
        gAnzMit = CInt(txtMaxUsers.Text)

        ' Blank or whitespace-only entries fall back to the same defaults that Load fills in.
        If txtProBezMZ.Text.Trim.Length > 0 Then
            gProjektBezeichnungMZ = txtProBezMZ.Text.Trim
        Else
            gProjektBezeichnungMZ = "Projekte"
        End If

        If txtProBezEZ.Text.Trim.Length > 0 Then
            gProjektBezeichnungEZ = txtProBezEZ.Text.Trim
        Else
            gProjektBezeichnungEZ = "Projekt"
        End If

        If txtProBezEW.Text.Trim.Length > 0 Then
            gProjektBezeichnungEW = txtProBezEW.Text.Trim
        Else
            gProjektBezeichnungEW = "Projekt"
        End If

        If txtRapportZusatz.Text.Trim.Length > 0 Then
            gRapportZusatz = txtRapportZusatz.Text
        Else
            gRapportZusatz = "Rapportjahr"
        End If

        ' The radio choices are stored as their selected index, not as their text.
        gRapportJahr = rbRapportZusatz.Items.ValueList.SelectedIndex
        gRapNrVorschlag = rbRapNrVorschlag.Items.ValueList.SelectedIndex
        gDebiOderFibu = rbDebiOderFibu.Items.ValueList.SelectedIndex

        If cbVisum1.Checked Then
            gVisum1 = True
        Else
            gVisum1 = False
        End If
        If cbVisum2.Checked Then
            gVisum2 = True
        Else
            gVisum2 = False
        End If

        If cbRapRabatt.Checked Then
            gRapRabatt = True
        Else
            gRapRabatt = False
        End If

        If cbRapProAnzahl.Checked Then
            gRapProAnzahl = True
        Else
            gRapProAnzahl = False
        End If

        If cbBudgetProjektdauer.Checked Then
            gBudgetProjektdauer = True
        Else
            gBudgetProjektdauer = False
        End If

        If cbProjektNrAktiv.Checked Then
            gProjektNrAktiv = True
        Else
            gProjektNrAktiv = False
        End If

        ' Only NotFiniteNumberException is caught, and it resets both counts to 0.
        Try
            gAnzGRJU = uneGRJU.Value
            gAnzGRNA = uneGRNA.Value
        Catch ex As NotFiniteNumberException
            gAnzGRJU = 0
            gAnzGRNA = 0
        End Try

        ' The same global is read again on the next Load, where a value of 3 shows PanelLohn.
        gSIEMI_Linie = uosLinie.Items.ValueList.SelectedIndex

        ' Runs after all globals are written, so the parent displays the new values. Only
        ' AccessViolationException is caught, and its message is shown.
        Try
            With GetMIDParent(Me.MdiParent)
                .AnzeigeSchnittstelle()
                .AnzeigeAktuallisieren()
            End With
        Catch ex As AccessViolationException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub


    ''' <summary>
    ''' The button text acts as the state. With any other label, DatenLesen reloads the stored
    ''' values over the form, the label is restored and saving is disabled.
    ''' </summary>
    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        If BtnQuit.Text = "S&chliessen" Then
            Me.Close()
        Else
            DatenLesen()
            BtnQuit.Text = "S&chliessen"
            BtnSpeichern.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as BtnQuit, paired with BtnSpeichern1.
    ''' </summary>
    Private Sub BtnQuit1_Click(sender As Object, e As EventArgs) Handles BtnQuit1.Click
        If BtnQuit1.Text = "S&chliessen" Then
            Me.Close()
        Else
            DatenLesen()
            BtnQuit1.Text = "S&chliessen"
            BtnSpeichern1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as BtnQuit, paired with BtnSpeichern2.
    ''' </summary>
    Private Sub BtnQuit2_Click(sender As Object, e As EventArgs) Handles BtnQuit2.Click
        If BtnQuit2.Text = "S&chliessen" Then
            Me.Close()
        Else
            DatenLesen()
            BtnQuit2.Text = "S&chliessen"
            BtnSpeichern2.Enabled = False
        End If
    End Sub

End Class
