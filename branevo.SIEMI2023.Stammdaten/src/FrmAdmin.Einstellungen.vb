' Settings form that keeps administrative settings in per-user registry subkeys under the
' ExtrasAdmin, Hauptmenu and Server names. On load, those values fill the controls and shared
' module globals, with a fixed default for every missing or unreadable value. On close, the
' controls are written back to the registry and the globals are updated. The week number is then
' recomputed and the MDI parent is asked to refresh its display. Load may read the ExtrasAdmin
' values from an alternative registry path, but closing always writes them under gPfadReg.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.IO

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    Private Sub FrmAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo l0
        Dim lint12, lint13, lint14 As Integer
        Dim objKeyVerz As Microsoft.Win32.RegistryKey
        Dim strSoftware, strPfadReg As String

        strSoftware = gSoftware
        strPfadReg = gPfadReg

        On Error GoTo l0
        ' If the value is absent under the fixed software name, the code switches to the
        ' gSoftwareVV name and the gPfadRegVV path. This switch applies only to the ExtrasAdmin
        ' block below.
        If FuncRegistry("CurrentUser", "ExtrasAdmin", "PfadAlteDokumente", "SIEMI2023") = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "ExtrasAdmin", "PfadAlteDokumente", strSoftware) = True Then
            objKeyVerz = Registry.CurrentUser.OpenSubKey(strPfadReg & "ExtrasAdmin", True)
            TxtFileName.Text = objKeyVerz.GetValue("PfadAlteDokumente")
            TxtVerzExport.Text = objKeyVerz.GetValue("PfadExport")
            TxtDateiExport.Text = objKeyVerz.GetValue("DateiExport")
            TxtVerzDateiImport.Text = objKeyVerz.GetValue("PfadDateiImport")
            objKeyVerz.Close()
            objKeyVerz = Nothing
        Else
l0:
            TxtFileName.Text = System.IO.Directory.GetCurrentDirectory
            TxtVerzExport.Text = "C:\"
            TxtDateiExport.Text = myDB & "_Rapporte.txt"
            TxtVerzDateiImport.Text = "C:\"
        End If
        If FuncRegistry("CurrentUser", "Hauptmenu", "Left", "SIEMI2023") = True Then
            ' On Error GoTo -1 clears any error already being handled by l0. Without it, the new
            ' handler l1 could not take effect after a jump to l0.
            On Error GoTo -1
            On Error GoTo l1
            objKeyVerz = Registry.CurrentUser.OpenSubKey(gPfadReg & "Hauptmenu", True)
            If IsNothing(objKeyVerz.GetValue("Left")) = False Then
                ' GetValue returns the given second argument when the value name is absent, so
                ' each setting has its own default.
                gKWKorr = objKeyVerz.GetValue("KW", 0)
                gDPI_Faktor = objKeyVerz.GetValue("DPI", 96)
                gWoerterbuchAus = objKeyVerz.GetValue("WoerterbuchAus", 0)
                gZoomAuswertungen = objKeyVerz.GetValue("ZoomAuswertungen", 175)
                lint14 = objKeyVerz.GetValue("Schrift_Groesse", 0)
            Else
                gKWKorr = 0
                gDPI_Faktor = 96
                gWoerterbuchAus = 0
                lint14 = 0
            End If
            objKeyVerz.Close()
            objKeyVerz = Nothing
        Else
