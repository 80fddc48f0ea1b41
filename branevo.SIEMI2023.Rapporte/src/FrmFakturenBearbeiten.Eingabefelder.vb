' Handles the input fields of the invoice editing form: it keeps related check boxes exclusive,
' fills and validates the printer combo, checks the project, invoice-number, language and template
' combos when focus leaves them, and reads an invoice comment from the database. The printer list
' and the shared strDruckerEZ variable feed each other. PopulateInstalledPrintersCombo reads
' strDruckerEZ to preselect an entry, and ComboInstalledPrinters_SelectionChanged writes the
' chosen name back. Leave handlers that accept their input store the sender's tab index in
' intLastField. The two project handlers then call PopulateFakNr, so changing the project comes
' before choosing an invoice number.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Tools
Imports Infragistics.Win.UltraWinGrid

Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking CbEZ clears CbReplace and CbEZOhne. Unchecking it changes nothing else. Together
    ''' with the CbEZOhne handler, this means CbEZOhne is never left checked alongside CbEZ or
    ''' CbEZDirekt.
    ''' </summary>
    Private Sub CbEZ_CheckedChanged(sender As Object, e As EventArgs) Handles CbEZ.CheckedChanged
        If CbEZ.Checked = True Then
            CbReplace.Checked = False
            CbEZOhne.Checked = False
        End If
    End Sub

    Private Sub CbEZDirekt_CheckedChanged(sender As Object, e As EventArgs) Handles CbEZDirekt.CheckedChanged
        If CbEZDirekt.Checked = True Then
            CbReplace.Checked = False
            CbEZOhne.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' This is the counterpart of the two handlers above. Checking CbEZOhne clears both CbEZ and
    ''' CbEZDirekt.
    ''' </summary>
    Private Sub CbEZOhne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbEZOhne.CheckedChanged
        If CbEZOhne.Checked = True Then
            CbEZ.Checked = False
            CbEZDirekt.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' When gDruckerSIEMI or strDruckerEZ is empty, it first fills it with the default printer of a
    ''' new PrintDocument. It then lists every installed printer and selects the entry equal to
    ''' strDruckerEZ.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers to the combo box.

        Dim i As Integer
        Dim PrinterName As String
        Dim PrintDoc_Local As New System.Drawing.Printing.PrintDocument()

        ComboInstalledPrinters.Items.Clear()
        If gDruckerSIEMI = "" Then
            gDruckerSIEMI = PrintDoc_Local.PrinterSettings.PrinterName 'Drucker in der Rechnung übernehmen
        End If

        If strDruckerEZ = "" Then
            strDruckerEZ = PrintDoc_Local.PrinterSettings.PrinterName
        End If
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
            ComboInstalledPrinters.Items.Add(PrinterName)
            ' Configure combo box
            If PrinterName = strDruckerEZ Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next
        ' No entry matched, so the stored printer is not installed. The list is rebuilt around the
        ' default printer instead. Example: strDruckerEZ "A", installed "B" and "C", default "C"
        ' gives index 1. If the default is missing too, the first entry is selected.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ComboInstalledPrinters.Items.Clear()
            strDruckerEZ = PrintDoc_Local.PrinterSettings.PrinterName
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
                ComboInstalledPrinters.Items.Add(PrinterName)
                ' Configure combo box
                If PrinterName = strDruckerEZ Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Storing the trimmed text keeps strDruckerEZ in step with the combo, so the next call to
    ''' PopulateInstalledPrintersCombo preselects the same printer.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectionChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        strDruckerEZ = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' If the user leaves with typed text that matches no item while items exist, the first item is
    ''' forced and the amount is not read.
    ''' </summary>
    Private Sub UneVonFakNr_Leave(sender As Object, e As EventArgs) Handles UneVonFakNr.Leave
        If UneVonFakNr.SelectedIndex = -1 And UneVonFakNr.Items.Count > 0 Then
            MsgBox("Bitte Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
            UneVonFakNr.SelectedIndex = 0
            Exit Sub
        End If

        ' For an empty text, it falls back to the second item when there is more than one.
        ' Otherwise it leaves without touching intVonFakNr or dblBetragEZ.
        If UneVonFakNr.Text = "" Then
            If UneVonFakNr.Items.Count > 1 Then
                UneVonFakNr.SelectedIndex = 1
            Else
                Exit Sub
            End If
        End If

        ' The shown text becomes intVonFakNr, and FakturenBetragLesen loads that invoice's amount
        ' into dblBetragEZ for later use.
        If UneVonFakNr.Value IsNot Nothing Then
            intVonFakNr = UneVonFakNr.Text
            dblBetragEZ = FakturenBetragLesen(intVonFakNr)
        End If
    End Sub

    ''' <summary>
    ''' Only the selection is checked here. No amount is read for the upper invoice number.
    ''' </summary>
    Private Sub UneBisFakNr_Leave(sender As Object, e As EventArgs) Handles UneBisFakNr.Leave
        If UneBisFakNr.SelectedIndex = -1 And UneBisFakNr.Items.Count > 0 Then
            MsgBox("Bitte Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
            UneBisFakNr.SelectedIndex = 0
            Exit Sub
        End If
    End Sub
    Private Sub UneSprache_Leave(sender As Object, e As EventArgs) Handles UneSprache.Leave
        If UneSprache.SelectedIndex = -1 And UneSprache.Items.Count > 0 Then
            MsgBox("Bitte Sprache wählen!", MsgBoxStyle.Critical, "SIEMI")
            UneSprache.SelectedIndex = 0
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' An empty code also clears the number combo. An unknown code shows a message and keeps focus,
    ''' and it exits before intLastField and PopulateFakNr are updated. A known code has its text
    ''' replaced by the item's display text.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(sender As Object, e As EventArgs) Handles CmbProjekteCode.Leave

        If CmbProjekteCode.Text = "" Then
            CmbProjekteNummer.Text = ""
        Else
            If CmbProjekteCode.SelectedIndex < 0 Then
                MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteCode.Focus()
                Exit Sub
            End If
            CmbProjekteCode.Text = CmbProjekteCode.Items(CmbProjekteCode.SelectedIndex).DisplayText
            CmbProjekteCode.Refresh()
        End If

        ' The property is late-bound on sender, so this runs only with Option Strict off.
        intLastField = sender.tabindex
        PopulateFakNr()
    End Sub

    ''' <summary>
    ''' This mirrors CmbProjekteCode_Leave for the project-number combo, clearing the code combo
    ''' when the number is empty.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.Leave
        If CmbProjekteNummer.Text = "" Then
            CmbProjekteCode.Text = ""
        Else
            If CmbProjekteNummer.SelectedIndex < 0 Then
                MsgBox(gProjektBezeichnungEW & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteNummer.Focus()
                Exit Sub
            End If
            CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
            CmbProjekteNummer.Refresh()
        End If

        intLastField = sender.tabindex
        PopulateFakNr()

    End Sub
    ''' <summary>
    ''' Empty text is accepted without a check. The Items.Count test holds for any list, so the
    ''' message appears whenever the text matches no item. Unlike the project handlers, intLastField
    ''' is set even after an error.
    ''' </summary>
    Private Sub UneVorlage_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneVorlage.Leave
        If UneVorlage.Text.Trim.Length > 0 Then
            If UneVorlage.SelectedIndex < 0 Then
                If UneVorlage.Items.Count >= 0 Then
                    MsgBox("Vorlage nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    UneVorlage.Focus()
                End If
            Else
                UneVorlage.Text = UneVorlage.Items(UneVorlage.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Empty text rebuilds the list, which restores the selection of strDruckerEZ or the default
    ''' printer. Unknown text is reported the same way as in UneVorlage_leave.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' It selects all the text when editing starts, so typing replaces the old value. The call is
    ''' late-bound on sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.AfterEnterEditMode, _
    CmbProjekteNummer.AfterEnterEditMode, UneSprache.AfterEnterEditMode, _
    UneVorlage.AfterEnterEditMode, UneVonFakNr.AfterEnterEditMode, UneBisFakNr.AfterEnterEditMode
        sender.selectAll()

    End Sub
    ''' <summary>
    ''' Returns the comment of the invoice with this number, counting only FakturenArt '1' or '2'. A
    ''' number of zero or less returns an empty string without querying. A NULL comment or no
    ''' matching row also returns an empty string.
    ''' </summary>
    Private Function LesenKommentarZuFakNr(ByVal intFakNr As Integer) As String
        Dim strKommentar As String = ""
        Dim strSql As String

        Dim myconn As New SqlClient.SqlConnection
        Dim mycommand As New SqlClient.SqlCommand

        myconn.ConnectionString = myConnectionString
        Try
            myconn.Open()
            If intFakNr > 0 Then
                strSql = "select mRechnung.FakturenNummer, mRechnung.Kommentar from mRechnung"
                strSql = strSql + " where mRechnung.FakturenNummer = @FakNr"
                strSql = strSql + " and (mRechnung.FakturenArt='1' or mRechnung.FakturenArt='2') "

                mycommand.Connection = myconn
                mycommand.CommandText = strSql
                mycommand.Parameters.AddWithValue("@FakNr", intFakNr)
                ' If several rows match, the loop keeps the comment of the last row read.
                Dim dr As SqlClient.SqlDataReader = mycommand.ExecuteReader
                Do While dr.Read() = True
                    If dr.IsDBNull(1) = True Then
                        strKommentar = ""
                    Else
                        strKommentar = dr.GetString(1)
                    End If
                Loop
                mycommand.Dispose()
                dr.Close()
            End If
        Catch ex As System.Data.DataException
            MsgBox(ex.Message)
        Finally
            ' This runs on success and on failure, so the connection opened above is released in
            ' both cases.
            myconn.Close()
        End Try
        Return strKommentar
    End Function

End Class
