' Handles two parts of the company edit form: checking the format of the UID typed into TxtUID
' when focus leaves it, and setting up the accounting-interface controls from the global
' gSchnittstelle value. The UID check shows the LbUID label when the text breaks the pattern and
' hides it otherwise, then calls Seite1geaendert. SchnittstelleAnzeigen sets the interface name,
' the radio selection, the client text and the visibility of the button and checkbox for each
' known interface code.
Imports branevo.SIEMI2023.Common.ModuleDbAdmin
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleKonstanten
Imports branevo.SIEMI2023.Common.ModuleTexte

Partial Public Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FehlerUID starts True and any failed rule sets it False. Despite the name, True means the
    ''' text passed and hides LbUID, while False shows it.
    ''' </summary>
    Private Sub UID_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtUID.Leave
        Dim Uidstring As String
        Dim strZeichen As String
        Dim FehlerUID As Boolean = True

        Uidstring = sender.text
        ' Blank or whitespace-only text skips every check, so FehlerUID stays True and the label
        ' is hidden.
        If Trim(Uidstring).Length > 0 Then
            ' Trimmed text shorter than 15 characters fails at once, but the loop still runs.
            If Trim(Uidstring).Length < 15 Then
                FehlerUID = False
            End If
            ' Positions are 1-based and come from the untrimmed text, so a leading space shifts
            ' every character by one and fails position 1. For "ABC-123.456.789", positions 8 and
            ' 12 are not checked and every other rule holds, so the label stays hidden.
            For i = 1 To Uidstring.Length

                strZeichen = Mid(Uidstring, i, 1)

                Select Case i
                    Case 1 To 3
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", strZeichen) < 1 Then FehlerUID = False
                    Case 4
                        If strZeichen <> "-" Then FehlerUID = False
                    Case 5 To 7, 9 To 11, 13 To 15
                        If InStr("0123456789", strZeichen) < 1 Then FehlerUID = False
                    ' Characters 16 to 30 may be letters, a space or / + - \ < >. Anything past
                    ' position 30 is not checked.
                    Case 16 To 30
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ /+-\<>", strZeichen) < 1 Then FehlerUID = False
                End Select
            Next
        End If
        If FehlerUID Then
            LbUID.Visible = False
        Else
            LbUID.Visible = True
        End If

        ' Runs whether or not the UID passed.
        Seite1geaendert()

    End Sub


    ''' <summary>
    ''' Switches on the global gSchnittstelle, not on the parameter. Every branch disables
    ''' CmbTSchnittstelle and writes its display text.
    ''' </summary>
    Private Sub SchnittstelleAnzeigen(ByVal intSchnittstelle As Short)

        Select Case gSchnittstelle
            Case 0
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "keine/andere"
                txtMandantBuchhaltung.Text = ""
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            ' Topal leaves txtMandantBuchhaltung as it is and is the only case that shows
            ' CBfreieRgNr.
            Case 1
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Topal"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = True
            ' Only interface 2 lets the user change rbDebiOderFibu and use btnMandBuha. It keeps
            ' the current radio selection and client text.
            Case 2
                rbDebiOderFibu.Enabled = True
                CmbTSchnittstelle.Text = "Infoniqa ONE 50 SDK"
                btnMandBuha.Visible = True
                btnMandBuha.Enabled = True
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            Case 3
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Infoniqa ONE 50 TAF"
                txtMandantBuchhaltung.Text = "Infoniqa ONE 50 TAF Schnittstelle"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            Case 4
                ' This is the only case that selects the second radio entry (index 1) instead of
                ' the first.
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 1
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Infoniqa ONE 200 Fibu"
                txtMandantBuchhaltung.Text = "Infoniqa ONE 200 Fibu Schnittstelle"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            Case 5
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Abacus"
                txtMandantBuchhaltung.Text = "Abacus Debi Schnittstelle"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            Case 6
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Pharos"
                txtMandantBuchhaltung.Text = "Pharos Debi Schnittstelle"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            Case 7
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "Buspro"
                txtMandantBuchhaltung.Text = "Buspro Debi Schnittstelle"
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False
            ' Unknown codes get the same setup as code 0.
            Case Else
                rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                rbDebiOderFibu.Enabled = False
                CmbTSchnittstelle.Text = "keine/andere"
                txtMandantBuchhaltung.Text = ""
                btnMandBuha.Visible = False
                btnMandBuha.Enabled = False
                CmbTSchnittstelle.Enabled = False
                CBfreieRgNr.Visible = False

        End Select

    End Sub

End Class
