' Menu handlers of the MDI main window for the billing menu and the master-data evaluation menu.
' Window handlers scan MdiChildren by form name and focus a match if there is one. Otherwise they
' create the form as an MDI child, show it and call MdiFensterDarstellen with an empty string.
' Report handlers read rows from the database at myConnectionString into a DataSet and fill the
' parallel strField/strValue arrays with header variables. They then call AuswertungLLGo directly
' when Ctrl was held, or open a FrmViewControlLL child and pass the GetAuswertung layout path to
' MdiFensterDarstellen. Globals such as gFirma, gFirmaName, gSchnittstelle and gVersionDB choose
' the data and the form variant, and the shared bolDesign and viewForm are overwritten by each
' report handler that sets them.
Imports System.ComponentModel
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.IO
Imports HashEncryption
Imports branevo.SIEMI2023.Common
Imports TOPAL_SAPI

Partial Public Class MdiSIEMI
    Inherits Form
    Implements branevo.SIEMI2023.Common.IFormAction

#Region "Rapportwesen"

    ''' <summary>
    ''' Opens the debtor invoice export window for the interface in gSchnittstelle: 1 Topal, 3 TAF,
    ''' 5 Abacus, 6 Pharos, 7 Buspro. Every other value, for example 2 or 4, falls through to the
    ''' generic Rapporte.FrmFakturenExportDebi. Only one of the six form locals is assigned on any
    ''' call.
    ''' </summary>
    Private Sub MnuFakExpDebi_Click(sender As Object, e As EventArgs) Handles MnuFakExpDebi.Click
        Dim intIndex As Integer
        Dim frmFakturenExportDebi As branevo.SIEMI2023.Rapporte.FrmFakturenExportDebi
        Dim frmFakturenExportDebit As FrmFakturenExportDebiTopal
        Dim frmFakturenExportDebiTaf As FrmFakturenExportDebiTAF
        Dim frmFakturenExportAbacus As FrmFakturenAbacus
        Dim frmFakturenExportPharos As FrmFakturenExportPharos
        Dim frmFakturenExportDebiBuspro As FrmFakturenExportDebiBuspro

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                ' The names of every debtor-export variant are checked, so at most one such window
                ' exists whatever the interface setting; the match is on Form.Name.
                If Me.MdiChildren(intIndex).Name = "FrmFakturenExportDebi" Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportDebiTopal" Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportDebiTAF" _
                    Or Me.MdiChildren(intIndex).Name = "FrmFakturenAbacus" Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportPharos" _
                    Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportDebiBuspro" Then
                    ' Returning here also skips the cursor change and the MdiFensterDarstellen
                    ' call, so an existing window is only brought forward.
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        ' The AppStarting cursor is shown while the form's constructor and Show run, and it is
        ' reset to Default at the end of the handler.
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        If gSchnittstelle = 1 Then
            frmFakturenExportDebit = New FrmFakturenExportDebiTopal()
            frmFakturenExportDebit.MdiParent = Me
            frmFakturenExportDebit.Show()
        ElseIf gSchnittstelle = 3 Then
            frmFakturenExportDebiTaf = New FrmFakturenExportDebiTAF
            frmFakturenExportDebiTaf.MdiParent = Me
            frmFakturenExportDebiTaf.Show()
        ElseIf gSchnittstelle = 5 Then
            frmFakturenExportAbacus = New FrmFakturenAbacus()
            frmFakturenExportAbacus.MdiParent = Me
            frmFakturenExportAbacus.Show()
        ElseIf gSchnittstelle = 6 Then
            frmFakturenExportPharos = New FrmFakturenExportPharos
            frmFakturenExportPharos.MdiParent = Me
            frmFakturenExportPharos.Show()
        ElseIf gSchnittstelle = 7 Then
            frmFakturenExportDebiBuspro = New FrmFakturenExportDebiBuspro()
            frmFakturenExportDebiBuspro.MdiParent = Me
            frmFakturenExportDebiBuspro.Show()
        Else
            frmFakturenExportDebi = New branevo.SIEMI2023.Rapporte.FrmFakturenExportDebi
            frmFakturenExportDebi.MdiParent = Me
            frmFakturenExportDebi.Show()
        End If
        ' Window handlers pass an empty string here, whereas the report handlers below pass the
        ' layout path of the report they opened.
        Me.MdiFensterDarstellen("")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Opens the payment export window: 4 gives the Sage200 form, 7 the Buspro form, and anything
    ''' else the generic form. Value 4 gets its own form here but the generic form in the debtor
    ''' export handler above, so a new interface value has to be handled in both handlers.
    ''' </summary>
    Private Sub MnuFakExpFibuZah_Click(sender As Object, e As EventArgs) Handles MnuFakExpFibuZah.Click
        Dim intIndex As Integer
        Dim frmFakturenExportFibuZah As branevo.SIEMI2023.Rapporte.FrmFakturenExportFibuZahlungen
        Dim frmFakturenExportFibuZah3 As FrmFakturenExportFibuZahlungenSage200
        Dim frmFakturenExportFibuZah4 As FrmFakturenExportFibuZahlungenBuspro

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                ' All three variant names are checked, so at most one payment export window exists
                ' whichever interface is configured.
                If Me.MdiChildren(intIndex).Name = "FrmFakturenExportFibuZahlungen" Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportFibuZahlungenSage200" _
                    Or Me.MdiChildren(intIndex).Name = "FrmFakturenExportFibuZahlungenBuspro" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        If gSchnittstelle = 4 Then
            frmFakturenExportFibuZah3 = New FrmFakturenExportFibuZahlungenSage200()
            frmFakturenExportFibuZah3.MdiParent = Me
            frmFakturenExportFibuZah3.Show()
        ElseIf gSchnittstelle = 7 Then
            frmFakturenExportFibuZah4 = New FrmFakturenExportFibuZahlungenBuspro()
            frmFakturenExportFibuZah4.MdiParent = Me
            frmFakturenExportFibuZah4.Show()
        Else
            frmFakturenExportFibuZah = New branevo.SIEMI2023.Rapporte.FrmFakturenExportFibuZahlungen
            frmFakturenExportFibuZah.MdiParent = Me
            frmFakturenExportFibuZah.Show()
        End If

        Me.MdiFensterDarstellen("")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Single-instance opener for the invoice deferral window. The string compared must equal the
    ''' Name the form actually carries; otherwise every click opens another copy.
    ''' </summary>
    Private Sub MnuFakZur_Click(sender As Object, e As EventArgs) Handles MnuFakZur.Click
        Dim intIndex As Integer
        Dim frmFakturenZurueckstellen As branevo.SIEMI2023.Rapporte.FrmFakturenZurueckstellen

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmFakturenZurueckstellen" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmFakturenZurueckstellen = New branevo.SIEMI2023.Rapporte.FrmFakturenZurueckstellen
        frmFakturenZurueckstellen.MdiParent = Me
        frmFakturenZurueckstellen.Show()
        Me.MdiFensterDarstellen("")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same single-instance pattern for the invoice deletion window, again matched on Form.Name.
    ''' </summary>
    Private Sub MnuFakDel_Click(sender As Object, e As EventArgs) Handles MnuFakDel.Click
        Dim intIndex As Integer
        Dim frmFakturenLoeschen As branevo.SIEMI2023.Rapporte.FrmFakturenLoeschen

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmFakturenLoeschen" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmFakturenLoeschen = New branevo.SIEMI2023.Rapporte.FrmFakturenLoeschen
        frmFakturenLoeschen.MdiParent = Me
        frmFakturenLoeschen.Show()
        Me.MdiFensterDarstellen("")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region
