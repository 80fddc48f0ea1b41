Imports Xunit
Imports branevo.SIEMI2023.Common
Imports SIEMI2023

''' <summary>
''' The main window after the login, and the access rights it gives (Zugriffsrechte, MenuSperren,
''' MenuFreigeben): the user's status rows in mStatusFunktion2 and the product line SIEMI_Linie.
''' </summary>
Public Class MdiSIEMITests

    <Fact>
    Public Sub HauptfensterOeffnetNachDemLogin()
        Anmelden()
        gSIEMI_Linie = 0
        Sql("DELETE FROM mLogin")
        Sql("UPDATE mFirma2012 SET UID = 'CHE-123.456.788'")
        ' Cleared so the assertion below proves that Show reads the UID from the company row.
        gUIDNummer = Nothing
        Using frm As New MdiSIEMI
            frm.Show()
            Application.DoEvents()
            ' Shown reads the company (product line 0 of the seed, its UID for the QR bill) and the user's rights.
            Assert.Equal("SIEMI 2023 - " & gFirmaName, frm.Text)
            Assert.Equal("CHE-123.456.788", gUIDNummer)
            ' The second status label shows the logged-in user's name.
            Assert.Equal("Admin", Feld(Of StatusStrip)(frm, "StatusStrip1").Items("ToolStripStatusLabel2").Text)
            Assert.True(Menu(frm, "MnuAdressen").Enabled)
            Assert.True(Menu(frm, "TblAdressen").Enabled)
            Assert.True(Menu(frm, "MnuExtAdmin").Enabled)
            ' mLogin was emptied above, so this single row is the one written by showing this
            ' window.
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mLogin WHERE BenutzerName = 'Admin'")))
        End Using
    End Sub

    <Fact>
    Public Sub ProduktlinieGibtFakturenUndPendenzenFrei()
        Anmelden()

        gSIEMI_Linie = 0
        Using frm As New MdiSIEMI
            Assert.False(Menu(frm, "MnuFakturen").Enabled)
            Assert.False(Menu(frm, "MnuFakturen").Available)
            Assert.False(Menu(frm, "MnuRapportePendenzenliste").Available)
            Assert.False(Menu(frm, "MnuRapporteExportLohn").Available)
            Assert.True(Menu(frm, "MnuAdressen").Enabled)
        End Using

        gSIEMI_Linie = 3
        Using frm As New MdiSIEMI
            Assert.True(Menu(frm, "MnuFakturen").Enabled)
            Assert.True(Menu(frm, "MnuFakturen").Available)
            Assert.True(Menu(frm, "MnuRapportePendenzenliste").Enabled)
            Assert.True(Menu(frm, "TblPendenzen").Enabled)
            Assert.True(Menu(frm, "MnuRapporteExportLohn").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StatusGibtNurFreigegebeneMenusFrei()
        Anmelden()
        gSIEMI_Linie = 3
        Sql("DELETE FROM mStatusFunktion2 WHERE StatusId = 2")
        For Each strMenu In {"MnuDatei", "MnuStammdaten", "MnuAdressen", "MnuBenutzer"}
            ' Flag 1 grants a menu and flag 0 withholds it. Only these four menus get rows, so
            ' MnuProjekte and MnuFakturen have none and end up disabled. @p0 is the menu name, @p1
            ' the flag.
            Sql("INSERT INTO mStatusFunktion2 (StatusId, FirmaId, MenuId, StatusFlag) SELECT 2, 1, MenuId, @p1 FROM mMenu2 WHERE MenuName = @p0",
                strMenu, If(strMenu = "MnuBenutzer", "0", "1"))
        Next
        ' The globals stand for the logged-in status, so the window constructed next takes status
        ' 2's rights without another login.
        gStatus = 2
        gStatusName = "Benutzer"

        Using frm As New MdiSIEMI
            Assert.True(Menu(frm, "MnuAdressen").Enabled)
            Assert.False(Menu(frm, "MnuBenutzer").Enabled)
            Assert.False(Menu(frm, "MnuProjekte").Enabled)
            Assert.False(Menu(frm, "MnuFakturen").Enabled)
            Assert.False(gEigeneDaten)
        End Using
    End Sub

    <Fact>
    Public Sub ErfassungsstationUndAlteVersionSperren()
        Anmelden()
        gSIEMI_Linie = 3
        gSIEMIStation = True
        Using frm As New MdiSIEMI
            Assert.False(Menu(frm, "MnuMitarbeiter").Enabled)
            Assert.False(Menu(frm, "MnuFakturen").Enabled)
            Assert.True(Menu(frm, "MnuProjekte").Enabled)
        End Using

        gSIEMIStation = False
        ' An older database version locks master data and report editing, while the file menu
        ' stays enabled.
        gVersionDB = "2020"
        Using frm As New MdiSIEMI
            Assert.False(Menu(frm, "MnuStammdaten").Enabled)
            Assert.False(Menu(frm, "MnuRapporteBearbeiten").Enabled)
            Assert.True(Menu(frm, "MnuDatei").Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("MnuRapporteBearbeiten", "FrmRapporteUebersicht", "SeiteGeaendert")>
    <InlineData("MnuRapportePendenzenliste", "FrmRapportePendenzenListe", "Seite1Geaendert")>
    Public Sub BeendenMitUngespeicherterEingabeFragtEinmal(strMenu As String, strFenster As String, strGeaendert As String)
        Anmelden()
        ' The task list: product line 3, and one employee besides ADMIN (employed 0 % this year, so
        ' the unregistered licence's staff count is not exceeded).
        Sql("UPDATE mFirma2012 SET SIEMI_Linie = 3")
        Sql("DELETE FROM mMitarbeiter WHERE MitarbeiterId = 31001")
        Sql("DELETE FROM mMitarbeiterSollIst WHERE MitarbeiterId = 31001")
        Sql("INSERT INTO mMitarbeiter (MitarbeiterId, FirmaId, AdressenId, Kurzzeichen, Status) VALUES (31001, 1, 1, 'BEE', '0')")
        Sql("INSERT INTO mMitarbeiterSollIst (MitarbeiterId, FirmaId, GJahr, Anstellung) VALUES (31001, 1, @p0, 0)", CStr(Date.Today.Year))
        Sql("DELETE FROM mLogin")
        ' Not in a Using block: the test expects the window to close itself, and Finally disposes
        ' it in any case.
        Dim frm As New MdiSIEMI
        frm.Show()
        Menu(frm, strMenu).PerformClick()
        ' An entry is being made (as a typed field does) and not saved.
        Dim fenster = frm.MdiChildren.Single(Function(f) f.Name = strFenster)
        ' The private change handler is invoked by reflection with no arguments, which marks the
        ' child as holding unsaved input.
        fenster.GetType().GetMethod(strGeaendert, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fenster, Nothing)
        ' The timer lambda captures antwort, so changing it before the second click changes the
        ' answer given. Setting DialogResult on a modal box closes it; intFragen counts the boxes
        ' answered.
        Dim antwort = DialogResult.Cancel, intFragen = 0
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       intFragen += 1
                                       f.DialogResult = antwort
                                   Next
                               End Sub
        ' Once the main window is gone the program drops errors (My.MyApplication); so does the test.
        Dim fehler As Threading.ThreadExceptionEventHandler = Sub(s, e)
                                                               End Sub
        ' An empty handler swallows thread exceptions raised after the main window is gone, so
        ' they cannot end the test run.
        AddHandler Application.ThreadException, fehler
        timer.Start()
        Try
            ' Abbrechen keeps the program open.
            Menu(frm, "MnuBeenden").PerformClick()
            ' One question for the whole close. Cancel leaves the child window and the login row
            ' in place.
            Assert.Equal(1, intFragen)
            Assert.False(fenster.IsDisposed)
            Assert.Equal(1, CInt(Wert("SELECT COUNT(*) FROM mLogin")))
            ' No ends it after one question.
            antwort = DialogResult.No
            Menu(frm, "MnuBeenden").PerformClick()
            ' No gives one more question only, then the window is disposed and its login row
            ' removed.
            Assert.Equal(2, intFragen)
            Assert.True(frm.IsDisposed)
            Assert.Equal(0, CInt(Wert("SELECT COUNT(*) FROM mLogin")))
        Finally
            timer.Dispose()
            RemoveHandler Application.ThreadException, fehler
            frm.Dispose()
            Sql("UPDATE mFirma2012 SET SIEMI_Linie = 0")
            Sql("DELETE FROM mMitarbeiter WHERE MitarbeiterId = 31001")
            Sql("DELETE FROM mMitarbeiterSollIst WHERE MitarbeiterId = 31001")
        End Try
    End Sub

    ''' <summary>
    ''' The update button when an update is listed but its download fails: the program's own error
    ''' message shows instead of the error leaving the click. The update server is a stand-in
    ''' registered for the update address: it answers the check, then the download finds no connection.
    ''' </summary>
    <Fact>
    Public Sub UpdateMitFehlgeschlagenemDownloadMeldetDenFehler()
        Anmelden()
        gSIEMI_Linie = 0
        ' The registration is process-wide: every WebRequest.Create for this prefix now goes
        ' through the UpdateServer instance.
        Net.WebRequest.RegisterPrefix("https://updates.example/", New UpdateServer)
        Dim strText As String = ""
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(MessageBox)).ToList()
                                       ' Joins the body text of every box closed during the click,
                                       ' so a second message would make the equality below fail.
                                       strText &= CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                       f.Close()
                                   Next
                               End Sub
        Using frm As New MdiSIEMI
            timer.Start()
            Try
                Menu(frm, "TblUpdate").PerformClick()
            Finally
                timer.Dispose()
            End Try
            ' The exact message proves the download's WebException was handled inside the click
            ' handler.
            Assert.Equal("Fehler beim Upaten von SIEMI!", strText)
        End Using
    End Sub

    ''' <summary>The update server: the check's request gets an answer, a download's request no connection.</summary>
    Private Class UpdateServer
        Implements Net.IWebRequestCreate

        ''' <summary>
        ''' False until the first Create. The first request, the update check, succeeds; every later
        ''' request on this instance throws ConnectFailure.
        ''' </summary>
        Private bolGeprueft As Boolean

        Public Function Create(uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            If bolGeprueft Then Throw New Net.WebException("Keine Verbindung", Net.WebExceptionStatus.ConnectFailure)
            bolGeprueft = True
            ' GetUninitializedObject builds the request without running any constructor, so no URI
            ' or connection is set up.
            Return CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Anfrage)), Net.WebRequest)
        End Function

        Private Class Anfrage
            Inherits Net.HttpWebRequest
            ''' <summary>
            ''' Present only because the base type needs a constructor; creation through
            ''' GetUninitializedObject never runs it.
            ''' </summary>
            Protected Sub New()
                MyBase.New(Nothing, Nothing)
            End Sub
            ''' <summary>
            ''' Overridden as auto-properties, so values set on the uninitialized request are stored
            ''' here instead of in base state.
            ''' </summary>
            Public Overrides Property Proxy As Net.IWebProxy
            Public Overrides Property Credentials As Net.ICredentials
            Public Overrides Function GetResponse() As Net.WebResponse
                ' The response is created without a constructor in the same way.
                Return CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Antwort)), Net.WebResponse)
            End Function
        End Class

        Private Class Antwort
            Inherits Net.HttpWebResponse
            Protected Sub New()
                MyBase.New(Nothing, Nothing)
            End Sub
            ''' <summary>
            ''' A no-op, so closing the uninitialized response touches no base state.
            ''' </summary>
            Public Overrides Sub Close()
            End Sub
        End Class
    End Class

End Class
