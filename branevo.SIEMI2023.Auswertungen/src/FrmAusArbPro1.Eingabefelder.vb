' Handles the input fields of a report selection form: project- and address-group pickers, paired
' from/to combo boxes for projects, project numbers, employees and service codes, a date field and
' a printer chooser. The group buttons encode the current list box entries into a fixed-width
' position string and pass it to a shared dialog. After OK they rebuild the list box from the
' database using the string the dialog returns. Leave handlers check each combo's text against its
' items, show a message and often fall back to a default entry, and every one stores the sender's
' tab index in intLastField. The from/to project combos are kept in step by SelectionChanged
' handlers that act only while their own control has focus, so index changes made in code do not
' start further handlers.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.Text
Imports combit.ListLabel31.DataProviders
Imports combit.ListLabel31
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinEditors
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

#Region "CONTROL"

#End Region

#Region "BUTTON"

#End Region

#Region "Click"

#End Region

#Region "CheckChanged"

#End Region

#Region "Enter"

#End Region

#Region "GotFocus"

#End Region

#Region "LostFocus"

#End Region

#Region "MouseEnter"

#End Region

#Region "MouseLeave"

#End Region

#Region "Validation"

#End Region

#Region "Ansichtspezifische Funktionen"

    ''' <summary>
    ''' Builds the position string from the current list before opening the dialog, so the dialog
    ''' starts with the present selection. On OK the returned string replaces strProGru and reloads
    ''' LbProjektGruppen; on cancel the list stays as it was. The form is disposed explicitly
    ''' because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub BtnProGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProGru.Click
        Dim frm As Common.FrmProjektGruppen

        ' The busy cursor covers building the string and creating the dialog; it is reset before
        ' ShowDialog so the dialog opens with the normal cursor.
        Cursor.Current = Cursors.AppStarting
        strProGru = ProjektGruppenZuString()

        frm = New Common.FrmProjektGruppen
        frm.strPProGru = strProGru
        Cursor.Current = Cursors.Default
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strProGru = frm.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If

        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Turns a position string into a code list through ProjektGruppenReturn, then reads the
    ''' matching rows of mProjekteGruppen for the current firm gFirma. It fills LbProjektGruppen
    ''' with "Code&lt;Tab&gt;Beschreibung" lines sorted by code. An empty input is first replaced by
    ''' LeereProjektgruppe. If no code list results, the list box is only cleared. A SqlException is
    ''' shown in a message box.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim sdr As SqlDataReader
        Dim strSqlProjektGruppen As String
        Dim strTemp As String

        cn = New SqlConnection
        cmd = New SqlCommand
        strSqlProjektGruppen = ""
        If strProjektGruppen Is "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If

        If strProjektGruppen IsNot "" Then
            strSqlProjektGruppen = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        ' The result of ProjektGruppenReturn is placed inside "In (...)" as it stands, so it must
        ' already be a ready-to-use SQL value list.
        If strSqlProjektGruppen IsNot "" Then
            ' Projektwerte lesen
            sqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            sqlString += "FirmaID = " & gFirma & " and Code In (" & strSqlProjektGruppen & ") "
            sqlString += "Order By Code"

            ' Verbindung zuweisen und
            ' Datenbank öffnen.
            cn.ConnectionString = myConnectionString
            cn.Open()

            ' Wenn die Datenbank offen ist, dann kann
            ' eine neue Prozedur gestartet werden.
            ' Try führt die Aktion aus und
            ' Catch fängt eventuell aufgetretene Fehler ab

            Try
                cmd.Connection = cn
                cmd.CommandText = sqlString
                sdr = cmd.ExecuteReader

                ' The list is cleared only after ExecuteReader has succeeded, so a failing query
                ' keeps the previous entries.
                LbProjektGruppen.Items.Clear()
                While sdr.Read()
                    ' Column 0, the ID, is not used. The entry starts with the code, which
                    ' ProjektGruppenZuString and ProjektGruppenAnzeige later read by character
                    ' position. GetString needs both columns to be non-null strings.
                    strTemp = sdr.GetString(1)
                    strTemp += ControlChars.Tab
                    strTemp += sdr.GetString(2)
                    LbProjektGruppen.Items.Add(strTemp)
                End While

                sdr.Close()

                ' Tritt beim Lesen ein Fehler auf, wird er hier abgefangen und angezeigt
            Catch Ex As SqlException
                MsgBox(Ex.Message)

            Finally
                cmd.Dispose()
                cn.Close()
            End Try
        Else
            LbProjektGruppen.Items.Clear()

        End If
        cmd.Dispose()

        ' Verbindung schließen
        cn.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the 40-character position string from the list box, starting from
    ''' LeereProjektgruppe. For each entry, the first two characters are read as a 1-based position
    ''' and the third character is written at that position in the string.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String
        Dim intI As Integer
        Dim strTemp As String
        Dim intPos As Integer
        Dim strCode As String

        ProjektGruppenZuString = LeereProjektgruppe()
        intPos = 0
        strCode = ""
        For intI = 0 To LbProjektGruppen.Items.Count - 1
            ' An empty entry keeps intPos and strCode from the entry before it, so that earlier
            ' code is written again.
            If Not LbProjektGruppen.Items(intI) = "" Then
                ' Assigning the two characters to an Integer relies on VB's implicit string
                ' conversion, so they must be digits, for example "07" giving 7.
                intPos = Microsoft.VisualBasic.Left(LbProjektGruppen.Items(intI), 2)
                strCode = Mid(LbProjektGruppen.Items(intI), 3, 1)
            End If
            ' Example: the entry "05A<Tab>…" gives intPos 5 and strCode "A", so the result is the
            ' first 4 characters, then "A", then the last 35 characters. That is 40 in total,
            ' provided the blank string from LeereProjektgruppe is 40 long. Position 1 gives
            ' Left(…, 0) = "" and Right(…, 39).
            strTemp = Microsoft.VisualBasic.Left(ProjektGruppenZuString, intPos - 1) & strCode & Microsoft.VisualBasic.Right(ProjektGruppenZuString, 40 - intPos)
            ProjektGruppenZuString = strTemp
        Next

    End Function

    ''' <summary>
    ''' Same scheme as ProjektGruppenZuString, but over 60 positions based on LeereAdressgruppe.
    ''' Example: entry "12B…" keeps the first 11 characters, writes "B", then keeps the last 48
    ''' characters, giving 60.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim intI As Integer
        Dim strTemp As String
        Dim intPos As Integer
        Dim strCode As String

        AdressGruppenZuString = LeereAdressgruppe()
        intPos = 0
        strCode = ""
        For intI = 0 To LbAdressgruppen.Items.Count - 1
            If Not LbAdressgruppen.Items(intI) = "" Then
                intPos = Microsoft.VisualBasic.Left(LbAdressgruppen.Items(intI), 2)
                strCode = Mid(LbAdressgruppen.Items(intI), 3, 1)
            End If
            strTemp = Microsoft.VisualBasic.Left(AdressGruppenZuString, intPos - 1) & strCode & Microsoft.VisualBasic.Right(AdressGruppenZuString, 60 - intPos)
            AdressGruppenZuString = strTemp
        Next
    End Function

    ''' <summary>
    ''' Mirrors ProjektGruppenLesen for mAdressenGruppen and LbAdressgruppen. It also calls
    ''' ProjektGruppenReturn to turn the 60-position string into codes, so that function's output
    ''' format serves both group types.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim sdr As SqlDataReader
        Dim strSqlAdressGruppen As String
        Dim strTemp As String

        cn = New SqlConnection
        cmd = New SqlCommand
        strSqlAdressGruppen = ""
        If strAdressGruppen Is "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If
        If strAdressGruppen IsNot "" Then
            strSqlAdressGruppen = ProjektGruppenReturn(strAdressGruppen.Trim)
        End If

        If strSqlAdressGruppen IsNot "" Then
            ' Same query shape as for project groups: firm filter, code list, sorted by code so
            ' the list box order matches the code order.
            sqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            sqlString += "FirmaID = " & gFirma & " and Code In (" & strSqlAdressGruppen & ") "
            sqlString += "Order By Code"

            ' Verbindung zuweisen und
            ' Datenbank öffnen.
            cn.ConnectionString = myConnectionString
            cn.Open()

            ' Wenn die Datenbank offen ist, dann kann
            ' eine neue Prozedur gestartet werden.
            ' Try führt die Aktion aus und
            ' Catch fängt eventuell aufgetretene Fehler ab

            Try
                cmd.Connection = cn
                cmd.CommandText = sqlString
                sdr = cmd.ExecuteReader

                ' As with project groups, the old entries are removed only once the reader is
                ' open.
                LbAdressgruppen.Items.Clear()
                While sdr.Read()
                    strTemp = sdr.GetString(1)
                    strTemp += ControlChars.Tab
                    strTemp += sdr.GetString(2)
                    LbAdressgruppen.Items.Add(strTemp)
                End While

                sdr.Close()

                ' Tritt beim Lesen ein Fehler auf, wird er hier abgefangen und angezeigt
            Catch Ex As SqlException
                MsgBox(Ex.Message)

            Finally
                cmd.Dispose()
                cn.Close()
            End Try
        Else
            LbAdressgruppen.Items.Clear()

        End If
        cmd.Dispose()

        ' Verbindung schließen
        cn.Close()
    End Sub

    ''' <summary>
    ''' Same flow as BtnProGru_Click, using the address-group dialog and strAdrGru. The dialog is
    ''' also given an empty strPSuchschluessel.
    ''' </summary>
    Private Sub BtnAdrGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdrGru.Click
        Dim frm As Common.FrmAdressgruppen

        Cursor.Current = Cursors.AppStarting
        strAdrGru = AdressGruppenZuString()

        frm = New Common.FrmAdressgruppen
        frm.strPAdrgru = strAdrGru
        frm.strPSuchschluessel = ""
        Cursor.Current = Cursors.Default
        ' Only an OK result changes strAdrGru and reloads the list; any other result leaves both
        ' unchanged.
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAdrGru = frm.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If

        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a one-line caption from the address groups: "Adressgruppe(n): " before the first
    ''' description and " / " between further ones. Mid from position 5 drops the 3-character code
    ''' and the tab. Example: "01A&lt;Tab&gt;Alpha" and "02B&lt;Tab&gt;Beta" give "Adressgruppe(n):
    ''' Alpha / Beta". An empty list returns "".
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String
        Dim i As Integer
        Dim strTemp As String
        Dim strAngezeigt As String

        AdressGruppenAnzeige = ""
        strAngezeigt = ""
        If LbAdressgruppen.Items.Count > 0 Then
            For i = 0 To LbAdressgruppen.Items.Count - 1
                strTemp = LbAdressgruppen.Items(i)
                If strAngezeigt.Length > 0 Then
                    strAngezeigt += " / " + Mid(strTemp, 5, strTemp.Length - 4)
                Else
                    strAngezeigt += "Adressgruppe(n): " + Mid(strTemp, 5, strTemp.Length - 4)
                End If
            Next
        End If
        AdressGruppenAnzeige = strAngezeigt
    End Function

    ''' <summary>
    ''' Same as AdressGruppenAnzeige for LbProjektGruppen, using the prefix "Projektgruppe(n): ".
    ''' Each entry needs at least four characters so that the length passed to Mid is not negative.
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String
        Dim i As Integer
        Dim strTemp As String
        Dim strAngezeigt As String

        ProjektGruppenAnzeige = ""
        strAngezeigt = ""
        If LbProjektGruppen.Items.Count > 0 Then
            For i = 0 To LbProjektGruppen.Items.Count - 1
                strTemp = LbProjektGruppen.Items(i)
                If strAngezeigt.Length > 0 Then
                    strAngezeigt += " / " + Mid(strTemp, 5, strTemp.Length - 4)
                Else
                    strAngezeigt += "Projektgruppe(n): " + Mid(strTemp, 5, strTemp.Length - 4)
                End If
            Next
        End If
        ProjektGruppenAnzeige = strAngezeigt
    End Function

    ''' <summary>
    ''' Copies the from-project index to the to-project combo, so the range starts as a single
    ''' project.
    ''' </summary>
    Private Sub CmbVonPro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
    End Sub

    ''' <summary>
    ''' Fills ComboInstalledPrinters with the installed printers and selects gDruckerSIEMI. An empty
    ''' name is first set to the default printer of a new PrintDocument. If the stored name is not
    ''' installed, the default printer is tried, then the first entry. Items are only added here, so
    ''' callers clear the combo first, as ComboInstalledPrinters_Leave does.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers to combo box.

        Dim PrintDoc As New PrintDocument()
        If gDruckerSIEMI Is "" Then
            gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
        End If

        For intI As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            Dim strPrinterName = PrinterSettings.InstalledPrinters(intI)
            ComboInstalledPrinters.Items.Add(strPrinterName)
            ' Setting SelectedIndex raises SelectionChanged, whose handler copies the combo text
            ' back into gDruckerSIEMI.
            If strPrinterName = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = intI
            End If
        Next
        ' This fallback runs only when the stored printer name matched no installed printer.
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
            For intI As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
                Dim strPrinterName = PrinterSettings.InstalledPrinters(intI)
                If strPrinterName = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = intI
                End If
            Next
            ' This check guards the case of no installed printers, where the combo stays without a
            ' selection.
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
        PrintDoc.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps gDruckerSIEMI equal to the chosen printer's name, trimmed of surrounding spaces.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' Records the tab index of the date fields and CbFakDat when they lose focus. DtpVonDat also
    ''' has its own Leave handler, and both store the same value. The lower-case tabindex is
    ''' resolved through late binding on the sender.
    ''' </summary>
    Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave, CbFakDat.Leave, DtpBisDat.Leave
        intLastField = sender.tabindex
    End Sub


    ''' <summary>
    ''' Switches the project selection to the project code. It runs only while this label has the
    ''' normal text colour, meaning it is not yet active. It marks the label in the colour from
    ''' myArrColorMarkierung3 (alpha, red, green, blue), resets the number label and sets strSortPro
    ''' to "pro". It also moves the number combos to tab indexes 103/104, behind the other fields.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonProNr.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 103
            CmbBisProNr.TabIndex = 104
            strSortPro = "pro"
            CmbVonPro.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The counterpart of LblVonPro_Click: it activates the project-number selection, gives the
    ''' number combos tab indexes 3 and 4 so they come early in the tab order, and sets strSortPro
    ''' to "pronr".
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
            LblVonPro.ForeColor = SystemColors.ControlText
            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 4
            strSortPro = "pronr"
            CmbVonProNr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs only for changes made while the combo is focused. SetVonProjekteNummerItem is called
    ''' first, then both to-combos take the from indexes so the range starts equal. The to-combos
    ''' are not focused, so their own SelectionChanged handlers do nothing during this copy.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        If CmbVonProNr.Focused Then
            SetVonProjekteCodeItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' A change to the to-project only updates its number partner and never touches the from
    ''' combos.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem()
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem()
        End If
    End Sub

    ''' <summary>
    ''' Empty text with items present gives a message and selects the first project. Text that
    ''' matches no item gives only a message, and the text stays. A valid choice has its text
    ''' replaced by the item's DisplayText, so a typed value is shown in its stored form.
    ''' </summary>
    Private Sub CmbVonPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.Leave
        If CmbVonPro.Text Is "" Then
            If CmbVonPro.Items.Count > 0 Then
                MsgBox("Bitte von " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonPro.SelectedIndex = 0
            End If
        Else
            If CmbVonPro.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonPro.Text = CmbVonPro.Items(CmbVonPro.SelectedIndex).DisplayText
                CmbVonPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty or unknown to-project falls back to the from index, which narrows the range to a
    ''' single project.
    ''' </summary>
    Private Sub CmbBisPro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.Leave
        If CmbBisPro.Text Is "" Then
            If CmbBisPro.Items.Count > 0 Then
                MsgBox("Bitte bis " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            End If
        Else
            If CmbBisPro.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            Else
                CmbBisPro.Text = CmbBisPro.Items(CmbBisPro.SelectedIndex).DisplayText
                CmbBisPro.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Text is tested by length here. Empty text with no selection falls back to the first entry;
    ''' unknown typed text only shows a message.
    ''' </summary>
    Private Sub CmbVonProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.Leave
        If CmbVonProNr.Text.Length > 0 Then
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        Else
            If CmbVonProNr.SelectedIndex < 0 Then
                MsgBox("Von " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbVonProNr.Items.Count > 0 Then
                    CmbVonProNr.SelectedIndex = 0
                End If
            Else
                CmbVonProNr.Text = CmbVonProNr.Items(CmbVonProNr.SelectedIndex).DisplayText
                CmbVonProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text with no selection selects the last entry, which opens the range to the end.
    ''' Unknown typed text falls back to the from index.
    ''' </summary>
    Private Sub CmbBisProNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.Leave
        If CmbBisProNr.Text.Length > 0 Then
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        Else
            If CmbBisProNr.SelectedIndex < 0 Then
                MsgBox("Bis " & gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbBisProNr.Items.Count > 0 Then
                    CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
                End If
            Else
                CmbBisProNr.Text = CmbBisProNr.Items(CmbBisProNr.SelectedIndex).DisplayText
                CmbBisProNr.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text selects the first employee after a message. Unknown text shows a message and
    ''' keeps the text.
    ''' </summary>
    Private Sub CmbVonMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
        If CmbVonMit.Text Is "" Then
            If CmbVonMit.Items.Count > 0 Then
                MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonMit.SelectedIndex = 0
            End If
        Else
            If CmbVonMit.SelectedIndex < 0 Then
                MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonMit.Text = CmbVonMit.Items(CmbVonMit.SelectedIndex).DisplayText
                CmbVonMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' An empty to-employee takes the from-employee index; unknown text only shows a message.
    ''' </summary>
    Private Sub CmbBisMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisMit.Leave
        If CmbBisMit.Text Is "" Then
            If CmbBisMit.Items.Count > 0 Then
                MsgBox("Bitte bis Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex
            End If
        Else
            If CmbBisMit.SelectedIndex < 0 Then
                MsgBox("Bis Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisMit.Text = CmbBisMit.Items(CmbBisMit.SelectedIndex).DisplayText
                CmbBisMit.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text selects the first service code after a message; unknown text only shows a
    ''' message.
    ''' </summary>
    Private Sub CmbVonLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonLst.Leave
        If CmbVonLst.Text Is "" Then
            If CmbVonLst.Items.Count > 0 Then
                MsgBox("Bitte von Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonLst.SelectedIndex = 0
            End If
        Else
            If CmbVonLst.SelectedIndex < 0 Then
                MsgBox("Von Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbVonLst.Text = CmbVonLst.Items(CmbVonLst.SelectedIndex).DisplayText
                CmbVonLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Unlike the to-project and to-employee combos, an empty to-code falls back to the last entry,
    ''' so the range reaches the end of the list.
    ''' </summary>
    Private Sub CmbBisLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisLst.Leave
        If CmbBisLst.Text Is "" Then
            If CmbBisLst.Items.Count > 0 Then
                MsgBox("Bitte bis Leistungscode wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisLst.SelectedIndex = CmbBisLst.Items.Count - 1
            End If
        Else
            If CmbBisLst.SelectedIndex < 0 Then
                MsgBox("Bis Leistungscode nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Else
                CmbBisLst.Text = CmbBisLst.Items(CmbBisLst.SelectedIndex).DisplayText
                CmbBisLst.Refresh()
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text is accepted without a message. Text that matches no department gives a message
    ''' and a beep. Focus is then set back so the field can be corrected.
    ''' </summary>
    Private Sub CmbAbteilung_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAbteilung.Leave
        If CmbAbteilung.Text.Trim.Length > 0 Then   ' Wenn der Text nicht leer ist
            If CmbAbteilung.SelectedIndex < 0 Then  ' dieser aber nicht vorhanden
                If CmbAbteilung.Items.Count >= 0 Then
                    MsgBox("Abteilung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    Beep()
                    CmbAbteilung.Focus()
                End If
            Else
                CmbAbteilung.Text = CmbAbteilung.Items(CmbAbteilung.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Empty text rebuilds the printer list and reselects the stored or default printer. Unknown
    ''' text gives a message and sets focus back to the combo. A valid choice has its text set to
    ''' the item's DisplayText.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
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
    ''' On entering the field, the first two characters of the editor text are selected, so typing
    ''' replaces them.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter
        DtpVonDat.SelectionStart = 0
        DtpVonDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' If the value is not a date, it is reset to gBeginnGeschaeftsJahr, focus returns to the field
    ''' and a beep is sounded.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

#End Region

End Class