l1:
            gKWKorr = 0
            gDPI_Faktor = 96
            gWoerterbuchAus = 0
            lint14 = 0
        End If
        If FuncRegistry("CurrentUser", "Server", "Name", "SIEMI2023") = True Then
            On Error GoTo -1
            On Error GoTo l2
            objKeyVerz = Registry.CurrentUser.OpenSubKey(gPfadReg & "Server", False)

            ' No default is passed here, so a missing value comes back as Nothing, which the
            ' Integer assignment turns into 0.
            lint12 = objKeyVerz.GetValue("AutoUpdateAus")
            lint13 = objKeyVerz.GetValue("PwSave")
            gVerzeichnisExportAuswertungen = objKeyVerz.GetValue("VerzeichnisExportAuswertungen", "C:\Temp\")
            objKeyVerz.Close()
            objKeyVerz = Nothing
        Else
l2:
            lint12 = 0
            lint13 = 0
            gVerzeichnisExportAuswertungen = FileIO.SpecialDirectories.MyDocuments & "\"
        End If

        ' Any nonzero AutoUpdateAus checks the box, but PwSave checks its box only when it is
        ' exactly 1.
        If lint12 = 0 Then
            CbAutoUpdateAus.Checked = False
        Else
            CbAutoUpdateAus.Checked = True
        End If
        If lint13 = 1 Then
            CbPW.Checked = True
        Else
            CbPW.Checked = False
        End If
        ' DPI values outside 50 to 150 fall back to 96. For example, 200 becomes 96 and 120 is
        ' kept.
        If gDPI_Faktor < 50 Then
            gDPI_Faktor = 96
        ElseIf gDPI_Faktor > 150 Then
            gDPI_Faktor = 96
        End If
        ' Zoom values outside 20 to 400 fall back to 175. For example, 500 becomes 175, while 20
        ' and 400 are kept.
        If gZoomAuswertungen < 20 Or gZoomAuswertungen > 400 Then gZoomAuswertungen = 175

        ' Stored font-size indexes 0 to 3 select the matching entry, and any other value selects
        ' entry 0.
        Select Case lint14
            Case 0
                CB_Schrift_Groesse.SelectedIndex = 0
            Case 1
                CB_Schrift_Groesse.SelectedIndex = 1
            Case 2
                CB_Schrift_Groesse.SelectedIndex = 2
            Case 3
                CB_Schrift_Groesse.SelectedIndex = 3
            Case Else
                CB_Schrift_Groesse.SelectedIndex = 0
        End Select


        ' The colour arrays hold alpha, red, green and blue at indexes 0 to 3, the same order in
        ' which Closing saves them.
        For i As Int16 = 0 To TabControl1.TabCount - 1
            TabControl1.TabPages(i).BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        Next
        TpEinstellungen.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        TpEinstellungen1.BackColor = Color.FromArgb(myArrColorBackColor1(0), myArrColorBackColor1(1), myArrColorBackColor1(2), myArrColorBackColor1(3))
        LblMarkierung1.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
        LblMarkierung2.BackColor = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
        LblMarkierung3.BackColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))

        TxtKW.Value = gKWKorr
        TxtDPI.Value = gDPI_Faktor
        TxtZoom.Value = gZoomAuswertungen

        If gWoerterbuchAus = 1 Then
            CbDicAus.Checked = True
        Else
            CbDicAus.Checked = False
        End If

        gstrHauptPfad = LesenPfadDokumente()

        ' CDate parses the text with the current culture. A business-year start at or before that
        ' date is replaced by it.
        If gBeginnGeschaeftsJahr > CDate("01.01.1900") Then
            DtpVonRapDat.Value = gBeginnGeschaeftsJahr
        Else
            DtpVonRapDat.Value = CDate("01.01.1900")
        End If
        DtpBisRapDat.Value = Date.Today

        DtpVonRapDat.Refresh()
        DtpBisRapDat.Refresh()

        UDTmwst1.Value = CDate("01.05.2020")
        UDTmwst2.Value = Now

        ' Without gSIEMIStation, the export buttons, the export file name and the date range are
        ' locked.
        If gSIEMIStation = False Then
            BtnOKRapExport.Enabled = False
            BtnRapExport.Enabled = False
            TxtDateiExport.Enabled = False
            DtpVonRapDat.Enabled = False
            DtpBisRapDat.Enabled = False
        End If
        ' The import and backup buttons always start disabled when the form opens.
        BtnOKRapImport.Enabled = False
        BtnSicherungsDatei.Enabled = False

        gMandantBuchhaltung = LesenMandantBuchhaltung()

        LblSage50Mandant.Text = gMandantBuchhaltung

        TxtExportVerzAuswertungen.Text = gVerzeichnisExportAuswertungen

        ' TxtImportDB.Enabled is set only in this branch; the Else branch just hides the controls.
        If bolEntwicklung = True Then
            BtnLstEinlesen.Visible = True
            LblImportDB.Visible = True
            TxtImportDB.Visible = True
            TxtImportDB.Enabled = True
        Else
            BtnLstEinlesen.Visible = False
            LblImportDB.Visible = False
            TxtImportDB.Visible = False
        End If

        LbSchrift_Groesse.Visible = True
        CB_Schrift_Groesse.Visible = True

        If gSIEMI_Linie = 3 Then
            PanelLohn.Visible = True
        Else
            PanelLohn.Visible = False
        End If

        ' The ampersand makes the following letter the button's keyboard access key.
        BtnUpdate.Text = "&Update auf Version 2023 " & gReleaseDB

        ' A gStatus above 4 disables four tabs and hides the week-correction and update controls.
        If gStatus > 4 Then
            TpDiverses.Enabled = False
            TpRapExport.Enabled = False
            TpRapImport.Enabled = False
            TpUpdate.Enabled = False
            LbKW.Visible = False
            TxtKW.Visible = False
            LbUpd1.Visible = False
            LbUpd2.Visible = False
            LbUpd3.Visible = False
            CbAutoUpdateAus.Visible = False
            BtnMUpd.Visible = False
        End If

    End Sub

    Private Sub FrmAdmin_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Dim objKeyVerz As Microsoft.Win32.RegistryKey
        ' The ExtrasAdmin key is opened for writing under gPfadReg, even when Load read it from
        ' the alternative path.
        objKeyVerz = Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdmin", True)

        objKeyVerz.SetValue("PfadAlteDokumente", TxtFileName.Text)
        objKeyVerz.SetValue("PfadExport", TxtVerzExport.Text)
        objKeyVerz.SetValue("DateiExport", TxtDateiExport.Text)
        objKeyVerz.SetValue("PfadDateiImport", TxtVerzDateiImport.Text)

        objKeyVerz.Close()
        objKeyVerz = Nothing

        objKeyVerz = Registry.CurrentUser.OpenSubKey(gPfadReg & "Hauptmenu", True)

        ' A non-numeric week correction is saved as 0.
        If IsNumeric(TxtKW.Value) = True Then
            gKWKorr = CInt(TxtKW.Value)
        Else
            gKWKorr = 0
        End If
        objKeyVerz.SetValue("KW", gKWKorr)

        If IsNumeric(TxtDPI.Value) = True Then
            gDPI_Faktor = CInt(TxtDPI.Value)
        Else
            gDPI_Faktor = 96
        End If
        ' On save, as on load, DPI values from 50 to 150 inclusive are kept.
        If gDPI_Faktor < 50 Then
            gDPI_Faktor = 96
        ElseIf gDPI_Faktor > 150 Then
            gDPI_Faktor = 96
        End If
        objKeyVerz.SetValue("DPI", gDPI_Faktor)

        ' A non-numeric zoom becomes 100, which lies in range and is kept. A number out of range,
        ' such as 10, becomes 175.
        If IsNumeric(TxtZoom.Value) = True Then
            gZoomAuswertungen = CInt(TxtZoom.Value)
        Else
            gZoomAuswertungen = 100
        End If
        If gZoomAuswertungen < 20 Or gZoomAuswertungen > 400 Then gZoomAuswertungen = 175

        objKeyVerz.SetValue("ZoomAuswertungen", gZoomAuswertungen)
        If CbDicAus.Checked = True Then
            objKeyVerz.SetValue("WoerterbuchAus", 1)
            gWoerterbuchAus = 1
        Else
            objKeyVerz.SetValue("WoerterbuchAus", 0)
            gWoerterbuchAus = 0
        End If
        ' The index is stored as is, and Load maps anything outside 0 to 3 back to 0.
        objKeyVerz.SetValue("Schrift_Groesse", CB_Schrift_Groesse.SelectedIndex)


        objKeyVerz.Close()
        objKeyVerz = Nothing

        objKeyVerz = Registry.CurrentUser.OpenSubKey(gPfadReg & "Server", True)

        If CbAutoUpdateAus.Checked = True Then
            objKeyVerz.SetValue("AutoUpdateAus", 1)
        Else
            objKeyVerz.SetValue("AutoUpdateAus", 0)
        End If
        ' Unchecking the password option also overwrites the stored pw value with an empty string.
        If CbPW.Checked = True Then
            objKeyVerz.SetValue("PwSave", 1)
        Else
            objKeyVerz.SetValue("PwSave", 0)
            objKeyVerz.SetValue("pw", "")
        End If

        ' Each colour is written both as its Color name and as separate alpha, red, green and blue
        ' values taken from the global arrays.
        objKeyVerz.SetValue("BackColor", TpEinstellungen.BackColor.Name)
        objKeyVerz.SetValue("BackColorA", myArrColorBackColor(0))
        objKeyVerz.SetValue("BackColorR", myArrColorBackColor(1))
        objKeyVerz.SetValue("BackColorG", myArrColorBackColor(2))
        objKeyVerz.SetValue("BackColorB", myArrColorBackColor(3))

        objKeyVerz.SetValue("BackColor1", TpEinstellungen1.BackColor.Name)
        objKeyVerz.SetValue("BackColor1A", myArrColorBackColor1(0))
        objKeyVerz.SetValue("BackColor1R", myArrColorBackColor1(1))
        objKeyVerz.SetValue("BackColor1G", myArrColorBackColor1(2))
        objKeyVerz.SetValue("BackColor1B", myArrColorBackColor1(3))

        objKeyVerz.SetValue("BackColorM1A", myArrColorMarkierung1(0))
        objKeyVerz.SetValue("BackColorM1R", myArrColorMarkierung1(1))
        objKeyVerz.SetValue("BackColorM1G", myArrColorMarkierung1(2))
        objKeyVerz.SetValue("BackColorM1B", myArrColorMarkierung1(3))

        objKeyVerz.SetValue("BackColorM2A", myArrColorMarkierung2(0))
        objKeyVerz.SetValue("BackColorM2R", myArrColorMarkierung2(1))
        objKeyVerz.SetValue("BackColorM2G", myArrColorMarkierung2(2))
        objKeyVerz.SetValue("BackColorM2B", myArrColorMarkierung2(3))

        objKeyVerz.SetValue("BackColorM3A", myArrColorMarkierung3(0))
        objKeyVerz.SetValue("BackColorM3R", myArrColorMarkierung3(1))
        objKeyVerz.SetValue("BackColorM3G", myArrColorMarkierung3(2))
        objKeyVerz.SetValue("BackColorM3B", myArrColorMarkierung3(3))

        objKeyVerz.SetValue("VerzeichnisExportAuswertungen", TxtExportVerzAuswertungen.Text.Trim)

        objKeyVerz.Close()
        objKeyVerz = Nothing

        ' The week of today's date is corrected by gKWKorr. For example, week 10 with a correction
        ' of -1 gives gKW = 9.
        gKW = DateToWeek(DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today)))
        gKW = gKW + gKWKorr


        ' Only NotImplementedException is caught and shown as an information box; any other
        ' exception propagates.
        Try
            GetMIDParent(Me.MdiParent).AnzeigeAktuallisieren()
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' All four close buttons share this handler, and closing runs FrmAdmin_Closing, which saves
    ''' the settings.
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click, BtnClose4.Click, BtnClose3.Click, BtnClose2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The chosen path goes into TxtFileName, the same box loaded from PfadAlteDokumente and saved
    ''' to it on close. Cancelling the dialog leaves the box unchanged.
    ''' </summary>
    Private Sub BtnImportDatei_Click(sender As Object, e As EventArgs) Handles BtnImportDatei.Click
        Dim dialog As New OpenFileDialog
        Dim strTMP As String = Path.GetTempPath()

        dialog.CheckFileExists = True
        dialog.DefaultExt = "CSV"
        dialog.InitialDirectory = strTMP & "\"
        dialog.Multiselect = False

        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            TxtFileName.Text = dialog.FileName
        End If
    End Sub

End Class
