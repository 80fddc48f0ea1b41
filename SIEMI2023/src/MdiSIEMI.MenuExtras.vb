Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class MdiSIEMI
  Inherits System.Windows.Forms.Form
  Implements branevo.SIEMI2023.Common.IFormAction

  ''' <summary>
  ''' Builds and shows the login list for the current company gFirma. Holding Ctrl while clicking
  ''' switches to design mode, which hands the report and its data to AuswertungLLGo instead of
  ''' opening a preview window.
  ''' </summary>
  Private Sub MnuAusLogin_Click(sender As System.Object, e As System.EventArgs) Handles MnuAusLogin.Click
    Dim LLKriterien As String = ""
    Dim strSQL As String
    Dim strAuswertung As String
    Dim cnnLogin As New SqlConnection
    Dim rstLogin As New SqlCommand
    Dim dsLogin As New DataSet
    Dim dstLogin As New SqlDataAdapter

    ' bolDesign is not declared in this handler and is passed on to AuswertungLLGo and
    ' FrmViewControlLL. It is set on every click, so a previous design run does not carry over.
    If (My.Computer.Keyboard.CtrlKeyDown) Then
      MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
      bolDesign = True
    Else
      bolDesign = False
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    ' GetAuswertung resolves the layout path for "login.lst". Design mode goes ahead even when
    ' that file does not exist; otherwise a missing file ends in the error message at the bottom.
    strAuswertung = branevo.SIEMI2023.Common.ModuleTools.GetAuswertung("login.lst", False)
    If File.Exists(strAuswertung) Or bolDesign Then
      cnnLogin.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
      cnnLogin.Open()
      strSQL = "SELECT mLogin.LoginId, mLogin.StartZeit, mLogin.Produkt, mFirma2012.FirmaName, mLogin.BenutzerName, mMitarbeiter.Kurzzeichen "
      strSQL += "FROM mLogin "
      strSQL += "inner Join mFirma2012 on mLogin.FirmaId=mFirma2012.FirmaId "
      strSQL += "Left Join mMitarbeiter on mLogin.MitarbeiterId= mMitarbeiter.MitarbeiterId "
      ' Only company rows whose Version equals the last four characters of mLogin.Produkt are
      ' joined, e.g. Produkt "SIEMI2023" matches the mFirma2012 row with Version 2023. The left
      ' join keeps logins without an employee, with Kurzzeichen left null.
      strSQL += "WHERE mFirma2012.Version = Right(mLogin.Produkt,4) "
      strSQL += "AND mLogin.FirmaId = @FirmaId Order By mLogin.BenutzerName "
      rstLogin.CommandText = strSQL
      rstLogin.Connection = cnnLogin
      rstLogin.CommandType = CommandType.Text

      ' The query uses a named parameter for the company id. The source column "FirmaId" only
      ' matters when the adapter writes back, not for this select.
      rstLogin.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = branevo.SIEMI2023.Common.ModuleVariablen.gFirma

      dstLogin.SelectCommand = rstLogin
      ' Because the connection is already open, Fill leaves it open, and it is closed explicitly
      ' below. The rows land in the table "Auswertung", which is dsLogin.Tables(0) further down.
      dstLogin.Fill(dsLogin, "Auswertung")

      dstLogin.Dispose()
      rstLogin.Dispose()
      cnnLogin.Close()

      ' The two arrays are parallel: systxt1(i) names a report variable and syswert1(i) holds its
      ' value, four pairs at indices 0 to 3. Anzahl is the row count as text, e.g. 12 logins give
      ' "12". Kriterien stays empty because no filter is applied.
      Dim systxt1(3) As String
      Dim syswert1(3) As String
      systxt1(0) = "strZeile1"
      syswert1(0) = branevo.SIEMI2023.Common.ModuleVariablen.gFirmaName
      systxt1(1) = "strZeile2"
      syswert1(1) = "Loginliste"
      systxt1(2) = "Anzahl"
      syswert1(2) = CStr(dsLogin.Tables(0).Rows.Count)
      systxt1(3) = "Kriterien"
      syswert1(3) = LLKriterien

      If bolDesign Then
        branevo.SIEMI2023.Common.ModuleTools.AuswertungLLGo(strAuswertung, dsLogin, systxt1, syswert1, bolDesign, False, "List", Nothing, "", "")
      Else
        ' The window state is stored globally before the preview child opens. viewForm is a
        ' form-level field that holds the preview. MdiFensterDarstellen then rebuilds the Window
        ' menu, here with the report path as its argument.
        branevo.SIEMI2023.Common.ModuleVariablen.gWindowsStateParent = CShort(Me.WindowState)
        viewForm = New branevo.SIEMI2023.Common.FrmViewControlLL(strAuswertung, dsLogin, systxt1, syswert1, bolDesign, False, "Loginliste", "List", "", "")
        viewForm.MdiParent = Me
        viewForm.Show()
        MdiFensterDarstellen(strAuswertung)
      End If
    Else
      MsgBox("Auswertung " & strAuswertung & " nicht vorhanden!", MsgBoxStyle.Critical, "TAX SOFTware")
    End If
  End Sub

  ''' <summary>
  ''' This is the single-instance pattern shared by the menu handlers below. If an MDI child with
  ''' that form Name exists, it is focused and no second copy is made. Otherwise a new form is
  ''' created, parented to this window, and the Window menu is rebuilt.
  ''' </summary>
  Private Sub MnuExtAdrImp_Click(sender As System.Object, e As System.EventArgs) Handles MnuExtAdrImp.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmAdressenImport" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    ' The AppStarting cursor covers the form's construction. This handler and the export handler
    ' reset it to Default afterwards; several of the later handlers do not.
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmAdressenImport As New branevo.SIEMI2023.Stammdaten.FrmAdressenImport
    frmAdressenImport.MdiParent = Me
    frmAdressenImport.Show()

    MdiFensterDarstellen("")

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' Same single-instance logic as the address import, keyed on the Name "FrmAdressenExport".
  ''' </summary>
  Private Sub MnuExtAdrExp_Click(sender As System.Object, e As System.EventArgs) Handles MnuExtAdrExp.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmAdressenExport" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmAdressenExport As New branevo.SIEMI2023.Stammdaten.FrmAdressenExport
    frmAdressenExport.MdiParent = Me
    frmAdressenExport.Show()

    MdiFensterDarstellen("")

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' Same pattern keyed on "FrmOutlookSync"; the cursor is not reset afterwards.
  ''' </summary>
  Private Sub MnuExtOutSync_Click(sender As System.Object, e As System.EventArgs) Handles MnuExtOutSync.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmOutlookSync" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmSyncOutlook As New branevo.SIEMI2023.Stammdaten.FrmOutlookSync
    frmSyncOutlook.MdiParent = Me
    frmSyncOutlook.Show()

    MdiFensterDarstellen("")
  End Sub

  Private Sub MnuExtAdmin_Click(sender As System.Object, e As System.EventArgs) Handles MnuExtAdmin.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmAdmin" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmAdmin As New branevo.SIEMI2023.Stammdaten.FrmAdmin
    frmAdmin.MdiParent = Me
    frmAdmin.Show()

    MdiFensterDarstellen("")
  End Sub

  ''' <summary>
  ''' Opens the help file at the topic for the active child window. If a control named TabControl1
  ''' sits on that form, its selected tab index is passed to AktivesFensterHilfe to choose the
  ''' topic. With no child open, the help file opens at its start.
  ''' </summary>
  Private Sub MnuHilfeStart_Click(sender As System.Object, e As System.EventArgs) Handles MnuHilfeStarten.Click
    If MdiChildren.Length > 0 Then
      Try
        Dim active As Form = ActiveMdiChild
        Dim strFormName As String
        Dim sglIndex As Int16
        Dim i As Integer

        strFormName = active.Name
        ' sglIndex starts at 0, so a form without the tab control is still looked up with index 0.
        ' The "<FormName>.htm" fallback is used only when the tab control reports -1, meaning no
        ' tab is selected.
        sglIndex = 0
        ' Only the form's direct Controls are scanned, so a tab control placed inside a panel or
        ' another container is not seen.
        For i = 0 To active.Controls.Count - 1
          If active.Controls(i).Name Is "TabControl1" Then
            sglIndex = CShort(CType(active.Controls(i), TabControl).SelectedIndex)
          End If
        Next
        If sglIndex >= 0 Then
          strFormName = branevo.SIEMI2023.Common.ModuleTools.AktivesFensterHilfe(strFormName, sglIndex)
        Else
          strFormName = strFormName & ".htm"
        End If
        Help.ShowHelp(Me, branevo.SIEMI2023.Common.ModuleVariablen.HilfeDatei, HelpNavigator.Topic, strFormName)
      Catch ex As NotImplementedException
        Help.ShowHelp(Me, branevo.SIEMI2023.Common.ModuleVariablen.HilfeDatei)
      End Try
    Else
      Help.ShowHelp(Me, branevo.SIEMI2023.Common.ModuleVariablen.HilfeDatei)
    End If
  End Sub

  ''' <summary>
  ''' Process.Start with a web address opens it through the shell in the default browser.
  ''' </summary>
  Private Sub MnuOnlineHilfe_Click(sender As System.Object, e As System.EventArgs) Handles MnuOnlineHilfe.Click
    Try
      Process.Start("http://get.teamviewer.com/TEAMVIEWER_ID")
    Catch ex As NotImplementedException
      MsgBox("Bitte geben Sie eine korrekte Hompepage ein! " + ex.Message, MsgBoxStyle.Information, "SIEMI")
    End Try
  End Sub

  ''' <summary>
  ''' These three pointer handlers have no Handles clause, so they run only when attached with
  ''' AddHandler.
  ''' </summary>
  Private Sub ToolBar1_MouseHover(sender As System.Object, e As System.EventArgs)
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Hand  ' Change mouse pointer type.
  End Sub

  Private Sub ToolBar1_MouseLeave(sender As System.Object, e As System.EventArgs)
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default  ' Restore default pointer.
  End Sub

  Private Sub ToolBar1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Hand  ' Change mouse pointer type.
  End Sub

  ''' <summary>
  ''' Refreshes the main window from the global session state: title, user, the menu and toolbar
  ''' labels built from gProjektBezeichnungEW and gProjektBezeichnungMZ, access rights, version
  ''' line, calendar week and colours. MdiSIEMI_Shown calls it after LesenFirmadatenStart, so the
  ''' company globals are already filled.
  ''' </summary>
  Public Sub AnzeigeAktuallisieren() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeAktuallisieren
    Dim myDate As Date

    If (gSIEMIStation) Then
      Me.Text = "SIEMI 2023 Erfassungsstation - " & gFirmaName
    Else
      Me.Text = "SIEMI 2023 - " & gFirmaName
    End If

    ToolStripStatusLabel2.Text = gBenutzerName
    MnuProjekte.Text = gProjektBezeichnungMZ
    ' gProjektBezeichnungEW is used as a word stem. If it held "Projekt", the entry would read
    ' "Projekt&daten verschieben", with "d" as the access key.
    MnuRapporteProAnp.Text = gProjektBezeichnungEW & "&daten verschieben"
    MnuAusStaProjekte.Text = gProjektBezeichnungMZ
    MnuAusStaPro.Text = gProjektBezeichnungMZ
    MnuAusStaProGru.Text = gProjektBezeichnungEW & "gruppen"
    MnuAusRapPro.Text = gProjektBezeichnungMZ
    MnuAusArbPro.Text = gProjektBezeichnungMZ
    MnuAusStuPro.Text = gProjektBezeichnungMZ

    TblProjekte.Text = gProjektBezeichnungMZ
    TblProjekte.ToolTipText = gProjektBezeichnungMZ & " bearbeiten"

    Zugriffsrechte()

    ToolStripStatusLabel4.Text = gVersionAkutell & " " & branevo.SIEMI2023.Common.ModuleTools.GetLinie()

    ' DateSerial rebuilds today's date from its year, month and day parts.
    myDate = DateSerial(Year(Today), Month(Today), Microsoft.VisualBasic.DateAndTime.Day(Today))
    gKW = CShort(branevo.SIEMI2023.Common.ModuleTools.DateToWeek(myDate))
    ' gKWKorr is added to the computed week number, e.g. week 10 with gKWKorr = -1 shows "KW 9".
    gKW = CShort(gKW + gKWKorr)
    ToolStripStatusLabel5.Text = "KW " & gKW & "  " & branevo.SIEMI2023.Common.ModuleTools.DatumZuKW(myDate)

    AnzeigeFarbe()
  End Sub

  ''' <summary>
  ''' Checks for an installer named after the product and database release, downloads it into the
  ''' user data folder, starts it elevated, and then closes the main window.
  ''' </summary>
  Private Sub TblUpdate_Click(sender As System.Object, e As System.EventArgs) Handles TblUpdate.Click
    Dim bolAdmin As Boolean = False
    Dim strDatei As String
    Dim strPath As String
    Dim UpgradeFileName As String

    Cursor.Current = Cursors.WaitCursor

    ' Only the last character of the version string is tested: a version ending in "i" stops the
    ' check before any network access.
    If Mid(gVersionAkutell, gVersionAkutell.Length, 1) = "i" Then
      MsgBox("Die Updateprüfung kann für Ihre Version mit Individualanpassungen nicht durchgeführt werden!", MsgBoxStyle.Critical, "SIEMI")
      Exit Sub
    End If

    strPath = "https://updates.example/SIEMI/"

    ' The release is scaled to an integer, e.g. gReleaseDB = 2.345 and gSoftware "SIEMI2023" give
    ' "Nachtrag_fuer_SIEMI2023_2345.exe". CInt rounds any remaining fraction.
    UpgradeFileName = "Nachtrag_fuer_" & gSoftware & "_" & CStr(CInt(gReleaseDB * 1000)) & ".exe"

    If Not bolAdmin Then
      ' GetLinkStatus probes the remote file before downloading. A false result is reported as "no
      ' update for this version" rather than as an error.
      If branevo.SIEMI2023.Common.ModuleTools.GetLinkStatus(strPath & UpgradeFileName) Then
        Cursor.Current = Cursors.WaitCursor

        Try
          strDatei = branevo.SIEMI2023.Common.ModuleTools.GetUserDataPath()

          ' An earlier download with the same name is removed first, because DownloadFile with
          ' this overload refuses to overwrite an existing file.
          If File.Exists(strDatei & UpgradeFileName) Then
            File.Delete(strDatei & UpgradeFileName)
          End If
          My.Computer.Network.DownloadFile(strPath & UpgradeFileName, strDatei & UpgradeFileName)

          Dim cmi As New ProcessStartInfo(System.IO.Path.Combine(strDatei, UpgradeFileName), "")
          cmi.UseShellExecute = True
          ' The "runas" verb, together with UseShellExecute, asks Windows for elevation. If the
          ' prompt is declined, Process.Start throws; the Catch reports an update error and the
          ' main window stays open.
          cmi.Verb = "runas"
          Process.Start(cmi)
          Me.Close()

        Catch ex As Exception
          MsgBox("Fehler beim Upaten von SIEMI!", MsgBoxStyle.Critical, "SIEMI")
        End Try
      Else
        MsgBox("Kein Update für die aktuelle Version vorhanden.", MsgBoxStyle.Information, "SIEMI")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Single-instance pattern keyed on "FrmRapporteExportLohn"; the cursor is not reset.
  ''' </summary>
  Private Sub MnuRapporteExportLohn_Click(sender As System.Object, e As System.EventArgs) Handles MnuRapporteExportLohn.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmRapporteExportLohn" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmRapporteExportLohn As New branevo.SIEMI2023.Rapporte.FrmRapporteExportLohn
    frmRapporteExportLohn.MdiParent = Me
    frmRapporteExportLohn.Show()

    MdiFensterDarstellen("")
  End Sub

  ''' <summary>
  ''' Single-instance pattern keyed on "FrmRapporteKostenverteilung"; the cursor is not reset.
  ''' </summary>
  Private Sub MnuRapporteKostenverteilung_Click(sender As System.Object, e As System.EventArgs) Handles MnuRapporteKostenverteilung.Click
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Name = "FrmRapporteKostenverteilung" Then
          MdiChildren(i).Focus()
          Exit Sub
        End If
      Next
    End If

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

    Dim frmRapporteKostenverteilung As New branevo.SIEMI2023.Rapporte.FrmRapporteKostenverteilung
    frmRapporteKostenverteilung.MdiParent = Me
    frmRapporteKostenverteilung.Show()

    MdiFensterDarstellen("")
  End Sub

  ''' <summary>
  ''' Rebuilds the Window menu from the captions of the MDI children. An empty argument lists every
  ''' child; a caption prefix leaves out one matching child. MnuFenster and the toolbar button
  ''' TbFenster are hidden when no entry is added. MnuDrucken becomes visible only if a listed
  ''' caption ends in "LL".
  ''' </summary>
  Public Sub MdiFensterDarstellen(strFensterClosing As String) Implements branevo.SIEMI2023.Common.IFormAction.MdiFensterDarstellen
    Dim i As Short
    Dim MnuScr(0) As String
    Dim bolVst As Boolean = False         'Vorspann für Menü, > 0 Fenster vorhanden
    Dim bolSpe As Boolean = False         'Fenster, welches geschlossen wird, löschen
    MnuDrucken.Visible = False

    If MdiChildren.Length > 0 Then
      MnuFenster.Visible = True
      MnuFenster.Enabled = True
      ' MnuScr starts with one slot and grows with ReDim Preserve, so it ends with one caption per
      ' child, in MdiChildren order.
      For i = 0 To CShort(MdiChildren.Length - 1)
        If i > 0 Then
          ReDim Preserve MnuScr(i)
        End If
        MnuScr(i) = MdiChildren(i).Text
      Next

      Try

        Dim Mnu1ItemMnu As New ToolStripMenuItem()

        Mnu1ItemMnu = MnuFenster
        If Mnu1ItemMnu.Name = "MnuFenster" Then
          If Mnu1ItemMnu.HasDropDownItems Then
            ' Entries are removed from the last index down, so the indices still to be removed
            ' stay valid while the old menu is cleared.
            For i = CShort(Mnu1ItemMnu.DropDownItems.Count - 1) To 0 Step -1
              Mnu1ItemMnu.DropDownItems.RemoveAt(i)
            Next
          End If

          If MnuScr.Length > 0 Then
            For Each scrMenuName As String In MnuScr
              If Information.IsNothing(scrMenuName) = False Then

                ' Only the first caption that starts with strFensterClosing is skipped; bolSpe
                ' then lets any later match through. For example, children "Adressen" and
                ' "Adressen 2" with "Adressen" closing leave only "Adressen 2" in the menu.
                If strFensterClosing Is "" Or Not (Mid(scrMenuName, 1, strFensterClosing.Length) = strFensterClosing) Or bolSpe = True Then
                  Mnu1ItemMnu.DropDownItems.Add(scrMenuName, Nothing, AddressOf MenuItemClicked)
                  bolVst = True
                  Me.Refresh()

                  ' Mid starting at Length-1 for two characters takes the last two, e.g. the
                  ' caption "AuswertungLL" makes the print entry visible.
                  If Mid(scrMenuName, scrMenuName.Length - 1, 2) = "LL" Then
                    MnuDrucken.Visible = True
                  End If
                Else
                  bolSpe = True
                End If
              End If

            Next
          End If
        End If

      Catch ex As NotImplementedException
        MsgBox("Fehler beim Aufbauen des Fenstermenus: " + ex.Message, MsgBoxStyle.Information)
      End Try
    End If

    If bolVst = False Then
      MnuFenster.Visible = False
      MnuFenster.Enabled = False
      TbFenster.Visible = False
    Else
      TbFenster.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Activates the child whose caption equals the clicked entry's text, read late-bound from
  ''' sender. If no caption matches exactly, the last child whose caption begins with that text is
  ''' activated instead.
  ''' </summary>
  Private Sub MenuItemClicked(sender As Object, e As EventArgs)
    Dim FmName As String

    FmName = CType(sender, Object).TExt
    If MdiChildren.Length > 0 Then
      For i = 0 To MdiChildren.Length - 1
        If MdiChildren(i).Text = FmName Then
          MdiChildren(i).Activate()
          Exit Sub
        Else
          ' Children passed over during the exact-match search are repainted.
          MdiChildren(i).Refresh()
        End If
      Next
      For i = MdiChildren.Length - 1 To 0 Step -1
        If Mid(MdiChildren(i).Text, 1, FmName.Length) = FmName Then
          MdiChildren(i).Activate()
          Exit For
        End If
      Next
    End If
  End Sub


  Private Function GetMIDParent(ctrl As System.Windows.Forms.Control) As branevo.SIEMI2023.Common.IFormAction
    Dim frm As branevo.SIEMI2023.Common.IFormAction
    frm = Nothing
    If TypeOf ctrl Is branevo.SIEMI2023.Common.IFormAction Then
      frm = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
    End If
    If ctrl.Parent IsNot Nothing Then
      frm = GetMIDParent(ctrl.Parent)
    End If
    GetMIDParent = frm
  End Function

  ''' <summary>
  ''' When the main window closes, each child is closed first and then DelUserTempPath clears the
  ''' user temp folder. TbFenster_Click does the same while leaving the main window open.
  ''' </summary>
  Private Sub MdiSIEMI_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    If MdiChildren.Length > 0 Then
      For Each SchliessenForm As Form In MdiChildren
        SchliessenForm.Close()
      Next
    End If

    branevo.SIEMI2023.Common.ModuleTools.DelUserTempPath()
  End Sub

  Private Sub TbFenster_Click(sender As System.Object, e As System.EventArgs) Handles TbFenster.Click
    If MdiChildren.Length > 0 Then
      For Each SchliessenForm As Form In MdiChildren
        SchliessenForm.Close()
      Next
    End If

    branevo.SIEMI2023.Common.ModuleTools.DelUserTempPath()
  End Sub

  ''' <summary>
  ''' Prints all pages of the first report preview found among children named FrmViewControlLL or
  ''' FrmViewControlLL2. The handler stops after that one preview, so other open previews are not
  ''' printed.
  ''' </summary>
  Private Sub MnuDrucken_Click(sender As System.Object, e As System.EventArgs) Handles MnuDrucken.Click
    If MdiChildren.Length > 0 Then
      For Each DrucckenForm As Form In MdiChildren
        If DrucckenForm.Name = "FrmViewControlLL" Or DrucckenForm.Name = "FrmViewControlLL2" Then
          For Each ctr As Control In DrucckenForm.Controls
            If ctr.Name = "ListLabelPreviewControl1" Then
              TryCast(ctr, combit.Reporting.ListLabelPreviewControl).PrintAllPages(False)
              Exit Sub
            End If
          Next
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Adapts the invoice-export menu entries to the interface number in gSchnittstelle. Cases 0 and
  ''' 2 show all entries; case 4 hides the debtor entry and relabels the two Fibu entries; case 7
  ''' shows the debtor and payment entries. Any value outside 0 to 7 leaves the menu as it was.
  ''' </summary>
  Public Sub AnzeigeSchnittstelle() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeSchnittstelle

    Select Case gSchnittstelle
      Case 0
        MnuFakExpDebi.Text = "Leistungen in &Debi buchen"
        MnuFakExpFibu.Visible = True
        MnuFakExpFibuZah.Visible = True
        MnuFakExpLinie.Visible = True
      Case 1
        MnuFakExpDebi.Text = "Topal &Debitoren buchen"
        MnuFakExpFibu.Visible = False
        MnuFakExpFibuZah.Visible = False
        MnuFakExpLinie.Visible = False
      Case 2
        MnuFakExpDebi.Text = "Leistungen in &Debi buchen"
        MnuFakExpFibu.Visible = True
        MnuFakExpFibuZah.Visible = True
        MnuFakExpLinie.Visible = True
      Case 3
        MnuFakExpDebi.Text = "Infoniqa ONE 50 TAF &Debitoren exportieren"
        MnuFakExpFibu.Visible = False
        MnuFakExpFibuZah.Visible = False
        MnuFakExpLinie.Visible = False
      Case 4
        MnuFakExpFibu.Text = "Sage 200 &Fibu exportieren"
        MnuFakExpFibuZah.Text = "Sage 200 &Zahlungen exportieren"
        MnuFakExpFibu.Visible = True
        MnuFakExpFibuZah.Visible = True
        MnuFakExpLinie.Visible = False
        MnuFakExpDebi.Visible = False
      Case 5
        MnuFakExpDebi.Text = "Abacus &Debitoren exportieren"
        MnuFakExpFibu.Visible = False
        MnuFakExpFibuZah.Visible = False
        MnuFakExpLinie.Visible = False
      Case 6
        MnuFakExpDebi.Text = "Pharos &Debitoren exportieren"
        MnuFakExpFibu.Visible = False
        MnuFakExpFibuZah.Visible = False
        MnuFakExpLinie.Visible = False
      Case 7
        MnuFakExpDebi.Text = "Buspro &Debitoren exportieren"
        MnuFakExpFibuZah.Text = "Buspro &Zahlungen exportieren"
        MnuFakExpDebi.Visible = True
        MnuFakExpFibuZah.Visible = True
        MnuFakExpFibu.Visible = False
        MnuFakExpLinie.Visible = False
    End Select

  End Sub

  ''' <summary>
  ''' The four entries of myArrColorBackColor are alpha, red, green and blue, in FromArgb's order.
  ''' The startup code fills them from the registry values BackColorA to BackColorB, defaulting to
  ''' 255, 240, 251, 255.
  ''' </summary>
  Public Sub AnzeigeFarbe() Implements branevo.SIEMI2023.Common.IFormAction.AnzeigeFarbe
    Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    ToolStrip1.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

    Mnu1.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
  End Sub

End Class
