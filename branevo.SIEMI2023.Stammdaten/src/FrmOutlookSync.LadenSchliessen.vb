' Restores and saves the Outlook synchronisation dialog's options in the current user's registry,
' and starts the chosen sync run. On load, the options are read from the ExtrasOutlook key into
' the radio buttons, check boxes and reminder fields. Any error during that read sends control to
' a block that sets fixed defaults. The form then fills its combo boxes and labels from global
' settings. On closing, the same options are written back as integers and text, and the OK button
' runs either an export routine for the selected item type or the contact import.
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.IO
Imports System.ComponentModel

Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    Private Sub FrmOutlookSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Wert As Integer
        Dim Pruefung As Boolean
        Dim Schluessel As Microsoft.Win32.RegistryKey = Nothing
        Dim Su As String = ModuleVariablen.gSoftware
        Dim Pf As String = ModuleVariablen.gPfadReg
        '------------------------------------------------------------------------------------
        'Anpassung Pfad SIEMI-Version
        '------------------------------------------------------------------------------------
        On Error GoTo AnzeigeStandartEinstellungen
        ' If this first check returns False, the alternative software name and registry path are
        ' used for the second check and for opening the key.
        Pruefung = ModuleTools.FuncRegistry("CurrentUser", "ExtrasOutlook", "Art", "SIEMI2023")
        If Pruefung = False Then
            Su = ModuleVariablen.gSoftwareVV
            Pf = ModuleVariablen.gPfadRegVV
        End If
        Pruefung = ModuleTools.FuncRegistry("CurrentUser", "ExtrasOutlook", "Art", Su)
        If Pruefung = True Then
            ' If the key is missing, OpenSubKey returns Nothing, so the first GetValue raises an
            ' error and the defaults block below runs.
            Schluessel = Registry.CurrentUser.OpenSubKey(Pf & "ExtrasOutlook", True)
            On Error GoTo AnzeigeStandartEinstellungen
            ' A missing value comes back as Nothing and converts to 0. No Case matches 0 here, so
            ' the radio buttons keep their designer state.
            Wert = Schluessel.GetValue("Art")
            ' The codes 1 to 4 match what the Closing handler writes for contacts, distribution
            ' list, tasks and appointments.
            Select Case Wert
                Case 1
                    RbKontakte.Checked = True
                Case 2
                    RbVerteilerliste.Checked = True
                Case 3
                    RbAufgaben.Checked = True
                Case 4
                    RbTermine.Checked = True
            End Select
            Wert = Schluessel.GetValue("Import")
            Select Case Wert
                Case 0
                    RbExport.Checked = True
                Case 1
                    RbImport.Checked = True
            End Select
            Wert = Schluessel.GetValue("Erinnerung")
            Select Case Wert
                Case 0
                    CbErinnerung.Checked = False
                Case 1
                    CbErinnerung.Checked = True
            End Select
            CmbErinnerungsZeit.Text = Schluessel.GetValue("Zeit")
            ' A stored value that is not numeric, or that is missing, falls back to 15 minutes,
            ' the same as the default block.
            If IsNumeric(Schluessel.GetValue("ErrMinuten")) = True Then
                UneErrMinuten.Value = CInt(Schluessel.GetValue("ErrMinuten"))
            Else
                UneErrMinuten.Value = 15
            End If
            '-----------------------------------------------
            Wert = Schluessel.GetValue("mitGeburtstag")
            ' Only a stored 1 checks the box. A 0, a missing value or any other number leaves it
            ' unchecked.
            If Wert = 1 Then
                CbmitGeburi.Checked = True
            Else
                CbmitGeburi.Checked = False
            End If
            '-----------------------------------------------
            Wert = Schluessel.GetValue("mitFax")
            If Wert = 1 Then
                CbmitFax.Checked = True
            Else
                CbmitFax.Checked = False
            End If
            '-----------------------------------------------
            Wert = Schluessel.GetValue("mitAdrGru")
            If Wert = 1 Then
                CbMitAdrGru.Checked = True
            Else
                CbMitAdrGru.Checked = False
            End If
            '-----------------------------------------------
            Wert = Schluessel.GetValue("mitGespertenAdressen")
            If Wert = 1 Then
                CbMitGesp.Checked = True
            Else
                CbMitGesp.Checked = False
            End If
            '-----------------------------------------------
            Schluessel.Close()
            Schluessel = Nothing
        Else
