Imports Xunit
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

''' <summary>
''' The master-data lists that the main window computes itself (Auswertungen > Stammdaten, Datei >
''' Firma, Loginliste): chosen from the menu after the login; the rows are read from the report
''' viewer's preview.
''' </summary>
Public Class ListenMenueTests

    ''' <summary>
    ''' Chooses the menu entry; returns the preview of the viewer it opened ("" when none) and in
    ''' strMeldung the text of a message box it showed.
    ''' </summary>
    Private Shared Function Liste(frm As MdiSIEMI, strMenu As String, ByRef strMeldung As String) As String
        ' Snapshot of the MDI children before the click, so the viewer picked below is the one
        ' this click opened and not one left open by an earlier call on the same window.
        Dim vorher = frm.MdiChildren.ToList()
        Dim text As String = ""
        ' A WinForms timer ticks on the UI thread even while a message box runs its own modal
        ' loop. It can therefore read and close a box that would otherwise block PerformClick. It
        ' polls every 200 ms.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' A message box form is recognized by its type being nested in
                                   ' MessageBox. The list is copied first because Close changes
                                   ' Application.OpenForms during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       ' The private field msgbox_text holds the box's body. When
                                       ' reflection finds no such field, the caption is used
                                       ' instead. Text from several boxes is joined in the order
                                       ' they were closed.
                                       Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       text &= If(fld IsNot Nothing, CStr(fld.GetValue(f)), f.Text)
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            ' PerformClick raises no Click on a disabled item, so this assertion names the menu
            ' entry at once instead of failing later with an empty preview.
            Assert.True(Menu(frm, strMenu).Enabled, strMenu)
            Menu(frm, strMenu).PerformClick()
            Application.DoEvents()
        Finally
            ' Stopped in Finally so that a failed assertion leaves no timer running to close
            ' message boxes belonging to later tests.
            timer.Stop()
            timer.Dispose()
        End Try
        ' text starts as "", so strMeldung is "" when no box appeared.
        strMeldung = text
        ' When the click only showed a message, as with an empty mSollZeit table, no new viewer
        ' exists and "" is returned.
        Dim viewer = frm.MdiChildren.OfType(Of FrmViewControlLL)().FirstOrDefault(Function(v) Not vorher.Contains(v))
        Return If(viewer Is Nothing, "", Vorschau(viewer))
    End Function

    ''' <summary>
    ''' Depth-first search of the control tree for the preview control. It matches by type name, so
    ''' the test needs no reference to that control's assembly. It returns Nothing when a branch has
    ''' no preview, so the search moves on to the next sibling.
    ''' </summary>
    Private Shared Function Vorschau(ctl As Control) As String
        For Each c As Control In ctl.Controls
            If c.GetType().Name = "ListLabelPreviewControl" Then
                ' FileName is read late-bound. Backslashes become the platform separator before
                ' the preview file's whole text is read.
                Return File.ReadAllText(CStr(CallByName(c, "FileName", CallType.Get)).Replace("\"c, Path.DirectorySeparatorChar))
            End If
            ' A preview file with empty content returns "", which is not Nothing, so the search
            ' stops there too.
            Dim strText As String = Vorschau(c)
            If strText IsNot Nothing Then Return strText
        Next
        Return Nothing
    End Function

    ''' <summary>The values of one column of the first table in a preview, in row order.</summary>
    Private Shared Function Spalte(strVorschau As String, strSpalte As String) As String()
        ' Splits on CRLF or LF, skips to the first "Table:" line, and takes the following lines
        ' that start with two spaces up to the first one that doesn't. Each line loses the indent
        ' and is split on tab. For example, "  Code" & vbTab & "Text" becomes {"Code", "Text"}.
        Dim zeilen = strVorschau.Split({vbCrLf, vbLf}, StringSplitOptions.None).SkipWhile(Function(z) Not z.StartsWith("Table:")).Skip(1).
            TakeWhile(Function(z) z.StartsWith("  ")).Select(Function(z) z.Substring(2).Split(vbTab(0))).ToList()
        ' Row 0 is the header. A missing column gives -1, and z(-1) throws. A preview without
        ' table lines makes zeilen(0) throw.
        Dim i As Integer = Array.IndexOf(zeilen(0), strSpalte)
        ' Values stay strings, so numbers are compared as text, e.g. "168".
        Return zeilen.Skip(1).Select(Function(z) z(i)).ToArray()
    End Function

    ''' <summary>
    ''' Logs in; the report projects are found beside the documents folder (SIEMI2023/src). Shown,
    ''' the window reads the company's own product line; a licensed line is tried on a window not shown.
    ''' </summary>
    Private Shared Function Hauptfenster(intLinie As Integer) As MdiSIEMI
        Anmelden()
        ' Set before New: the product-line tests show that menu availability is already fixed when
        ' the window is constructed, before any Show.
        gSIEMI_Linie = intLinie
        ' GetFullPath collapses the four ".." segments above the test binaries into one absolute
        ' path.
        Dim strSrc As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src"))
        ' With no WHERE clause, every company row gets this documents path. @p0 is bound to the
        ' argument that follows the statement.
        Sql("UPDATE mFirma2012 SET PfadDokumente = @p0", strSrc & "\Dokumente\")
        ' Without earlier logins, the shown window writes the only row, for Admin, which
        ' Loginliste_AnmeldungenDieserFirmaUndVersion relies on.
        Sql("DELETE FROM mLogin")
        Dim frm As New MdiSIEMI
        If intLinie = 0 Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub Sollzeiten_NachCodeOderMeldung()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Sql("DELETE FROM mSollZeit")
            Assert.Equal("", Liste(frm, "MnuAusStaSoll", strMeldung))
            Assert.Equal("Keine Sollzeiten vorhanden!", strMeldung)
            ' Rows are inserted in reverse code order, so getting LS1 before LS2 shows that the
            ' list sorts by code. Month1 follows its row: 168, 160.
            Sql("INSERT INTO mSollZeit (SollZeitCode, FirmaId, Month1, Month12) VALUES ('LS2', 1, 160, 150), ('LS1', 1, 168, 152)")
            Dim strVorschau = Liste(frm, "MnuAusStaSoll", strMeldung)
            Assert.Equal({"LS1", "LS2"}, Spalte(strVorschau, "SollZeitCode"))
            Assert.Equal({"168", "160"}, Spalte(strVorschau, "Month1"))
        End Using
    End Sub

    <Fact>
    Public Sub Textkonserven_NachCode()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Sql("DELETE FROM mTextkonserven")
            ' LGRUSS is inserted before LDANK, so the expected order again comes from sorting by
            ' code.
            Sql("INSERT INTO mTextkonserven (Code, Text, FirmaId) VALUES ('LGRUSS', 'Freundliche Grüsse', 1), ('LDANK', 'Besten Dank', 1)")
            Dim strVorschau = Liste(frm, "MnuAusStaText", strMeldung)
            Assert.Equal({"LDANK", "LGRUSS"}, Spalte(strVorschau, "Code"))
            Assert.Equal({"Besten Dank", "Freundliche Grüsse"}, Spalte(strVorschau, "Text"))
        End Using
    End Sub

    <Fact>
    Public Sub Waehrungen_NurFremdwaehrungenDerFirma()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Sql("DELETE FROM mWaehrung WHERE WaehrungId > 1")
            ' EUR belongs to company 1 and USD to company 2. Only EUR may appear.
            Sql("INSERT INTO mWaehrung (WaehrungFlag, FirmaId, Code, Faktor) VALUES (0, 1, 'EUR', 0.95), (0, 2, 'USD', 0.9)")
            ' The company's own currency (flag 1, CHF) and another company's currency stay out.
            Assert.Equal({"EUR"}, Spalte(Liste(frm, "MnuAusStaWaehrung", strMeldung), "Code"))
        End Using
    End Sub

    <Fact>
    Public Sub MwstCodes_DerFirma()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Sql("DELETE FROM dMWST")
            ' Row 3 belongs to company 2. The names are sorted before comparing because the list's
            ' row order is not asserted.
            Sql("INSERT INTO dMWST (MWSTCode, Satz, FirmaId, Bezeichnung) VALUES (1, 8.1, 1, 'Normalsatz'), (2, 2.6, 1, 'reduziert'), (3, 7.7, 2, 'andere Firma')")
            Dim strVorschau = Liste(frm, "MnuAusStaMWST", strMeldung)
            Assert.Equal({"Normalsatz", "reduziert"}, Spalte(strVorschau, "Bezeichnung").OrderBy(Function(s) s).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Benutzer_MitKurzzeichenUndStatus()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Dim strVorschau = Liste(frm, "MnuAusStaBen", strMeldung)
            ' Looks up Admin's row by position because other users may exist. Kurzzeichen and
            ' StatusName are then read from the same row index.
            Dim i As Integer = Array.IndexOf(Spalte(strVorschau, "BenutzerName"), "Admin")
            Assert.Equal("ADMIN", Spalte(strVorschau, "Kurzzeichen")(i))
            Assert.Equal("Admin", Spalte(strVorschau, "StatusName")(i))
        End Using
    End Sub

    <Fact>
    Public Sub Zugriffsrechte_DerFirmaMitMenunamen()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Sql("DELETE FROM mStatusFunktion2 WHERE StatusId = 2")
            ' Status 2 gets MnuBenutzer in company 1 (flag 0) and MnuAdressen in company 2 (flag
            ' 1). Only the first may be listed.
            Sql("INSERT INTO mStatusFunktion2 (StatusId, FirmaId, MenuId, StatusFlag) SELECT 2, 1, MenuId, 0 FROM mMenu2 WHERE MenuName = 'MnuBenutzer'")
            Sql("INSERT INTO mStatusFunktion2 (StatusId, FirmaId, MenuId, StatusFlag) SELECT 2, 2, MenuId, 1 FROM mMenu2 WHERE MenuName = 'MnuAdressen'")
            Dim strVorschau = Liste(frm, "MnuAusStaZugriff", strMeldung)
            Dim status = Spalte(strVorschau, "StatusId")
            Dim anzeige = Spalte(strVorschau, "Anzeige")
            ' The rights of status 2 in this company only, named by their menu entry.
            Assert.Equal({"Benutzer"}, Enumerable.Range(0, status.Length).Where(Function(i) status(i) = "2").Select(Function(i) anzeige(i)).ToArray())
            ' The row count equals all company-1 rows of any status. So no company-2 right appears
            ' and no company-1 right is dropped.
            Assert.Equal(CInt(Wert("SELECT COUNT(*) FROM mStatusFunktion2 WHERE FirmaId = 1")), status.Length)
        End Using
    End Sub

    <Fact>
    Public Sub Pendenzarten_ErstAbProduktlinie2()
        Dim strMeldung As String = ""
        Anmelden()
        Sql("DELETE FROM mPendenzArten")
        ' Inserted out of alphabetical order; the list is expected sorted by Art.
        Sql("INSERT INTO mPendenzArten (Art, Status) VALUES ('Steuererklärung', '0'), ('Buchhaltung', '0')")
        Using frm = Hauptfenster(0)
            Assert.False(Menu(frm, "MnuAusStaPendenzArten").Available)
        End Using
        Using frm = Hauptfenster(3)
            Assert.Equal({"Buchhaltung", "Steuererklärung"}, Spalte(Liste(frm, "MnuAusStaPendenzArten", strMeldung), "Art"))
        End Using
    End Sub

    <Fact>
    Public Sub Gruppenlisten_ZaehlenAdressenUndProjekteJeGruppe()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            ' A group is a letter at its position in the group string of the address or project.
            Sql("DELETE FROM mAdressenGruppen")
            Sql("INSERT INTO mAdressenGruppen (Code, Beschreibung, FirmaID) VALUES ('01A', 'Kunden', 1), ('02B', 'Lieferanten', 1), ('03C', 'Leer', 1)")
            ' Groups of all other addresses are blanked so that only the three test rows, in the
            ' reserved ID range 20000–20999, are counted.
            Sql("UPDATE mAdressen SET Adressengruppen = '' WHERE AdressenId < 20000 OR AdressenId > 20999")
            Sql("DELETE FROM mAdressen WHERE AdressenId BETWEEN 20000 AND 20999")
            Sql("INSERT INTO mAdressen (AdressenId, FirmaId, SpracheId, Suchschluessel, Name, Adressengruppen) VALUES (20001, 1, 1, 'LIS-A', 'A', 'A'), (20002, 1, 1, 'LIS-B', 'B', 'AB'), (20003, 1, 1, 'LIS-C', 'C', '.B')")
            Dim strVorschau = Liste(frm, "MnuAusStaAdrGru", strMeldung)
            Assert.Equal({"01A", "02B", "03C"}, Spalte(strVorschau, "Code"))
            ' Code 01A checks letter A at position 1: 'A' and 'AB' count, giving 2. Code 02B
            ' checks B at position 2: 'AB' and '.B' count, giving 2. No address has C at position
            ' 3, giving 0.
            Assert.Equal({"2", "2", "0"}, Spalte(strVorschau, "Anzahl"))

            Sql("DELETE FROM mProjekteGruppen")
            Sql("INSERT INTO mProjekteGruppen (Code, Beschreibung, FirmaID) VALUES ('01A', 'Intern', 1), ('02B', 'Extern', 1)")
            Sql("UPDATE mProjekte SET ProjekteGruppen = '' WHERE ProjekteId < 20000 OR ProjekteId > 20999")
            Sql("DELETE FROM mProjekte WHERE ProjekteId BETWEEN 20000 AND 20999")
            Sql("INSERT INTO mProjekte (ProjekteId, FirmaId, ProjekteCode, AdressenId, ProjekteGruppen) VALUES (20001, 1, 'LIS-P1', 20001, 'A'), (20002, 1, 'LIS-P2', 20002, 'A.')")
            strVorschau = Liste(frm, "MnuAusStaProGru", strMeldung)
            Assert.Equal({"01A", "02B"}, Spalte(strVorschau, "Code"))
            ' 01A: 'A' and 'A.' both have A at position 1, giving 2. 02B: 'A.' has '.' at position
            ' 2 and 'A' has no position 2, giving 0.
            Assert.Equal({"2", "0"}, Spalte(strVorschau, "Anzahl"))
        End Using
    End Sub

    <Fact>
    Public Sub Firma_DerAngemeldetenFirma()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            Dim strVorschau = Liste(frm, "MnuAusDatFirma", strMeldung)
            Assert.Equal({"1"}, Spalte(strVorschau, "FirmaId"))
            Assert.Equal({"2023"}, Spalte(strVorschau, "Version"))
            ' The unregistered company carries no user count.
            Assert.Contains("  intMaxUsers = 0", strVorschau.Split(vbLf(0)).Select(Function(z) z.TrimEnd(vbCr(0))))
        End Using
    End Sub

    <Fact>
    Public Sub Loginliste_AnmeldungenDieserFirmaUndVersion()
        Dim strMeldung As String = ""
        Using frm = Hauptfenster(0)
            ' Keeps the Admin row that the shown window wrote.
            Sql("DELETE FROM mLogin WHERE BenutzerName <> 'Admin'")
            ' Beside one matching login, one row has another product value and one belongs to
            ' company 2.
            Sql("INSERT INTO mLogin (StartZeit, Produkt, BenutzerName, FirmaId, MitarbeiterId) VALUES (GETDATE(), 'SIEMI2023', 'Bea', 1, 1), (GETDATE(), 'SIEMI2019', 'Alt', 1, 1), (GETDATE(), 'SIEMI2023', 'Fremd', 2, 1)")
            Dim strVorschau = Liste(frm, "MnuAusLogin", strMeldung)
            ' Logins of another version or company stay out; sorted by user name.
            Assert.Equal({"Admin", "Bea"}, Spalte(strVorschau, "BenutzerName"))
            ' Both listed rows use MitarbeiterId 1, so ADMIN twice shows the abbreviation comes
            ' from the employee, not from the user name.
            Assert.Equal({"ADMIN", "ADMIN"}, Spalte(strVorschau, "Kurzzeichen"))
            ' Removes the inserted logins so later tests that count mLogin rows see only Admin.
            Sql("DELETE FROM mLogin WHERE BenutzerName <> 'Admin'")
        End Using
    End Sub

End Class