#Region "Auswertungen"

    ''' <summary>
    ''' Single-instance opener for the address evaluation window, using the same name scan as the
    ''' billing handlers.
    ''' </summary>
    Private Sub MnuAusStaAdr_Click_1(sender As Object, e As EventArgs) Handles MnuAusStaAdr.Click

        Dim intIndex As Integer

        Dim frmAusStaAdr As branevo.SIEMI2023.Auswertungen.FrmAusStaAdr

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaAdr" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaAdr = New branevo.SIEMI2023.Auswertungen.FrmAusStaAdr
        frmAusStaAdr.MdiParent = Me
        frmAusStaAdr.Show()
        Me.MdiFensterDarstellen("")
    End Sub


    ''' <summary>
    ''' Address group report. It loads every row of mAdressenGruppen ordered by Code (the query has
    ''' no firm filter) and stores each group's address count in its Anzahl column. It then opens
    ''' the report in the designer or in a viewer child.
    ''' </summary>
    Private Sub MnuAusStaAdrGru_Click(sender As Object, e As EventArgs) Handles MnuAusStaAdrGru.Click

        Dim strSelect As String
        Dim intRecordsAffected, intCount As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim daFill As New SqlDataAdapter()
        Dim dsList As New DataSet
        Dim strPath As String
        Dim intReturnValue As Integer
        Dim strField(3), strValue(3) As String


        ' Holding Ctrl during the click sets the shared bolDesign flag, which routes the report to
        ' the designer call below. The flag is assigned on every call, so a later click without
        ' Ctrl returns to normal mode.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If

        'erstellen des Datasets für den Druck

        'Select aufbauen für alle Datensätze
        strSelect = "SELECT *, 0 as Anzahl FROM mAdressenGruppen order by Code"

        'instanzieren einer Connection zur Datenbank
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        ' The constant "0 as Anzahl" column in the query gives each row a slot that the loop below
        ' overwrites. Without that column, assigning Item("Anzahl") would throw because the
        ' DataTable would not contain it.
        Try
            sqlCommand1.CommandText = strSelect
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandType = CommandType.Text

            'Zuordnen der DataReader zum "Filter" auf AuswertungsAdapter
            daFill.SelectCommand = sqlCommand1
            'Zuordnen des "Filters" zum "Filter" auf AuswertungsAdapter (DataSet,ObjektReferenzName)
            daFill.Fill(dsList, "Auswertung")
        Catch ex As SqlException
            ' Only SqlException is caught. The message is shown, the connection is closed and the
            ' handler returns without a report.
            MsgBox("Fehler beim Einlesen der Adressgruppen :" & ex.Message)
            sqlConnection1.Close()
            Exit Sub
        End Try


        daFill.Dispose()
        sqlCommand1.Dispose()
        'Datenbank schliessen
        sqlConnection1.Close()

        ' Tables(0) is the "Auswertung" table created by Fill; later code addresses it only by
        ' index.
        intRecordsAffected = dsList.Tables(0).Rows.Count

        intCount = 0
        ' An empty group table ends the handler here with a message, so the counting loop never
        ' runs on zero rows.
        If intRecordsAffected = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        'für alle durchlaufen und Anzahl ermitteln (Adressen)
        For x As Integer = 0 To intRecordsAffected - 1
            ' There is one AnzahlAdressenProGruppe call per group row, keyed by that row's Code.
            ' For example, three groups mean three calls, each stored in its own row. Code must
            ' not be DBNull, because CStr of DBNull throws.
            intCount = AnzahlAdressenProGruppe(CStr(dsList.Tables(0).Rows(x).Item("Code")))
            dsList.Tables(0).Rows(x).Item("Anzahl") = intCount

        Next x

        sqlCommand1.Dispose()
        'Datenbank schliessen
        sqlConnection1.Close()

        ' The header value Anzahl is the number of groups, not addresses. For example, 3 groups
        ' holding 40 addresses in total show "3".
        intRecordsAffected = dsList.Tables(0).Rows.Count

        'Check ob Records vorhanden
        If intRecordsAffected > 0 Then

            'filenamen aufbauen zur Auswertung
            strPath = GetAuswertung("Adressgruppen.lst", False)


            ' strField(i) names a report variable and strValue(i) holds its text. Both arrays have
            ' upper bound 3, giving four pairs, so adding a variable means enlarging both arrays
            ' together.
            strField(0) = "strZeile1"
            strField(1) = "strZeile2"
            strValue(0) = gFirmaName
            strValue(1) = "Stammdaten - Adressen - Adressgruppen"

            ' Kriterien stays empty because this report applies no selection criteria.
            strField(2) = "Kriterien"
            strValue(2) = ""

            strField(3) = "Anzahl"
            strValue(3) = CStr(intRecordsAffected)

            ' In design mode AuswertungLLGo is called directly with no viewer window. Otherwise
            ' the parent's WindowState is first stored in gWindowsStateParent and then the viewer
            ' child is created.
            If bolDesign Then
                'Report direkt starten im Designer
                AuswertungLLGo(strPath, dsList, strField, strValue, bolDesign, False, "List", Nothing, "", "")
            Else
                'Report mit DialogBox bevor gestartet wird
                gWindowsStateParent = Me.WindowState

                ' viewForm is a shared field rather than a local, so each report call replaces the
                ' reference left by the previous one.
                viewForm = New FrmViewControlLL(strPath, dsList, strField, strValue, bolDesign, False, "Adressgruppen", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()
                ' Here the layout path is passed instead of the empty string the window handlers
                ' use.
                Me.MdiFensterDarstellen(strPath)
            End If
        Else
            MsgBox("Keine Adressgruppen vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' User report for the current firm. It joins mBenutzer to mMitarbeiter on both FirmaId and
    ''' MitarbeiterId, and to mStatus for the status name. There is no empty-result check, so a firm
    ''' without users still gets a report with Anzahl "0".
    ''' </summary>
    Private Sub MnuAusStaBen_Click(sender As Object, e As EventArgs) Handles MnuAusStaBen.Click
        Dim strSelect As String
        Dim strPath As String
        Dim intReturnValue As Integer
        Dim intRecordsAffected As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim daAuswertung As SqlDataAdapter
        Dim dsAuswertung As DataSet
        Dim strField(3), strValue(3) As String

        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If

        'Select aufbauen für alle Benutzer der Firma
        strSelect = "SELECT mBenutzer.BenutzerName, mMitarbeiter.Kurzzeichen, mMitarbeiter.FirmaId, mStatus.StatusName, mBenutzer.BenutzerId "
        strSelect += "FROM mBenutzer INNER JOIN mMitarbeiter ON ((mBenutzer.FirmaId = mMitarbeiter.FirmaId) "
        strSelect += "AND (mBenutzer.MitarbeiterId = mMitarbeiter.MitarbeiterId)) "
        strSelect += "INNER JOIN mStatus ON mBenutzer.StatusId = mStatus.StatusId "
        ' The firm filter sits in the last join's ON clause. With inner joins this restricts rows
        ' exactly as a WHERE clause would.
        strSelect += "and mBenutzer.FirmaId = @FirmaId "

        'instanzieren einer Connection zur Datenbank
        sqlConnection1.ConnectionString = myConnectionString
        'Datenbank öffnen
        sqlConnection1.Open()


        sqlCommand1.CommandText = strSelect
        sqlCommand1.Connection = sqlConnection1
        sqlCommand1.CommandType = CommandType.Text
        ' gFirma is bound as an Int parameter instead of being concatenated into the text. The
        ' name must match @FirmaId in strSelect.
        sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        'instanzieren Dataadapter, zuordnen Filter zu "Filter" auf Auswertungsdadapter
        daAuswertung = New SqlDataAdapter()
        'zuordnen der DataReader zum "Filter" auf AuswertungsAdapter
        daAuswertung.SelectCommand = sqlCommand1
        'instanzieren vom Auswertungsdataset
        dsAuswertung = New DataSet
        'zuordnen des "Filters" zum Auswertungsdadapter (DataSet,ObjektReferenzName)
        daAuswertung.Fill(dsAuswertung, "Benutzer")
        'Datenbank schliessen
        sqlConnection1.Close()
        ' The Anzahl header value is the number of user rows returned for gFirma.
        intRecordsAffected = dsAuswertung.Tables(0).Rows.Count
        'filenamen aufbauen zur Auswertung
        strPath = GetAuswertung("Benutzer.lst", False)
        strField(0) = "strZeile1"
        strField(1) = "strZeile2"
        strValue(0) = gFirmaName
        strValue(1) = "Stammdaten - Benutzer"

        strField(2) = "Kriterien"
        strValue(2) = ""

        strField(3) = "Anzahl"
        strValue(3) = CStr(intRecordsAffected)

        If bolDesign Then
            'Report direkt starten im Designer
            AuswertungLLGo(strPath, dsAuswertung, strField, strValue, bolDesign, False, "List", Nothing, "", "")
        Else
            'Report mit DialogBox bevor gestartet wird
            gWindowsStateParent = Me.WindowState

            viewForm = New FrmViewControlLL(strPath, dsAuswertung, strField, strValue, bolDesign, False, "Benutzer", "List", "", "")
            viewForm.MdiParent = Me
            viewForm.Show()
            Me.MdiFensterDarstellen(strPath)
        End If


    End Sub

    ''' <summary>
    ''' Single-instance opener for the document evaluation window, matched on the name
    ''' "FrmAusStaDok".
    ''' </summary>
    Private Sub MnuAusStaDok_Click(sender As Object, e As EventArgs) Handles MnuAusStaDok.Click
        Dim intIndex As Integer

        Dim frmAusStaDok As branevo.SIEMI2023.Auswertungen.FrmAusStaDok

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaDok" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaDok = New branevo.SIEMI2023.Auswertungen.FrmAusStaDok
        frmAusStaDok.MdiParent = Me
        frmAusStaDok.Show()
        Me.MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Company report. It first reads MaxUsers for gFirma and gVersionDB with a data reader and
    ''' decrypts it. It then fills the DataSet with the full mFirma2012 row and passes the decrypted
    ''' value to the report as intMaxUsers. Both queries share one command and one open connection.
    ''' </summary>
    Private Sub MnuAusStaFirmen_Click(sender As Object, e As EventArgs) Handles MnuAusDatFirma.Click
        Dim secure As New FE_SymmetricNamespace.FE_Symmetric()
        Dim strSelect, strPath As String
        Dim intReturnValue As Integer
        Dim intMaxUser As Integer
        Dim strMaxUser As String
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim dsList As New DataSet
        Dim daList As SqlDataAdapter
        Dim drList As SqlDataReader
        Dim strField(7), strValue(7) As String

        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If
        ' The cursor set here is reset after the If block, so both the report branch and the
        ' missing-file branch restore it.
        Cursor.Current = Cursors.AppStarting
        'filenamen aufbauen zur Auswertung


        strPath = GetAuswertung("Firma.lst", False)

        'Auswertungsdatei checken
        If File.Exists(strPath) Or bolDesign Then
            'Select aufbauen, Stammdaten der Firma

            sqlConnection1.ConnectionString = myConnectionString
            ' This point is reached when the layout file exists or design mode is on. In design
            ' mode a missing Firma.lst therefore still leads to the designer call rather than the
            ' error message.
            sqlConnection1.Open()

            strSelect = "SELECT MaxUsers FROM mFirma2012 WHERE FirmaId = @FirmaId AND Version = @Version "

            sqlCommand1.CommandText = strSelect
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandType = CommandType.Text
            sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sqlCommand1.Parameters.Add("@Version", SqlDbType.Int, 4, "Version").Value = gVersionDB
            ' The result of Read is not checked. A row for gFirma and gVersionDB must exist,
            ' otherwise reading column 0 throws.
            drList = sqlCommand1.ExecuteReader()
            drList.Read()
            ' A NULL MaxUsers (unregistered company) leaves intMaxUser at 0.
            If Not drList.IsDBNull(0) Then
                strMaxUser = drList.Item(0)
                ' The decrypted text is converted implicitly to Integer on assignment, so it must
                ' be numeric or the conversion throws.
                intMaxUser = secure.DecryptData("SIEMI", strMaxUser)
            End If
            'den drList schliessen
            drList.Close()

            'instanzieren Dataadapter, zuordnen Filter zu "Filter" auf Auswertungsdadapter
            daList = New SqlDataAdapter()

            'Select aufbauen
            strSelect = "SELECT * FROM mFirma2012 WHERE mFirma2012.FirmaId = @FirmaId2 AND Version = @Version2 "

            ' The reader was closed above because a SqlConnection allows only one open reader at a
            ' time unless MARS is enabled. The adapter below reuses the same connection.
            sqlCommand1.CommandText = strSelect
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandType = CommandType.Text
            ' The command's Parameters collection still holds @FirmaId and @Version from the first
            ' query, so the second query binds the same values under new names rather than adding
            ' duplicates. Four parameters are now attached, and two of them are unused by this
            ' text.
            sqlCommand1.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sqlCommand1.Parameters.Add("@Version2", SqlDbType.Int, 4, "Version").Value = gVersionDB

            'zuordnen der DataReader zum "Filter" auf AuswertungsAdapter
            daList.SelectCommand = sqlCommand1

            ' Fill runs on the connection that is already open and leaves it open; it is closed a
            ' few lines below.
            daList.Fill(dsList, "Auswertung")

            daList.Dispose()
            sqlCommand1.Dispose()

            'Datenbank schliessen
            sqlConnection1.Close()

            strField(0) = "strZeile1"
            strField(1) = "strZeile2"
            strField(2) = "strZeile3"
            strField(3) = "intMaxUsers"
            strField(4) = "ZusatzBez"
            strField(5) = "Zusatz"
            strField(6) = "Anzahl"
            strField(7) = "Kriterien"
            strValue(0) = gFirmaName
            strValue(1) = "Datei - Firma"
            strValue(2) = ""
            ' intMaxUser is converted implicitly to string, and it stays "0" when MaxUsers was
            ' NULL.
            strValue(3) = intMaxUser


            ' ZusatzBez maps "Kostenstelle" to "KST" and "Rapportjahr" to "Jahr". Any other text
            ' is padded with five spaces and cut to exactly five characters, so "Abt" becomes "Abt
            ' ", "Bereich" becomes "Berei" and an empty value becomes five spaces.
            If gRapportZusatz = "Kostenstelle" Then
                strValue(4) = "KST"
            ElseIf gRapportZusatz = "Rapportjahr" Then
                strValue(4) = "Jahr"
            Else
                strValue(4) = Mid(gRapportZusatz & "     ", 1, 5)
            End If

            ' Zusatz is the flag 0 when gRapportJahr is zero and 1 for any other year value,
            ' stored as the text "0" or "1".
            If gRapportJahr = 0 Then
                strValue(5) = 0
            Else
                strValue(5) = 1
            End If

            strValue(6) = ""
            strValue(7) = ""

            'Report Direkt starten Modus
            If bolDesign Then
                'Report direkt starten im Designer
                AuswertungLLGo(strPath, dsList, strField, strValue, bolDesign, False, "List", Nothing, "", "")
            Else
                'Report mit DialogBox bevor gestartet wird
                gWindowsStateParent = Me.WindowState

                viewForm = New FrmViewControlLL(strPath, dsList, strField, strValue, bolDesign, False, "Datei - Firma", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()
                Me.MdiFensterDarstellen(strPath)
            End If
        Else
            ' This message appears only outside design mode when the layout file is missing, and
            ' it shows the full path that GetAuswertung returned.
            MsgBox("Auswertung " & strPath & " nicht vorhanden!", MsgBoxStyle.Critical, "TAX SOFTware")
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Single-instance opener for the service evaluation window, matched on "FrmAusStaLeistung".
    ''' </summary>
    Private Sub MnuAusStaLei_Click(sender As Object, e As EventArgs) Handles MnuAusStaLei.Click
        Dim intIndex As Integer
        Dim frmAusStaLei As branevo.SIEMI2023.Auswertungen.FrmAusStaLeistung

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaLeistung" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If

        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaLei = New branevo.SIEMI2023.Auswertungen.FrmAusStaLeistung
        frmAusStaLei.MdiParent = Me
        frmAusStaLei.Show()
        Me.MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Single-instance opener for the service group evaluation window, matched on
    ''' "FrmAusStaLeistungsGruppen".
    ''' </summary>
    Private Sub LeistungsgruppenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MnuAusStaLstGruppen.Click
        Dim intIndex As Integer
        Dim frmAusStaLeiGru As branevo.SIEMI2023.Auswertungen.FrmAusStaLeistungsGruppen

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaLeistungsGruppen" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaLeiGru = New branevo.SIEMI2023.Auswertungen.FrmAusStaLeistungsGruppen
        frmAusStaLeiGru.MdiParent = Me
        frmAusStaLeiGru.Show()
        Me.MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Single-instance opener for the employee evaluation window, matched on "FrmAusStaMit".
    ''' </summary>
    Private Sub MnuAusStaMit_Click_1(sender As Object, e As EventArgs) Handles MnuAusStaMit.Click
        Dim intIndex As Integer
        Dim frmAusStaMit As branevo.SIEMI2023.Auswertungen.FrmAusStaMit

        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaMit" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaMit = New branevo.SIEMI2023.Auswertungen.FrmAusStaMit
        frmAusStaMit.MdiParent = Me
        frmAusStaMit.Show()
        Me.MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' VAT report. It loads all dMWST rows for gFirma into a table named "MWST" and follows the
    ''' same flow as the user report. There is no empty-result check, so zero rows still open the
    ''' report with Anzahl "0".
    ''' </summary>
    Private Sub MnuAusStaMWST_Click(sender As Object, e As EventArgs) Handles MnuAusStaMWST.Click
        Dim strSelect As String
        Dim strPath As String
        Dim intReturnValue As Integer
        Dim intRecordsAffected As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim daAuswertung As SqlDataAdapter
        Dim dsAuswertung As DataSet
        Dim strField(3), strValue(3) As String

        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If

        'Select aufbauen für alle Datensätze der Firma
        strSelect = "SELECT * FROM dMWST " _
                & "WHERE dMWST.FirmaId = @FirmaId "
        'instanzieren einer Connection zur Datenbank
        sqlConnection1.ConnectionString = myConnectionString
        'Datenbank öffnen
        sqlConnection1.Open()
        'instanzieren Command
        sqlCommand1.CommandText = strSelect
        sqlCommand1.Connection = sqlConnection1
        ' The parameter can be added before or after CommandType is set; both only need to be in
        ' place before Fill executes the command.
        sqlCommand1.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        sqlCommand1.CommandType = CommandType.Text
        'instanzieren Dataadapter, zuordnen Filter zu "Filter" auf Auswertungsdadapter
        daAuswertung = New SqlDataAdapter()
        'zuordnen der DataReader zum "Filter" auf AuswertungsAdapter
        daAuswertung.SelectCommand = sqlCommand1
        'instanzieren vom Auswertungsdataset
        dsAuswertung = New DataSet
        'zuordnen des "Filters" zum Auswertungsdadapter (DataSet,ObjektReferenzName)
        daAuswertung.Fill(dsAuswertung, "MWST")


        'Datenbank schliessen
        sqlConnection1.Close()
        ' The Anzahl header value counts the VAT rows loaded for the current firm.
        intRecordsAffected = dsAuswertung.Tables(0).Rows.Count
        'filenamen aufbauen f.d. Auswertung
        strPath = GetAuswertung("MWST.lst", False)

        'erstellen des Dynamikbereiches
        strField(0) = "strZeile1"
        strField(1) = "strZeile2"
        strValue(0) = gFirmaName
        strValue(1) = "Stammdaten - Mehrwertsteuer"

        strField(2) = "Kriterien"
        strValue(2) = ""

        strField(3) = "Anzahl"
        strValue(3) = CStr(intRecordsAffected)

        If bolDesign Then
            'Report direkt starten im Designer
            AuswertungLLGo(strPath, dsAuswertung, strField, strValue, bolDesign, False, "List", Nothing, "", "")
        Else
            'Report mit DialogBox bevor gestartet wird
            gWindowsStateParent = Me.WindowState

            viewForm = New FrmViewControlLL(strPath, dsAuswertung, strField, strValue, bolDesign, False, "Mehrwertsteuer", "List", "", "")
            viewForm.MdiParent = Me
            viewForm.Show()
            Me.MdiFensterDarstellen(strPath)
        End If


    End Sub

    ''' <summary>
    ''' Single-instance opener for the project evaluation window, matched on "FrmAusStaPro".
    ''' </summary>
    Private Sub MnuAusStaPro_Click_1(sender As Object, e As EventArgs) Handles MnuAusStaPro.Click
        Dim intIndex As Integer
        Dim frmAusStaProjekt As branevo.SIEMI2023.Auswertungen.FrmAusStaPro
        If Me.MdiChildren.Length > 0 Then
            For intIndex = 0 To (Me.MdiChildren.Length - 1)
                If Me.MdiChildren(intIndex).Name = "FrmAusStaPro" Then
                    Me.MdiChildren(intIndex).Focus()
                    Exit Sub
                End If
            Next
        End If
        Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        frmAusStaProjekt = New branevo.SIEMI2023.Auswertungen.FrmAusStaPro
        frmAusStaProjekt.MdiParent = Me
        frmAusStaProjekt.Show()
        Me.MdiFensterDarstellen("")
    End Sub

    ''' <summary>
    ''' Project group report, following the same flow as the address group report. It uses
    ''' mProjekteGruppen and AnzahlProjekteProGruppe, and it builds the title, viewer caption and
    ''' messages from gProjektBezeichnungMZ and gProjektBezeichnungEW.
    ''' </summary>
    Private Sub MnuAusStaProGru_Click(sender As Object, e As EventArgs) Handles MnuAusStaProGru.Click
        Dim strSelect As String
        Dim intRecordsAffected, intCount As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim daFill As New SqlDataAdapter()
        Dim dsList As New DataSet
        Dim strPath As String
        Dim intReturnValue As Integer
        Dim strField(3), strValue(3) As String
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If
        'erstellen des Datasets für den Druck

        'Select aufbauen für alle Datensätze
        strSelect = "SELECT *, 0 as Anzahl FROM mProjekteGruppen order by Code"

        'instanzieren einer Connection zur Datenbank
        sqlConnection1.ConnectionString = myConnectionString
        sqlConnection1.Open()

        ' As in the address group handler, the constant Anzahl column exists so the counting loop
        ' has a column to write into.
        Try
            sqlCommand1.CommandText = strSelect
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandType = CommandType.Text

            'Zuordnen der DataReader zum "Filter" auf AuswertungsAdapter
            daFill.SelectCommand = sqlCommand1
            'Zuordnen des "Filters" zum "Filter" auf AuswertungsAdapter (DataSet,ObjektReferenzName)
            daFill.Fill(dsList, "Projektgruppen")
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Adressgruppen :" & ex.Message)
            sqlConnection1.Close()
            Exit Sub
        End Try


        daFill.Dispose()
        sqlCommand1.Dispose()
        'Datenbank schliessen
        sqlConnection1.Close()

        ' Tables(0) is the "Projektgruppen" table from Fill; an empty one ends the handler with a
        ' message before any counting.
        intRecordsAffected = dsList.Tables(0).Rows.Count

        intCount = 0
        If intRecordsAffected = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        'für alle durchlaufen und Anzahl ermitteln (Projekte)
        For x As Integer = 0 To intRecordsAffected - 1
            ' There is one AnzahlProjekteProGruppe call per group row, keyed by its Code. For
            ' example, five groups mean five calls. Code must not be DBNull, because CStr of
            ' DBNull throws.
            intCount = AnzahlProjekteProGruppe(CStr(dsList.Tables(0).Rows(x).Item("Code")))
            dsList.Tables(0).Rows(x).Item("Anzahl") = intCount

        Next x

        sqlCommand1.Dispose()
        'Datenbank schliessen
        sqlConnection1.Close()

        ' As in the address group report, Anzahl in the header counts groups, not the projects
        ' inside them.
        intRecordsAffected = dsList.Tables(0).Rows.Count

        'Check ob Records vorhanden
        If intRecordsAffected > 0 Then

            'filenamen aufbauen zur Auswertung
            strPath = GetAuswertung("Projektgruppen.lst", False)


            strField(0) = "strZeile1"
            strField(1) = "strZeile2"
            strValue(0) = gFirmaName
            ' With gProjektBezeichnungMZ = "Projekte" and gProjektBezeichnungEW = "Projekt", the
            ' second header line reads "Stammdaten - Projekte -Projektgruppen".
            strValue(1) = "Stammdaten - " & gProjektBezeichnungMZ & " -" & gProjektBezeichnungEW & "gruppen"

            strField(2) = "Kriterien"
            strValue(2) = ""

            strField(3) = "Anzahl"
            strValue(3) = CStr(intRecordsAffected)

            If bolDesign Then
                'Report direkt starten im Designer
                AuswertungLLGo(strPath, dsList, strField, strValue, bolDesign, False, "List", Nothing, "", "")
            Else
                'Report mit DialogBox bevor gestartet wird
                gWindowsStateParent = Me.WindowState

                ' The viewer caption is gProjektBezeichnungEW followed by "gruppen", for example
                ' "Projektgruppen", so it follows the configured project label.
                viewForm = New FrmViewControlLL(strPath, dsList, strField, strValue, bolDesign, False, gProjektBezeichnungEW & "gruppen", "List", "", "")
                viewForm.MdiParent = Me
                viewForm.Show()
                Me.MdiFensterDarstellen(strPath)
            End If
        Else
            ' This message uses the same configurable label as the caption, for example "Keine
            ' Projektgruppen vorhanden!".
            MsgBox("Keine " & gProjektBezeichnungEW & "gruppen vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If

    End Sub
#End Region
End Class