' The error handler jumps straight to this label, so the defaults are applied both when the second
' check fails and when any read above raises an error. The key is closed first if it was opened.
AnzeigeStandartEinstellungen:
            'Gewisse radiobuttons müssen angeklickt werden
            If Schluessel IsNot Nothing Then Schluessel.Close()
            RbKontakte.Checked = True
            RbExport.Checked = True
            CbErinnerung.Checked = True
            CmbErinnerungsZeit.Text = "08:00"
            UneErrMinuten.Value = 15
            CbmitGeburi.Checked = False
            CbmitFax.Checked = False
            CbMitAdrGru.Checked = False
            CbMitGesp.Checked = False
        End If
        ' The reminder time can only be edited while reminders are switched on. This runs after
        ' both branches, so loaded values and defaults are treated alike.
        If CbErinnerung.Checked = True Then
            CmbErinnerungsZeit.Enabled = True
        ElseIf CbErinnerung.Checked = False Then
            CmbErinnerungsZeit.Enabled = False
        End If
        'Wenn Siemi Ladenversion -> Aus Outlook in Siemi gibt es nicht
        If gSIEMIStation = True Then
            RbImport.Enabled = False
            RbImport.Checked = False
        End If
        ' A report year of 0 hides the year field and its label. Otherwise the label shows the
        ' year text.
        If gRapportJahr = 0 Then
            TxtJahr.Visible = False
            Lblrappjahr.Visible = False
        Else
            Lblrappjahr.Text = gRapportZusatz
        End If
        gstrHauptPfad = ModuleTools.LesenPfadDokumente
        ' Export files go to a Temp subfolder of the documents path when that folder exists, and
        ' otherwise to the documents path itself.
        If System.IO.Directory.Exists(gstrHauptPfad & "\Temp") = True Then
            strExportVerzeichnis = gstrHauptPfad & "\Temp"
        Else
            strExportVerzeichnis = gstrHauptPfad
        End If
        ' The four array entries are passed to FromArgb in order as alpha, red, green and blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        '------------------------------------------------------------------------------------------------------------------
        'Befüllen der Combo-Boxen 
        '------------------------------------------------------------------------------------------------------------------
        UnterOrdner()
        PopulateVonAdressen()
        PopulateBisAdressen()
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateMitarbeiter()
        PopulateAbteilungen()
        PopulateZeit()

        ' Labels are built from the configured project terms. For example, if
        ' gProjektBezeichnungEW is "Projekt", LblVonProNr reads "von Projekt-Nr." and LblProGru
        ' reads "Projektgruppen".
        LblVonProjekt.Text = "von " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
        LblBisProjekt.Text = "bis " & gProjektBezeichnungEZ
        LblBispronr.Text = "bis " & gProjektBezeichnungEW & "-Nr."
        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(BtnProGru, gProjektBezeichnungEW & "gruppe hinzufügen")
    End Sub

    Private Sub FrmOutlookSync_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Schluessel As Microsoft.Win32.RegistryKey
        '------------------------------------------------------------------------
        'Import Export Kon
        '------------------------------------------------------------------------
        Schluessel = Registry.CurrentUser.OpenSubKey(ModuleVariablen.gPfadReg & "ExtrasOutlook", True)
        ' If neither direction is checked, for example when import was disabled, the stored Import
        ' value is left unchanged. The same applies to Art when no type is checked.
        If RbExport.Checked = True Then
            Schluessel.SetValue("Import", 0)
        ElseIf RbImport.Checked = True Then
            Schluessel.SetValue("Import", 1)
        End If
        If RbKontakte.Checked = True Then
            Schluessel.SetValue("Art", 1)
        ElseIf RbVerteilerliste.Checked = True Then
            Schluessel.SetValue("Art", 2)
        ElseIf RbAufgaben.Checked = True Then
            Schluessel.SetValue("Art", 3)
        ElseIf RbTermine.Checked = True Then
            Schluessel.SetValue("Art", 4)
        End If
        If CbErinnerung.Checked = True Then
            Schluessel.SetValue("Erinnerung", 1)
        Else
            Schluessel.SetValue("Erinnerung", 0)
        End If
        If CbmitGeburi.Checked = True Then
            Schluessel.SetValue("mitGeburtstag", 1)
        Else
            Schluessel.SetValue("mitGeburtstag", 0)
        End If
        If CbmitFax.Checked = True Then
            Schluessel.SetValue("mitFax", 1)
        Else
            Schluessel.SetValue("mitFax", 0)
        End If
        If CbMitAdrGru.Checked = True Then
            Schluessel.SetValue("mitAdrGru", 1)
        Else
            Schluessel.SetValue("mitAdrGru", 0)
        End If
        If CbMitGesp.Checked = True Then
            Schluessel.SetValue("mitGespertenAdressen", 1)
        Else
            Schluessel.SetValue("mitGespertenAdressen", 0)
        End If
        ' The time is stored as text and the minutes as a number. On load, the minutes go through
        ' the numeric check with a fallback of 15.
        Schluessel.SetValue("Zeit", CmbErinnerungsZeit.Text)
        Schluessel.SetValue("ErrMinuten", UneErrMinuten.Value)
        Schluessel.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        Dim MyAntwort As MsgBoxResult
        '------------------------------------------------------
        MyAntwort = MsgBox("Wollen Sie wirklich die Daten mit Outlook abgleichen?" & vbCr & "Dies kann ein paar Minuten dauern!", MsgBoxStyle.OkCancel)
        If MyAntwort = MsgBoxResult.Ok Then
            If RbExport.Checked = True Then
                If RbAufgaben.Checked = True Then
                    AufgabenInOutlookEinfuegen()
                ElseIf (RbKontakte.Checked = True Or RbVerteilerliste.Checked = True) Then
                    KontakteInOutlookEinfuegen()
                ElseIf RbTermine.Checked = True Then
                    TermineInOutlookEinfuegen()
                End If

            ElseIf RbImport.Checked = True Then
                ' Import always reads contacts, whatever item type is selected.
                KontakteAusOutlookAuslesen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing the form raises the Closing event, so the current options are saved to the registry
    ''' on this path too.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

End Class
