Imports System.Data.SqlClient
Imports System.Xml

Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Rapporte

''' <summary>
''' Windows form that exports invoices not yet booked for the current company (gFirma) into two
''' AbaConnect XML files in the chosen folder. xml-kunden.txt gets one customer transaction per
''' address row of each project, and xml-belege.txt gets one document per invoice, after which each
''' invoice is flagged BuchungFibu = '1'. Invoices are chosen either by a from/to range in the two
''' combos, which PopulateFakNr fills, or by an explicit list from the selection dialog kept in
''' strAuswahlFakturen. A non-empty list overrides the range. Window bounds and the export folder
''' are kept in the registry between Load and Closing.
''' </summary>
Public Class FrmFakturenAbacus
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#End Region

#Region " Module Level Variables "
    Private ReadOnly strOrdnerAbacus As String

    ''' <summary>
    ''' Comma-separated invoice numbers returned by FrmFakturenUeFakturen. Empty means the range in
    ''' CmbVonFakNr/CmbBisFakNr applies, and any text switches BtnOK_Click to the list query. It is
    ''' cleared on load, at the start of each selection and after a normal end of the export, but
    ''' not on the ZuSchnell error exit.
    ''' </summary>
    Private strAuswahlFakturen As String

#End Region

    ''' <summary>
    ''' Restores window state, bounds and export folder from the FakturenExport registry key,
    ''' falling back to defaults, then fills the invoice combos. The global document path is read
    ''' first because both the default branch and the missing-folder check below fall back to it.
    ''' </summary>
    Private Sub FrmFakturenMundD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim intLeft, intTop, intWidth, intHeight, intState As Integer
        ' rgpfad and rgpfad_Rep name the registry root that Load reads from. They start at the
        ' primary root and may switch to the VV root below.
        Dim rgpfad As String = gSoftware
        Dim rgpfad_Rep As String = gPfadReg

        gstrHauptPfad = LesenPfadDokumente()

        'falls nicht vorhanden verzweigen
        On Error GoTo ErrHandler
        ' When the key is absent under gSoftware, the alternate roots gSoftwareVV/gPfadRegVV are
        ' used instead. The existence check and the key path switch together, so both always refer
        ' to the same root.
        If FuncRegistry("CurrentUser", "FakturenExport", "Left", gSoftware) = False Then
            rgpfad = gSoftwareVV
            rgpfad_Rep = gPfadRegVV
        End If
        'falls vorhanden verzweigen
        If FuncRegistry("CurrentUser", "FakturenExport", "Left", rgpfad) = True Then
            ' Any failure from here on (a Nothing key or a value CInt cannot convert) jumps to
            ' ErrHandler and replaces all settings with defaults, not only the one that failed.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rgpfad_Rep & "FakturenExport", True)
            'Replace Error Handler if key not found!
            On Error GoTo ErrHandler
            ' A value that is not present converts to 0 through CInt, so only unconvertible values
            ' reach the error handler.
            intLeft = CInt(regKey.GetValue("Left"))
            intTop = CInt(regKey.GetValue("Top"))
            intWidth = CInt(regKey.GetValue("Width"))
            intHeight = CInt(regKey.GetValue("Height"))
            intState = CInt(regKey.GetValue("WindowState"))

            ' Pfad is the stored export folder; its existence is checked after the window is
            ' placed.
            TxtOrdner.Text = CStr(regKey.GetValue("Pfad"))

            regKey = Nothing
            ' Skips the defaults. When neither root has the key, execution falls through the If
            ' into ErrHandler, so the defaults also cover the first run.
            GoTo L1
        End If
ErrHandler:
        ' Defaults are 800 × 600 at the top-left corner in the normal state (code 2), exporting to
        ' the global document folder.
        intLeft = 0
        intTop = 0
        intWidth = 800
        intHeight = 600
        intState = 2
        TxtOrdner.Text = gstrHauptPfad
L1:
        ' The codes mirror what Closing writes: 0 maximized, 1 minimized, 2 normal. Any other
        ' stored value is handled like 2, so an unexpected number still yields a normal, sized
        ' window.
        Select Case intState
            Case 0
                Me.WindowState() = FormWindowState.Maximized
            Case 1
                Me.WindowState() = FormWindowState.Minimized
            Case 2
                Me.WindowState() = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
            Case Else
                Me.WindowState() = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
        End Select

        ' A stored folder that no longer exists is replaced by the global document folder. If that
        ' folder is missing too, the user is warned, but the form still opens with that path.
        If System.IO.Directory.Exists(TxtOrdner.Text) = False Then
            TxtOrdner.Text = gstrHauptPfad
            If System.IO.Directory.Exists(TxtOrdner.Text) = False Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If

        ' The selection list is cleared after the combos are filled, so the form always starts in
        ' range mode.
        PopulateFakNr()
        strAuswahlFakturen = ""
    End Sub

    ''' <summary>
    ''' Persists the window state and, only in the normal state, its bounds, so maximizing or
    ''' minimizing keeps the last normal size for the next Load. The export folder is saved in every
    ''' state. Writes always go to the gPfadReg root, even when Load read its values from the
    ''' gPfadRegVV fallback.
    ''' </summary>
    Private Sub FrmFakturenMundD_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim regKey As Microsoft.Win32.RegistryKey

        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)
        'Save the position and status of window
        If Me.WindowState = FormWindowState.Maximized Then
            regKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            regKey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            regKey.SetValue("WindowState", 2)
            regKey.SetValue("Top", Me.Top)
            regKey.SetValue("Left", Me.Left)
            regKey.SetValue("Width", Me.Width)
            regKey.SetValue("Height", Me.Height)
        End If
        regKey.SetValue("Pfad", TxtOrdner.Text)
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills both combos with the same list of invoice numbers that are still open for export:
    ''' FakturenArt 1 or 2, BuchungFibu '0', project not locked, company gFirma. BtnOK_Click repeats
    ''' the same filter, so a change to one query must be mirrored in the other. It runs on load and
    ''' after each normal end of an export, which drops the invoices just flagged from the list.
    ''' </summary>
    Private Sub PopulateFakNr()
        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""

        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""
        Dim strSql As String

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        Dim myReader As SqlDataReader

        ' DISTINCT applies to the whole row of invoice number, project number and project id. The
        ' ascending order makes the first item the lowest open number and the last item the
        ' highest.
        strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSql += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSql += " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
        strSql += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSql += " and mRechnung.BuchungFibu = '0' "
        strSql += " order by FakturenNummer ASC "

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSql
            ' Only the company id is a parameter; the other filters are literals in the SQL text.
            myCommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            myReader = myCommand.ExecuteReader
            Do While (myReader.Read() = True)

                If myReader.IsDBNull(0) = False Then
                    ' Numbers are stored as strings because BtnOK_Click reads them back from the
                    ' combo text with CInt.
                    CmbVonFakNr.Items.Add(CStr(myReader.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(myReader.GetInt32(0)))
                End If
            Loop
            myReader.Close()
        Catch exc As Exception
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myCommand.Dispose()

        ' The default range covers every open invoice, with the first (lowest) item as the from
        ' bound. With no open invoices, a single '0' item is added so each combo still has a
        ' selection; an export then finds nothing to transfer.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If

        ' The to bound defaults to the last (highest) item. Example: open numbers 1001, 1004 and
        ' 1010 give a default range of 1001 to 1010.
        If CmbBisFakNr.Items.Count > 0 Then
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        ' Shows the project of each bound through LesenProjektZuFakturaNr; the '0' placeholder is
        ' passed there as well.
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        Else
            LblVonProjekt.Text = ""
        End If

        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        Else
            LblBisProjekt.Text = ""
        End If

        myConnection.Close()

    End Sub

    ''' <summary>
    ''' Runs the whole export. It resolves the invoice numbers and project ids to export and
    ''' confirms with the user. It then writes xml-kunden.txt from the projects' addresses, and
    ''' writes xml-belege.txt invoice by invoice, flagging each invoice as booked. After the files
    ''' are opened, errors in the inner handlers lead to ZuSchnell, which closes the writers and the
    ''' connection and logs a warning. That exit leaves the selection, the combos and any invoices
    ''' already flagged as they are.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim takeData As String
        Dim n, m, intFakNrNummer, intVonFakNr, intBisFakNr, intBankId, i, a As Integer
        Dim curDate As Date
        Dim dblBetrag As Double
        Dim dblBetragFW As Double
        Dim dblBetragMwst1 As Double
        Dim dblBetragMwst2 As Double
        Dim dblBetragMwst3 As Double

        Dim myTable() As String
        Dim intFibuAdressenId As Integer

        Dim i1, i2, z As Integer
        Dim intRAPPORTID, intMWSTID, intMWSTCode As Integer
        Dim intVATCalculate As Integer
        Dim dblLEISTUNGANSATZ, dblLEISTUNGANZAHL, dblLEISTUNGFAKTOR As Double
        Dim dblRAPPORTEINHEIT, dblRAPPORTRABATT As Double
        Dim dblMrkFibu As Double
        Dim dblMWSTSatz, dblMWSTSatz1, dblMWSTSatz2 As Double
        Dim dblRapportbetrag As Double
        Dim strPersonenkonto, strProjektNr, strFaktNr As String
        Dim strWaehrungCode As String
        Dim strInklExkl As Char

        Dim utf8Encoding As New System.Text.UTF8Encoding()

        Dim xmlWriter As XmlTextWriter
        Dim xmlDeliveryWriter As XmlTextWriter

        Dim dblGanzMwst, dblGanzMwst2 As Double
        Dim datVonSatz2, datBisSatz2 As Date
        Dim strKundenNummer As String

        Dim strMWSTCodeSplit As String = ""
        Dim strMwstExportCodeSplit As String = ""
        Dim strMwstExportCode2Split As String = ""

        Dim dblGanzBetragFibuR As Double
        Dim dblGanzBetragWhgR As Double
        Dim dblGanzBetragFibuRMwSt1 As Double
        Dim dblGanzBetragWhgRMwSt1 As Double
        Dim dblGanzBetragFibuRMwSt2 As Double
        Dim dblGanzBetragWhgRMwSt2 As Double

        Dim dblGanzBetragFibuGesamt As Double
        Dim dblGanzBetragWhgGesamt As Double

        Dim dblDifferenz As Double

        Dim strDate As String = CStr(Today)

        Dim strFibukonto As String
        Dim dblMwStBetrag As Double
        Dim strFibuDate As String
        Dim strFibuDateSplit As String
        Dim strInklExklSplit As String
        Dim strDokCode As Char
        Dim intKundenNummer As Integer
        Dim strText As String
        Dim strFaktDate As String

        Dim strESRNummer As String
        Dim intESRTeilnehmerNummer As Integer
        Dim intESRType As Integer
        Dim blnFehler As Boolean = False
        Dim intMwstExportCode3 As Integer
        Dim intMwstExportCode2 As Integer
        Dim intWaehrungId As Integer
        Dim intKontoNummer As Integer

        Dim strAuftrag As String
        Dim strKostenstelle As String


        ' The log box is rebuilt on every run; later steps only append to its Text.
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()

        ' The folder text is checked through FncText as well as for emptiness. The file names
        ' below are formed by plain concatenation, so the folder text must end in a separator, as
        ' the folder picker provides.
        If TxtOrdner.Text = "" Or FncText(TxtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort und Dateiname angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        ' Both file names are fixed. BtnDatei_Click builds the same two names, so renaming a file
        ' means changing both places.
        Dim xmlFile As String = TxtOrdner.Text & "xml-kunden.txt"
        Dim xmlFileBelege As String = TxtOrdner.Text & "xml-belege.txt"

        ' A non-numeric combo text sets both bounds to 0, so the range query can then only match
        ' invoice number 0.
        Try
            intVonFakNr = CInt(CmbVonFakNr.Text)
            intBisFakNr = CInt(CmbBisFakNr.Text)
        Catch ex As Exception
            intVonFakNr = 0
            intBisFakNr = 0
        End Try

        Dim strSql As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader

        Dim strProjektId As String
        Dim strVon As String
        strVon = ""
        strProjektId = ""

        ' List mode keeps each entry of the dialog's comma list that passes IsNumeric, converts it
        ' with CLng and rebuilds an IN list, so only numbers reach the concatenated SQL. Example:
        ' '1001, x,1004' becomes '1001,1004'. If no entry is numeric, the list is '0'.
        If strAuswahlFakturen.Trim.Length > 0 Then
            For Each strNummer As String In Split(strAuswahlFakturen, ",")
                If IsNumeric(strNummer) Then
                    strVon &= CLng(strNummer) & ","
                End If
            Next
            If strVon.Length > 0 Then
                strVon = Strings.Left(strVon, strVon.Length - 1)
            Else
                strVon = "0"
            End If
            ' Uses the same open-invoice filter as PopulateFakNr, narrowed to the listed numbers.
            strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSql += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSql += " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strSql += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSql += " and mRechnung.BuchungFibu = '0' "
            strSql += " and mRechnung.FakturenNummer in (" & strVon & ") "
            strSql += " order by FakturenNummer ASC "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myReader = myCommand.ExecuteReader
                n = 0
                ' The invoices that the query returns, not the selection itself, are exported.
                strVon = ""
                Do While (myReader.Read() = True)
                    If myReader.IsDBNull(0) = False Then
                        ' Invoice numbers and project ids are collected as two parallel comma
                        ' lists. strVon drives the per-invoice loop for xml-belege.txt, and
                        ' strProjektId drives the project query for xml-kunden.txt. A project is
                        ' added once per returned row, so the same id can appear several times in
                        ' the list.
                        strVon += myReader.GetValue(0) & ","
                    End If
                    If myReader.IsDBNull(2) = False Then
                        strProjektId += myReader.GetInt32(2) & ","
                    End If
                    If n > 999 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        Exit Sub
                    End If
                Loop
                myReader.Close()
                myCommand.Dispose()
                myConnection.Close()
                ' Trailing commas are dropped. An empty project list means no matching open
                ' invoice, and the method stops before any file is touched.
                If strVon.Length > 0 Then
                    strVon = Mid(strVon, 1, strVon.Length - 1)
                End If
                If strProjektId.Length > 0 Then
                    strProjektId = Strings.Left(strProjektId, strProjektId.Length - 1)
                Else
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As Exception
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                myConnection.Close()
                Exit Sub
            End Try

        Else
            ' In range mode both bounds are inclusive SQL parameters, and the company and status
            ' filters match PopulateFakNr.
            strSql = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSql += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSql += " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strSql += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSql += " and mRechnung.BuchungFibu = '0' "
            strSql += " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
            strSql += " order by FakturenNummer ASC "
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommand.Parameters.Add("@vonFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intVonFakNr
                myCommand.Parameters.Add("@bisFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intBisFakNr

                myReader = myCommand.ExecuteReader
                n = 0
                ' n counts the invoice numbers returned. At the 1001st number the run aborts with
                ' a message, so a range with more than 1000 open invoices writes nothing at all.
                Do While (myReader.Read() = True)
                    If myReader.IsDBNull(0) = False Then
                        strVon += myReader.GetValue(0) & ","
                        n = n + 1
                    End If
                    If myReader.IsDBNull(2) = False Then
                        strProjektId += myReader.GetInt32(2) & ","
                    End If
                    If n > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        myReader.Close()
                        myConnection.Close()
                        Exit Sub
                    End If
                Loop
                myReader.Close()
                myCommand.Dispose()
                myConnection.Close()
                If strVon.Length > 0 Then
                    strVon = Mid(strVon, 1, strVon.Length - 1)
                End If
                If strProjektId.Length > 0 Then
                    strProjektId = Strings.Left(strProjektId, strProjektId.Length - 1)
                Else
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As Exception
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                myConnection.Close()

                Exit Sub
            End Try
        End If

        ' myTable holds the invoice numbers as strings in ascending order, and n becomes the bound
        ' of the document loop.
        myTable = Split(strVon, ",")
        n = myTable.Length

        If n = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        ' The confirmation quotes the user's own list in list mode and the combo bounds in range
        ' mode. Answering No skips the export but still reaches the reset below, which clears the
        ' selection and refreshes the combos.
        If strAuswahlFakturen.Trim.Length > 0 Then
            strFaktNr = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Abacus Debitoren übergeben?"
        Else
            strFaktNr = "Wollen Sie die Fakturen " & intVonFakNr & " bis " & intBisFakNr & " an Abacus Debitoren übergeben?"
        End If

        If MsgBox(strFaktNr, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' Export files that already exist may not yet have been imported, so overwriting needs
            ' a second confirmation, and both files are deleted together. A failed delete or a No
            ' ends the method without writing or flagging anything.
            If System.IO.File.Exists(xmlFile) = True Or System.IO.File.Exists(xmlFileBelege) = True Then
                strFaktNr = "Die Exportdateien '" & xmlFile & ", " & xmlFileBelege & "' sind bereits vorhanden und ev. noch nicht in Abacus eingelesen!"
                strFaktNr += vbCr & "Sollen die Dateien " & xmlFile & " und " & xmlFileBelege & " überschrieben werden?"
                If MsgBox(strFaktNr, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                    Try
                        If System.IO.File.Exists(xmlFile) = True Then
                            System.IO.File.Delete(xmlFile)
                        End If
                        If System.IO.File.Exists(xmlFileBelege) = True Then
                            System.IO.File.Delete(xmlFileBelege)
                        End If
                    Catch ex As Exception
                        MsgBox("Die vorhandenen Dateien konnten nicht gelöscht werden!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SIEMI")
                        Exit Sub
                    End Try
                Else
                    Exit Sub
                End If
            End If

            System.Windows.Forms.Cursor.Current = Cursors.AppStarting

            blnFehler = False

            ' A second connection and command serve the address lookup for each project, because
            ' myConnection is busy with the open project reader while addresses are read.
            Dim sqlmyConnectionKunden As New SqlConnection
            Dim sqlmyCommand2 As New SqlCommand
            Dim sqlmyReader2 As SqlDataReader

            Try

                strKundenNummer = "0"

                ' xml-kunden.txt starts with an AbaConnect container holding one Task for the DEBI
                ' application, with Id 'Kunden' and MapId AbaDefault. One Transaction per address
                ' row follows inside the Task. The Task and container elements are left open and
                ' are ended by xmlWriter.Close, which closes all open elements.
                xmlWriter = New XmlTextWriter(xmlFile, utf8Encoding)
                xmlWriter.Formatting = Formatting.Indented
                ' Use two indenting spaces.
                xmlWriter.Indentation = 2
                ' Start document.
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("AbaConnectContainer")

                xmlWriter.WriteStartElement("TaskCount")
                ' TaskCount is 1 because each file carries exactly one Task.
                xmlWriter.WriteString(1)
                xmlWriter.WriteEndElement()

                xmlWriter.WriteStartElement("Task")
                xmlWriter.WriteStartElement("Parameter")
                xmlWriter.WriteStartElement("Application")
                xmlWriter.WriteString("DEBI")
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("Id")
                xmlWriter.WriteString("Kunden")
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("MapId")
                xmlWriter.WriteString("AbaDefault")
                xmlWriter.WriteEndElement()
                xmlWriter.WriteStartElement("Version")
                ' The version string is fixed and written identically into both files.
                xmlWriter.WriteString("2015.00")
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndElement()

                ' Reads the customer number (PersonenKonto), project code, project number, address
                ' search key and currency for every collected project id. The id list holds
                ' numbers read from the database and is concatenated into the IN clause.
                strSql = "Select mProjekte.PersonenKonto,mProjekte.ProjekteCode,mProjekte.ProjekteNummer, mAdressen.Suchschluessel, mProjekte.WaehrungId From mProjekte inner Join mAdressen on mProjekte.AdressenId=mAdressen.AdressenId "
                strSql = strSql & " where mProjekte.ProjekteId in (" & strProjektId & ")"

                Try
                    myConnection.ConnectionString = myConnectionString
                    myConnection.Open()

                    'Kunden-Nummer
                    a = 1
                    ' a is the Transaction id attribute. It starts at 1 and grows only when a
                    ' customer transaction is actually written, so the ids stay consecutive even
                    ' when projects are skipped.
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSql

                    ' The project reader stays open on myConnection for the whole address loop;
                    ' afterwards the same connection is reused for the invoice queries.
                    myReader = myCommand.ExecuteReader
                    Do While (myReader.Read)

                        If Not myReader.IsDBNull(1) Then
                            strProjektNr = myReader.GetString(1)
                        Else
                            strProjektNr = "Error"
                        End If
                        If Not myReader.IsDBNull(2) Then
                            strFaktNr = myReader.GetString(2)
                        Else
                            strFaktNr = ""
                        End If
                        ' PersonenKonto becomes the customer number. Both 0 and NULL later mark
                        ' the project as an error instead of writing a transaction.
                        If Not myReader.IsDBNull(0) Then
                            intKundenNummer = myReader.GetInt32(0)
                        Else
                            intKundenNummer = 0
                        End If

                        If Not myReader.IsDBNull(3) Then
                            strFaktDate = myReader.GetString(3)
                        Else
                            strFaktDate = ""
                        End If
                        ' The project's search key is mapped through RechnungsAdresseLesen. The
                        ' returned value, kept in strFaktDate, is the Suchschluessel used to find
                        ' the address rows below.
                        strFaktDate = RechnungsAdresseLesen(strFaktDate)

                        If Not myReader.IsDBNull(4) Then
                            intWaehrungId = myReader.GetInt32(4)
                        Else
                            intWaehrungId = 0
                        End If

                        ' Logs each project before its address rows, and '..OK' or an error text
                        ' completes the entry.
                        RichTextBox1.Text = RichTextBox1.Text & "Start Adresse " & strFaktDate

                        'Debitorenstamm
                        Try
                            ' All address columns are read by position, so the column order in
                            ' this SELECT must match the indexes used below, from 0 (Anrede) to 21
                            ' (Hausnummer). The language comes from a left join, so addresses
                            ' without a language still return a row.
                            strSql = "Select mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Strasse,mAdressen.Postfach, mAdressen.plz, mAdressen.Ort,"
                            strSql += "mAdressen.Tel1B, mAdressen.Tel1,mAdressen.Tel2B, mAdressen.Tel2,mAdressen.Tel3B, mAdressen.Tel3,mAdressen.Tel4B, mAdressen.Tel4,mSprache.SpracheName, mAdressen.Zusatz2, mAdressen.Land, mAdressen.FAdressenId, mAdressen.Bemerkung1, mAdressen.Hausnummer "
                            strSql += "From mAdressen "
                            strSql += "Left outer Join mSprache ON mAdressen.SpracheId=mSprache.SpracheId where mAdressen.Suchschluessel = @Suchschluessel"

                            ' The address connection is opened and closed once per project row.
                            sqlmyConnectionKunden.ConnectionString = myConnectionString
                            sqlmyConnectionKunden.Open()

                            sqlmyCommand2.Connection = sqlmyConnectionKunden
                            sqlmyCommand2.CommandText = strSql
                            ' Parameters are cleared because the same command is reused for every
                            ' project. The search key is bound as a parameter rather than
                            ' concatenated.
                            sqlmyCommand2.Parameters.Clear()
                            sqlmyCommand2.Parameters.AddWithValue("@Suchschluessel", strFaktDate)

                            Dim strAnrede, strName, strVorname, strZusatz, strStrasse, strPf As String
                            Dim strPlz, strOrt, strTel1DF, strTel1D, strTel2DF, strTel2D, strTel3DF, strTel3D, strTel4DF, strTel4D As String
                            Dim strLand, strHausNr As String
                            Dim strFornrKunde, strSprache As String
                            Dim intFornrKunde As Integer

                            sqlmyReader2 = sqlmyCommand2.ExecuteReader
                            ' Every address row with this search key produces its own transaction.
                            ' If no row matches, the project gets no transaction and no error
                            ' flag.
                            Do While (sqlmyReader2.Read)

                                If sqlmyReader2.IsDBNull(0) = False Then
                                    strAnrede = sqlmyReader2.GetString(0)
                                Else
                                    strAnrede = ""
                                End If

                                If sqlmyReader2.IsDBNull(1) = False Then
                                    strName = sqlmyReader2.GetString(1)
                                Else
                                    strName = ""
                                End If

                                If sqlmyReader2.IsDBNull(2) = False Then
                                    strVorname = sqlmyReader2.GetString(2)
                                Else
                                    strVorname = ""
                                End If

                                If sqlmyReader2.IsDBNull(3) = False Then
                                    strZusatz = sqlmyReader2.GetString(3)
                                Else
                                    strZusatz = ""
                                End If
                                ' Street and house number are joined with a space only when the
                                ' street is not blank, so a house number alone never ends up in
                                ' Line1.
                                If sqlmyReader2.IsDBNull(4) = False Then
                                    strStrasse = sqlmyReader2.GetString(4)
                                    If strStrasse.Trim.Length > 0 Then
                                        If sqlmyReader2.IsDBNull(21) = False Then
                                            strStrasse = strStrasse & " " & sqlmyReader2.GetString(21)
                                        End If
                                    End If
                                Else
                                    strStrasse = ""
                                End If

                                If sqlmyReader2.IsDBNull(5) = False Then
                                    strPf = sqlmyReader2.GetString(5)
                                Else
                                    strPf = ""
                                End If

                                If sqlmyReader2.IsDBNull(6) = False Then
                                    strPlz = sqlmyReader2.GetString(6)
                                Else
                                    strPlz = ""
                                End If

                                If sqlmyReader2.IsDBNull(7) = False Then
                                    strOrt = sqlmyReader2.GetString(7)
                                Else
                                    strOrt = ""
                                End If

                                If sqlmyReader2.IsDBNull(8) = False Then
                                    strTel1DF = sqlmyReader2.GetString(8)
                                Else
                                    strTel1DF = ""
                                End If

                                If sqlmyReader2.IsDBNull(9) = False Then
                                    strTel1D = sqlmyReader2.GetString(9)
                                Else
                                    strTel1D = ""
                                End If

                                If sqlmyReader2.IsDBNull(10) = False Then
                                    strTel2DF = sqlmyReader2.GetString(10)
                                Else
                                    strTel2DF = ""
                                End If

                                If sqlmyReader2.IsDBNull(11) = False Then
                                    strTel2D = sqlmyReader2.GetString(11)
                                Else
                                    strTel2D = ""
                                End If

                                If sqlmyReader2.IsDBNull(12) = False Then
                                    strTel3DF = sqlmyReader2.GetString(12)
                                Else
                                    strTel3DF = ""
                                End If

                                If sqlmyReader2.IsDBNull(13) = False Then
                                    strTel3D = sqlmyReader2.GetString(13)
                                Else
                                    strTel3D = ""
                                End If

                                If sqlmyReader2.IsDBNull(14) = False Then
                                    strTel4DF = sqlmyReader2.GetString(14)
                                Else
                                    strTel4DF = ""
                                End If

                                If sqlmyReader2.IsDBNull(15) = False Then
                                    strTel4D = sqlmyReader2.GetString(15)
                                Else
                                    strTel4D = ""
                                End If

                                ' Appending 'de' before taking two characters makes a blank
                                ' language name fall back to 'de'. Example: 'Französisch' gives
                                ' 'fr', and '' gives 'de'.
                                If sqlmyReader2.IsDBNull(16) = False Then
                                    strSprache = sqlmyReader2.GetString(16) & "de"
                                    strSprache = Mid(strSprache, 1, 2).ToLower
                                Else
                                    strSprache = "de"
                                End If

                                If sqlmyReader2.IsDBNull(17) = False Then
                                    strFornrKunde = sqlmyReader2.GetString(17)
                                Else
                                    strFornrKunde = ""
                                End If

                                ' The country defaults to 'CH' both for NULL here and for a blank
                                ' value further down.
                                If sqlmyReader2.IsDBNull(18) = False Then
                                    strLand = sqlmyReader2.GetString(18)
                                Else
                                    strLand = "CH"
                                End If

                                ' FAdressenId is read as a string and becomes AddressNumber in the
                                ' XML; '0' is used when it is NULL.
                                If sqlmyReader2.IsDBNull(19) = False Then
                                    strKundenNummer = sqlmyReader2.GetString(19)
                                Else
                                    strKundenNummer = "0"
                                End If

                                If sqlmyReader2.IsDBNull(20) = False Then
                                    strHausNr = sqlmyReader2.GetString(20)
                                Else
                                    strHausNr = ""
                                End If

                                If strLand.Trim.Length = 0 Then
                                    strLand = "CH"
                                End If

                                Try
                                    If IsNumeric(strKundenNummer) Then
                                        intFornrKunde = CInt(strKundenNummer)
                                    End If
                                Catch ex As Exception

                                End Try

                                ' A missing customer number only logs and sets blnFehler. The loop
                                ' continues so that every project with a missing number is
                                ' reported, and the flag stops the export after the loop.
                                If intKundenNummer = 0 Then

                                    blnFehler = True
                                    RichTextBox1.Text = RichTextBox1.Text & "..Kunden-Nr. fehlt für: " & strProjektNr & " (" & strFaktNr & ")" & vbLf

                                Else

                                    ' The nesting is Transaction > Customer (mode SAVE) >
                                    ' AddressData and CurrencyData. The three WriteEndElement
                                    ' calls after Currency close CurrencyData, Customer and
                                    ' Transaction in that order.
                                    xmlWriter.WriteStartElement("Transaction", Nothing)
                                    xmlWriter.WriteAttributeString("id", a)

                                    xmlWriter.WriteStartElement("Customer")
                                    xmlWriter.WriteAttributeString("mode", "SAVE")

                                    xmlWriter.WriteStartElement("UniqueReference")
                                    ' UniqueReference carries the project code, so a project with
                                    ' several address rows writes several transactions with the
                                    ' same reference.
                                    xmlWriter.WriteString(strProjektNr)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("CustomerNumber")
                                    xmlWriter.WriteString(intKundenNummer)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("DefaultCurrency")
                                    ' DefaultCurrency is always the leading currency
                                    ' gLeitWaehrung; the project's own currency goes into
                                    ' CurrencyData further down.
                                    xmlWriter.WriteString(gLeitWaehrung)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("AddressData")
                                    xmlWriter.WriteAttributeString("mode", "SAVE")

                                    xmlWriter.WriteStartElement("AddressNumber")
                                    xmlWriter.WriteString(strKundenNummer)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Name")
                                    xmlWriter.WriteString(strName)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("FirstName")
                                    xmlWriter.WriteString(strVorname)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("AdditionalLine")
                                    xmlWriter.WriteString(strZusatz)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Line1")
                                    xmlWriter.WriteString(strStrasse)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Line2")
                                    xmlWriter.WriteString(strPf)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Country")
                                    xmlWriter.WriteString(strLand)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("ZIP")
                                    xmlWriter.WriteString(strPlz)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("City")
                                    xmlWriter.WriteString(strOrt)
                                    xmlWriter.WriteEndElement()

                                    ' Phone1, Fax and Mobile each take the first of the four phone
                                    ' slots whose type flag is 'G', 'F' or 'M' respectively,
                                    ' compared case-insensitively. With no match an empty element
                                    ' is written. Example: slot 1 flagged 'f' and slot 3 flagged
                                    ' 'G' give Phone1 from slot 3 and Fax from slot 1.
                                    xmlWriter.WriteStartElement("Phone1")
                                    If strTel1DF.ToUpper = "G" Then
                                        xmlWriter.WriteString(strTel1D)
                                    ElseIf strTel2DF.ToUpper = "G" Then
                                        xmlWriter.WriteString(strTel2D)
                                    ElseIf strTel3DF.ToUpper = "G" Then
                                        xmlWriter.WriteString(strTel3D)
                                    ElseIf strTel4DF.ToUpper = "G" Then
                                        xmlWriter.WriteString(strTel4D)
                                    Else
                                        xmlWriter.WriteString("")
                                    End If
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Fax")
                                    If strTel1DF.ToUpper = "F" Then
                                        xmlWriter.WriteString(strTel1D)
                                    ElseIf strTel2DF.ToUpper = "F" Then
                                        xmlWriter.WriteString(strTel2D)
                                    ElseIf strTel3DF.ToUpper = "F" Then
                                        xmlWriter.WriteString(strTel3D)
                                    ElseIf strTel4DF.ToUpper = "F" Then
                                        xmlWriter.WriteString(strTel4D)
                                    Else
                                        xmlWriter.WriteString("")
                                    End If
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Mobile")
                                    If strTel1DF.ToUpper = "M" Then
                                        xmlWriter.WriteString(strTel1D)
                                    ElseIf strTel2DF.ToUpper = "M" Then
                                        xmlWriter.WriteString(strTel2D)
                                    ElseIf strTel3DF.ToUpper = "M" Then
                                        xmlWriter.WriteString(strTel3D)
                                    ElseIf strTel4DF.ToUpper = "M" Then
                                        xmlWriter.WriteString(strTel4D)
                                    Else
                                        xmlWriter.WriteString("")
                                    End If
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("Language")
                                    xmlWriter.WriteString(strSprache)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteStartElement("CurrencyData")
                                    xmlWriter.WriteAttributeString("mode", "SAVE")

                                    ' A project currency id of 0 or NULL falls back to the leading
                                    ' currency code; any other id is turned into its code by
                                    ' WaehrungLesen.
                                    If intWaehrungId > 0 Then
                                        strWaehrungCode = WaehrungLesen(intWaehrungId)
                                    Else
                                        strWaehrungCode = gLeitWaehrung
                                    End If

                                    xmlWriter.WriteStartElement("Currency")
                                    xmlWriter.WriteString(strWaehrungCode)
                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteEndElement()

                                    xmlWriter.WriteEndElement()

                                    a = a + 1
                                End If
                                RichTextBox1.Text = RichTextBox1.Text & "..OK " & vbLf
                            Loop
                            sqlmyReader2.Close()
                            sqlmyCommand2.Dispose()
                            sqlmyConnectionKunden.Close()
                        Catch exc As Exception
                            ' A failed address query stops the whole run through ZuSchnell before
                            ' xml-belege.txt exists, so no invoice is flagged.
                            MsgBox("Fehler beim Einlesen der Adressen!", MsgBoxStyle.Information, "SIEMI")
                            sqlmyConnectionKunden.Close()
                            RichTextBox1.Text = RichTextBox1.Text & "..Fehler " & vbLf
                            GoTo ZuSchnell
                        End Try

                    Loop
                    ' The project reader and command are released, but myConnection stays open for
                    ' the document loop.
                    myReader.Close()
                    myCommand.Dispose()

                    RichTextBox1.Text = RichTextBox1.Text & "Adressen Transfer abgeschlossen " & vbLf & vbLf

                Catch exc As Exception
                    MsgBox("Fehler beim Einlesen der Projekte/Adressen zu den Rechnungen!", MsgBoxStyle.Information, "SIEMI")
                    RichTextBox1.Text = RichTextBox1.Text & "..Fehler " & vbLf
                    GoTo ZuSchnell
                End Try

                ' If any project lacked a customer number, the run stops here after the full list
                ' of missing numbers has been logged. xml-kunden.txt is then closed with only the
                ' transactions written so far, and no invoice document is written or flagged.
                If blnFehler = True Then
                    MsgBox("Adressen konnten nicht vollständig transferiert werden!", MsgBoxStyle.Information, "SIEMI")
                    GoTo ZuSchnell
                End If

                ' Setting the writer to Nothing lets the cleanup at ZuSchnell and in the outer
                ' Catch skip it.
                xmlWriter.Close()
                xmlWriter = Nothing

                ' i numbers the line items within a document and a numbers the transactions; both
                ' restart at 1 for the second file.
                i = 1
                a = 1

                'Fakturenposten
                xmlDeliveryWriter = New XmlTextWriter(xmlFileBelege, utf8Encoding)
                ' xml-belege.txt uses the same container and Task header as xml-kunden.txt, but
                ' with Id 'Belege'. One Transaction holding one Document follows for each exported
                ' invoice. Here the open Task and container are ended explicitly after the loop.
                xmlDeliveryWriter.Formatting = Formatting.Indented
                ' Use two indenting spaces.
                xmlDeliveryWriter.Indentation = 2
                ' Start document.
                xmlDeliveryWriter.WriteStartDocument()
                xmlDeliveryWriter.WriteStartElement("AbaConnectContainer")

                xmlDeliveryWriter.WriteStartElement("TaskCount")
                xmlDeliveryWriter.WriteString(1)
                xmlDeliveryWriter.WriteEndElement()

                xmlDeliveryWriter.WriteStartElement("Task")
                xmlDeliveryWriter.WriteStartElement("Parameter")
                xmlDeliveryWriter.WriteStartElement("Application")
                xmlDeliveryWriter.WriteString("DEBI")
                xmlDeliveryWriter.WriteEndElement()
                xmlDeliveryWriter.WriteStartElement("Id")
                xmlDeliveryWriter.WriteString("Belege")
                xmlDeliveryWriter.WriteEndElement()
                xmlDeliveryWriter.WriteStartElement("MapId")
                xmlDeliveryWriter.WriteString("AbaDefault")
                xmlDeliveryWriter.WriteEndElement()
                xmlDeliveryWriter.WriteStartElement("Version")
                xmlDeliveryWriter.WriteString("2015.00")
                xmlDeliveryWriter.WriteEndElement()
                xmlDeliveryWriter.WriteEndElement()

                ' Makes one pass per invoice number in ascending order. The myConnection opened
                ' for the project query carries every query and update in this loop.
                For m = 0 To n - 1

                    Try

                        intFakNrNummer = CInt(myTable(m))

                        RichTextBox1.Text = RichTextBox1.Text & "Start Faktura-Nr. " & intFakNrNummer

                        ' These values are reset so that a NULL in their header column leaves 0 or
                        ' empty instead of the previous invoice's value.
                        dblBetrag = 0
                        dblBetragFW = 0
                        intWaehrungId = 0
                        intBankId = 0
                        intESRTeilnehmerNummer = 0
                        intKundenNummer = 0
                        strProjektNr = ""
                        strFaktDate = ""
                        intVATCalculate = 0
                        takeData = False

                        ' The header query selects by invoice number, which is an integer, so the
                        ' concatenated text stays numeric. Columns are read by position. If
                        ' several mRechnung rows share the number, each row overwrites the
                        ' variables and the last row read wins.
                        strSql = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag,  mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode,mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, mRechnung.FakturenArt, mProjekte.FibuKonto, mAdressen.Suchschluessel, mProjekte.ProjekteId"
                        strSql = strSql & " From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId inner Join mAdressen on mProjekte.AdressenId=mAdressen.AdressenId where mRechnung.FakturenNummer = " & intFakNrNummer & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"

                        myCommand.Connection = myConnection
                        myCommand.CommandText = strSql

                        myReader = myCommand.ExecuteReader

                        Do While (myReader.Read)
                            If Not myReader.IsDBNull(0) = True Then
                                curDate = myReader.GetDateTime(0)
                            Else
                                curDate = Today
                            End If

                            If Not myReader.IsDBNull(1) = True Then
                                dblBetrag = myReader.GetDouble(1)
                            End If
                            If Not myReader.IsDBNull(2) = True Then
                                dblBetragFW = myReader.GetDouble(2)
                            End If

                            If Not myReader.IsDBNull(3) = True Then
                                dblBetragMwst1 = myReader.GetDouble(3)
                            End If

                            If Not myReader.IsDBNull(4) = True Then
                                dblBetragMwst2 = myReader.GetDouble(4)
                            End If

                            If Not myReader.IsDBNull(5) = True Then
                                dblBetragMwst3 = myReader.GetDouble(5)
                            End If

                            If Not myReader.IsDBNull(6) = True Then
                                intWaehrungId = myReader.GetInt32(6)
                            End If

                            If Not myReader.IsDBNull(7) = True Then
                                intBankId = myReader.GetInt32(7)
                            End If

                            ' The document text is the project code cut to 30 characters, followed
                            ' by the project number in parentheses when both are present. Example:
                            ' code 'Umbau Nord' and number 'P-17' give 'Umbau Nord(P-17)'. Without
                            ' a code, the project number is ignored and a fixed 'not found' text
                            ' is used.
                            If Not myReader.IsDBNull(8) = True Then
                                strProjektNr = myReader.GetString(8)
                                If strProjektNr.Trim.Length > 30 Then
                                    strProjektNr = Mid(strProjektNr, 1, 30)
                                End If
                            End If

                            If Not myReader.IsDBNull(9) = True Then
                                If strProjektNr.Trim.Length > 0 Then
                                    If Not myReader.GetString(9).Trim.Length = 0 Then
                                        strProjektNr = strProjektNr & "(" & myReader.GetString(9) & ")"
                                    End If
                                End If
                            End If

                            If strProjektNr.Trim.Length = 0 Then
                                strProjektNr = "Projekt nicht gefunden!" & Chr(34)
                            End If

                            ' MWSTBerechnen is a string column converted to an integer. The value
                            ' 0 calculates VAT per rapport row. Any other value writes tax code
                            ' 401 without VAT, and the value 1 also forces the converted key
                            ' amounts.
                            If Not myReader.IsDBNull(10) = True Then
                                intVATCalculate = myReader.GetString(10)
                            End If

                            If Not myReader.IsDBNull(11) = True Then
                                intKundenNummer = myReader.GetInt32(11)
                            End If

                            ' FakturenArt ('1' or '2') decides the sign of the rapports in the
                            ' 800000 code range below.
                            If Not myReader.IsDBNull(12) = True Then
                                strDokCode = myReader.GetString(12)
                            End If

                            If Not myReader.IsDBNull(13) = True Then
                                strFibukonto = CStr(myReader.GetInt32(13))
                            End If

                            If Not myReader.IsDBNull(14) = True Then
                                strFaktDate = myReader.GetString(14)
                            End If

                            ' ProjekteId is kept in intESRTeilnehmerNummer and passed to LesenESR,
                            ' which uses it for the last six digits before the check digit.
                            If Not myReader.IsDBNull(15) = True Then
                                intESRTeilnehmerNummer = myReader.GetValue(15)
                            End If

                        Loop
                        ' The invoice date, or today when the date is NULL, is formatted by
                        ' DatumInJJJJ_MM_TT for AccountReceivableDate.
                        strFibuDate = DatumInJJJJ_MM_TT(curDate)
                        myReader.Close()
                        myCommand.Dispose()

                        ' Invoices whose amount is within 0.01 of zero get no document, but the
                        ' Else branch still flags them as booked, so they leave the open list.
                        ' Example: 0.005 is skipped and 0.02 is exported.
                        If System.Math.Abs(dblBetrag) > 0.01 Then

                            ' Transaction and Document (mode SAVE) open here. They are closed by
                            ' the two WriteEndElement calls after the invoice is flagged, so the
                            ' LineItem and PaymentTerm elements nest inside the Document.
                            xmlDeliveryWriter.WriteStartElement("Transaction", Nothing)
                            xmlDeliveryWriter.WriteAttributeString("id", a)
                            xmlDeliveryWriter.WriteStartElement("Document")
                            xmlDeliveryWriter.WriteAttributeString("mode", "SAVE")
                            xmlDeliveryWriter.WriteStartElement("DocumentCode")
                            ' DocumentCode is 'R' for zero or positive amounts and 'G' for
                            ' negative amounts; the amounts themselves keep their sign.
                            If dblBetrag >= 0 Then
                                xmlDeliveryWriter.WriteString("R")
                            Else
                                xmlDeliveryWriter.WriteString("G")
                            End If
                            xmlDeliveryWriter.WriteEndElement()

                            ' CustomerNumber is the project's PersonenKonto, the same value
                            ' written as CustomerNumber in xml-kunden.txt, which ties the document
                            ' to that customer record.
                            xmlDeliveryWriter.WriteStartElement("CustomerNumber")
                            xmlDeliveryWriter.WriteString(intKundenNummer)
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("Number")
                            xmlDeliveryWriter.WriteString(intFakNrNummer)
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("Reference")
                            xmlDeliveryWriter.WriteString("SIEMI")
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("AccountReceivableDate")
                            xmlDeliveryWriter.WriteString(strFibuDate)
                            xmlDeliveryWriter.WriteEndElement()

                            ' The currency code comes from the invoice's WaehrungId, or is the
                            ' leading currency when that id is 0 or NULL.
                            If intWaehrungId > 0 Then
                                strWaehrungCode = WaehrungLesen(intWaehrungId)
                            Else
                                strWaehrungCode = gLeitWaehrung
                            End If

                            xmlDeliveryWriter.WriteStartElement("Currency")
                            xmlDeliveryWriter.WriteString(strWaehrungCode)
                            xmlDeliveryWriter.WriteEndElement()

                            ' Amount and AmountOI use the foreign-currency amount whenever it is
                            ' non-zero, otherwise the base amount. KeyAmount and KeyAmountOI
                            ' always carry the base FakturenBetrag.
                            xmlDeliveryWriter.WriteStartElement("Amount")
                            If dblBetragFW = 0 Then
                                xmlDeliveryWriter.WriteString(dblBetrag)
                            Else
                                xmlDeliveryWriter.WriteString(dblBetragFW)
                            End If
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("KeyAmount")
                            xmlDeliveryWriter.WriteString(dblBetrag)
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("AmountOI")
                            If dblBetragFW = 0 Then
                                xmlDeliveryWriter.WriteString(dblBetrag)
                            Else
                                xmlDeliveryWriter.WriteString(dblBetragFW)
                            End If
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("KeyAmountOI")
                            xmlDeliveryWriter.WriteString(dblBetrag)
                            xmlDeliveryWriter.WriteEndElement()

                            ' The payment reference comes from LesenESR. PaymentOrderProcedure
                            ' takes its first six characters when they are numeric, otherwise 0.
                            ' Example: a bank prefix of '123456' gives a reference starting
                            ' '123456000000', so the procedure value is 123456.
                            strESRNummer = LesenESR(intBankId, intFakNrNummer, intESRTeilnehmerNummer)
                            If IsNumeric(Mid(strESRNummer, 1, 6)) Then
                                intESRType = Mid(strESRNummer, 1, 6)
                            Else
                                intESRType = 0
                            End If

                            xmlDeliveryWriter.WriteStartElement("PaymentOrderProcedure")
                            xmlDeliveryWriter.WriteString(intESRType)
                            xmlDeliveryWriter.WriteEndElement()

                            ' The reference line type is always 'QR', whatever LesenESR returned.
                            xmlDeliveryWriter.WriteStartElement("PaymentReferenceLineType")
                            xmlDeliveryWriter.WriteString("QR")
                            xmlDeliveryWriter.WriteEndElement()

                            xmlDeliveryWriter.WriteStartElement("PaymentReferenceLine")
                            xmlDeliveryWriter.WriteString(strESRNummer)
                            xmlDeliveryWriter.WriteEndElement()

                            ' i is incremented and then set to 1, so line-item numbering starts at
                            ' 1 in every document.
                            i = i + 1

                            i = 1

                            ' Selects the invoice's rapport rows, joined to their service and VAT
                            ' rows. Ordering by VAT code, account and date keeps equal keys
                            ' adjacent, which the grouping below relies on. A line item is written
                            ' whenever the account, the rate period or the VAT code changes from
                            ' one row to the next. The inner joins leave out rapports that have no
                            ' service or VAT row.
                            strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, A.MWSTId, A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum, A.ProAnzahl, A.Rabatt FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid"
                            strSql = strSql & " Where A.FakturenNummer = " & intFakNrNummer & " order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"
                            myCommand.Connection = myConnection
                            myCommand.CommandText = strSql
                            myReader = myCommand.ExecuteReader

                            Try

                                ' Group state per invoice. i2 holds the current group's VAT code,
                                ' intFibuAdressenId its account and strInklExklSplit the date of
                                ' its first row. The Ganz… variables hold the group's net and VAT
                                ' and the invoice totals. dblRAPPORTEINHEIT starts at 1, so a NULL
                                ' unit on the first row multiplies by 1.
                                intMWSTCode = 0
                                i2 = 0
                                intFibuAdressenId = 0
                                intKontoNummer = 0
                                intMwstExportCode3 = 0
                                intMwstExportCode2 = 0
                                intRAPPORTID = 0
                                dblRapportbetrag = 0
                                dblRAPPORTEINHEIT = 1
                                dblRAPPORTRABATT = 0
                                dblGanzBetragFibuR = 0
                                dblGanzBetragWhgR = 0
                                dblGanzBetragFibuRMwSt1 = 0
                                dblGanzBetragWhgRMwSt1 = 0
                                dblGanzBetragFibuGesamt = 0
                                strInklExklSplit = ""
                                dblGanzBetragFibuRMwSt2 = 0
                                dblGanzBetragWhgRMwSt2 = 0
                                dblGanzMwst = 0
                                dblGanzMwst2 = 0
                                dblGanzBetragWhgGesamt = 0

                                Do While (myReader.Read())

                                    ' The grouping keys of the current row (account, Satz2
                                    ' validity window, rapport date and VAT code) are read first.
                                    ' That way the comparison below sees the new row while the
                                    ' accumulated sums still belong to the previous rows.
                                    If Not myReader.IsDBNull(1) = True Then
                                        intKontoNummer = myReader.GetInt32(1)
                                        If intFibuAdressenId = 0 Then
                                            intFibuAdressenId = intKontoNummer
                                        End If
                                    End If

                                    ' A NULL or unreadable date becomes the fixed fallback date
                                    ' from the code. When both window bounds take that fallback,
                                    ' any other rapport date lies outside the window.
                                    If Not myReader.IsDBNull(13) = True Then
                                        Try
                                            datVonSatz2 = myReader.GetDateTime(13)
                                        Catch ex As Exception
                                            datVonSatz2 = "01.01.1900"
                                        End Try
                                    Else
                                        datVonSatz2 = "01.01.1900"
                                    End If

                                    If Not myReader.IsDBNull(14) = True Then
                                        Try
                                            datBisSatz2 = myReader.GetDateTime(14)
                                        Catch ex As Exception
                                            datBisSatz2 = "01.01.1900"
                                        End Try
                                    Else
                                        datBisSatz2 = "01.01.1900"
                                    End If

                                    If Not myReader.IsDBNull(18) = True Then
                                        Try
                                            curDate = myReader.GetDateTime(18)
                                        Catch ex As Exception
                                            curDate = "01.01.1900"
                                        End Try
                                    Else
                                        curDate = "01.01.1900"
                                    End If

                                    If Not myReader.IsDBNull(10) Then
                                        intMWSTCode = myReader.GetInt32(10)
                                    Else
                                        intMWSTCode = 0
                                    End If
                                    ' z is 2 when the rapport date lies inside the inclusive Satz2
                                    ' window, and 1 otherwise. It selects the rate and export code
                                    ' below and is part of the grouping key. Example: a window
                                    ' that spans the rapport date gives z = 2, so Satz2 and
                                    ' ExportCode2 apply.
                                    If curDate >= datVonSatz2 And curDate <= datBisSatz2 Then
                                        z = 2
                                    Else
                                        z = 1
                                    End If

                                    ' Seeds the keys while they are unset, so that a first row
                                    ' does not force a flush of an empty group.
                                    If i1 = 0 Then
                                        i1 = z
                                    End If

                                    If i2 = 0 Then
                                        i2 = intMWSTCode
                                    End If

                                    ' The date of each group's first row becomes TaxDateValidFrom
                                    ' for its line item.
                                    strFibuDateSplit = DatumInJJJJ_MM_TT(curDate)

                                    If strInklExklSplit = "" Then
                                        strInklExklSplit = strFibuDateSplit
                                    End If

                                    'Wenn FibuKontoNummer wechselt,Sammelposten schreiben
                                    If intKontoNummer <> intFibuAdressenId Or z <> i1 Or intMWSTCode <> i2 Then
                                        ' A group whose net sum is exactly zero writes no line
                                        ' item but still resets the group state below.
                                        If Math.Abs(dblGanzBetragFibuR) > 0 Then

                                            ' Rounds to 0.05 steps (×20, round, ÷20), then to two
                                            ' decimals to remove floating-point residue.
                                            ' Math.Round rounds halves to even. Example: 123.456
                                            ' gives 2469.12 → 2469 → 123.45, while 0.025 gives 0.5
                                            ' → 0 → 0.
                                            dblGanzBetragFibuR = Math.Round(dblGanzBetragFibuR * 20) / 20
                                            dblGanzBetragWhgR = Math.Round(dblGanzBetragWhgR * 20) / 20

                                            dblGanzBetragFibuR = Math.Round(dblGanzBetragFibuR, 2)
                                            dblGanzBetragWhgR = Math.Round(dblGanzBetragWhgR, 2)

                                            ' The rounded group sums are added to the invoice
                                            ' totals, which the final group uses to absorb the
                                            ' rounding difference against FakturenBetrag.
                                            dblGanzBetragFibuRMwSt1 = dblGanzBetragFibuRMwSt1 + dblGanzBetragFibuR
                                            dblGanzBetragWhgRMwSt1 = dblGanzBetragWhgRMwSt1 + dblGanzBetragWhgR

                                            dblGanzBetragFibuGesamt = dblGanzBetragFibuGesamt + dblGanzBetragFibuR + dblGanzBetragWhgR

                                            ' Key amounts are converted with the WaehrungFaktor
                                            ' and currency of the group's last row, because
                                            ' dblMrkFibu and intWaehrungId are reassigned only
                                            ' after this flush. Conversion happens when that
                                            ' currency is not the leading one or when
                                            ' MWSTBerechnen is 1. Example: a net of 100.00 at
                                            ' factor 1.08 gives 108.00.
                                            If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or intVATCalculate = "1" Then

                                                dblGanzBetragFibuRMwSt2 = Math.Round(dblGanzBetragFibuR * dblMrkFibu, 2)
                                                dblGanzBetragWhgRMwSt2 = Math.Round(dblGanzBetragWhgR * dblMrkFibu, 2)

                                                dblGanzMwst = dblGanzMwst + dblGanzBetragFibuRMwSt2
                                                dblGanzMwst2 = dblGanzMwst2 + dblGanzBetragWhgRMwSt2
                                                dblGanzBetragWhgGesamt = dblGanzBetragWhgGesamt + dblGanzBetragFibuRMwSt2 + dblGanzBetragWhgRMwSt2
                                            End If

                                            ' The group's account is written as CreditAccount
                                            ' rather than the new row's, because intKontoNummer
                                            ' already holds the new row's account.
                                            strPersonenkonto = intFibuAdressenId

                                            If intMwstExportCode2 > 0 Then
                                                strKostenstelle = intMwstExportCode2
                                            End If
                                            If intMwstExportCode3 > 0 Then
                                                strAuftrag = intMwstExportCode3
                                            End If

                                            ' strMWSTCodeSplit still holds the previous row's tax
                                            ' code here, because it is reassigned only further
                                            ' down in this iteration, so the line carries its own
                                            ' group's code.
                                            xmlDeliveryWriter.WriteStartElement("LineItem")
                                            xmlDeliveryWriter.WriteAttributeString("mode", "SAVE")

                                            xmlDeliveryWriter.WriteStartElement("Number")
                                            xmlDeliveryWriter.WriteString(i)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("Amount")
                                            xmlDeliveryWriter.WriteString(dblGanzBetragFibuR + dblGanzBetragWhgR)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("KeyAmount")
                                            xmlDeliveryWriter.WriteString(dblGanzBetragFibuR + dblGanzBetragWhgR)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("CreditAccount")
                                            xmlDeliveryWriter.WriteString(strPersonenkonto)
                                            xmlDeliveryWriter.WriteEndElement()

                                            ' TaxMethod '1' and TaxIncluded '2' are fixed for
                                            ' every line item. Inclusive rows were already split
                                            ' into net and VAT, so Amount is always net plus VAT
                                            ' and TaxAmount is the negated VAT.
                                            xmlDeliveryWriter.WriteStartElement("TaxMethod")
                                            xmlDeliveryWriter.WriteString("1")
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("TaxCode")
                                            xmlDeliveryWriter.WriteString(strMWSTCodeSplit)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("TaxIncluded")
                                            xmlDeliveryWriter.WriteString("2")
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("TaxDateValidFrom")
                                            xmlDeliveryWriter.WriteString(strInklExklSplit)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("TaxAmount")
                                            xmlDeliveryWriter.WriteString(-dblGanzBetragWhgR)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteStartElement("KeyTaxAmount")
                                            ' KeyTaxAmount uses the converted VAT when it is
                                            ' non-zero, and the plain VAT otherwise; both are
                                            ' negated.
                                            If Math.Abs(dblGanzBetragWhgRMwSt2) > 0 Then
                                                xmlDeliveryWriter.WriteString(-dblGanzBetragWhgRMwSt2)
                                            Else
                                                xmlDeliveryWriter.WriteString(-dblGanzBetragWhgR)
                                            End If
                                            xmlDeliveryWriter.WriteEndElement()

                                            ' Text repeats the document text built from the
                                            ' project code and number on every line.
                                            xmlDeliveryWriter.WriteStartElement("Text")
                                            xmlDeliveryWriter.WriteString(strProjektNr)
                                            xmlDeliveryWriter.WriteEndElement()

                                            xmlDeliveryWriter.WriteEndElement()

                                            i = i + 1
                                        End If

                                        ' Starts the next group with the current row's keys; the
                                        ' row's own amount is added at the end of this iteration.
                                        dblGanzBetragFibuR = 0
                                        dblGanzBetragWhgR = 0
                                        intFibuAdressenId = intKontoNummer
                                        i1 = z
                                        i2 = intMWSTCode
                                        strInklExklSplit = strFibuDateSplit
                                    End If

                                    ' LeistungenCode chooses the amount formula below by number
                                    ' range.
                                    If Not myReader.IsDBNull(0) = True Then
                                        intRAPPORTID = myReader.GetInt32(0)
                                    End If

                                    If Not myReader.IsDBNull(1) = True Then
                                        intKontoNummer = myReader.GetInt32(1)
                                    End If

                                    If Not myReader.IsDBNull(2) = True Then
                                        intMwstExportCode3 = myReader.GetInt32(2)
                                    End If

                                    'Kostenstelle
                                    If Not myReader.IsDBNull(3) = True Then
                                        intMwstExportCode2 = myReader.GetInt32(3)
                                    End If

                                    ' Quantity, factor, rate, currency, currency factor, unit and
                                    ' discount are not reset per row, so a NULL keeps the value
                                    ' from the previous row of the same invoice.
                                    If Not myReader.IsDBNull(4) = True Then
                                        dblLEISTUNGANZAHL = myReader.GetDouble(4)
                                    End If

                                    If Not myReader.IsDBNull(5) = True Then
                                        dblLEISTUNGFAKTOR = myReader.GetDouble(5)
                                    End If

                                    If Not myReader.IsDBNull(6) = True Then
                                        dblLEISTUNGANSATZ = myReader.GetDouble(6)
                                    End If

                                    If Not myReader.IsDBNull(7) = True Then
                                        intMWSTID = myReader.GetInt32(7)
                                    End If

                                    If Not myReader.IsDBNull(8) = True Then
                                        ' The rapport's currency replaces the invoice's WaehrungId
                                        ' for the conversion check.
                                        intWaehrungId = myReader.GetInt32(8)
                                    End If

                                    If Not myReader.IsDBNull(9) = True Then
                                        dblMrkFibu = myReader.GetDouble(9)
                                    End If

                                    If Not myReader.IsDBNull(10) = True Then
                                        intMWSTCode = myReader.GetInt32(10)
                                    End If

                                    ' Satz is also kept in dblMWSTSatz1, because the period choice
                                    ' below overwrites dblMWSTSatz. NULL rates become 0.
                                    If Not myReader.IsDBNull(11) = True Then
                                        dblMWSTSatz = myReader.GetDouble(11)
                                        dblMWSTSatz1 = dblMWSTSatz
                                    Else
                                        dblMWSTSatz = 0
                                        dblMWSTSatz1 = 0
                                    End If

                                    If Not myReader.IsDBNull(12) = True Then
                                        dblMWSTSatz2 = myReader.GetDouble(12)
                                    Else
                                        dblMWSTSatz2 = 0
                                    End If

                                    If Not myReader.IsDBNull(13) = True Then
                                        Try
                                            datVonSatz2 = myReader.GetDateTime(13)
                                        Catch ex As Exception
                                            datVonSatz2 = "01.01.1900"
                                        End Try
                                    End If

                                    If Not myReader.IsDBNull(14) = True Then
                                        Try
                                            datBisSatz2 = myReader.GetDateTime(14)
                                        Catch ex As Exception
                                            datBisSatz2 = "01.01.1900"
                                        End Try
                                    End If

                                    ' ExportCode is kept twice: strMwstExportCodeSplit holds it as
                                    ' the code for z = 1, and strMWSTCodeSplit may be replaced by
                                    ' the period choice below.
                                    If Not myReader.IsDBNull(15) = True Then
                                        strMWSTCodeSplit = myReader.GetString(15)
                                        strMwstExportCodeSplit = strMWSTCodeSplit
                                    Else
                                        strMWSTCodeSplit = ""
                                        strMwstExportCodeSplit = ""
                                    End If

                                    If Not myReader.IsDBNull(16) = True Then
                                        strMwstExportCode2Split = myReader.GetString(16)
                                    Else
                                        strMwstExportCode2Split = ""
                                    End If
                                    ' InklExkl is upper-cased so that 'i' and 'I' both mean
                                    ' VAT-inclusive; the Char keeps only its first character.
                                    If Not myReader.IsDBNull(17) = True Then
                                        strInklExkl = myReader.GetString(17).ToUpper
                                    End If

                                    If Not myReader.IsDBNull(19) = True Then
                                        dblRAPPORTEINHEIT = myReader.GetDouble(19)
                                    End If

                                    If Not myReader.IsDBNull(20) = True Then
                                        dblRAPPORTRABATT = myReader.GetDouble(20)
                                    End If

                                    'Rapportbetrag ermitteln
                                    Select Case intRAPPORTID
                                        ' Codes 100000–399999 use quantity × factor × rate × unit
                                        ' × (100 − discount)/100. Example: 2.5 × 1 × 120 × 1 ×
                                        ' 90/100 = 270.
                                        Case 100000 To 399999
                                            dblRapportbetrag = dblLEISTUNGANZAHL * dblLEISTUNGFAKTOR * dblLEISTUNGANSATZ * dblRAPPORTEINHEIT * (100 - dblRAPPORTRABATT) / 100
                                        ' Codes 400000–699999 leave out AnsatzBetrag and use
                                        ' quantity × factor × unit × (100 − discount)/100, for
                                        ' example 3 × 15 × 1 × 100/100 = 45. Both sub-ranges share
                                        ' this formula.
                                        Case 400000 To 599999
                                            dblRapportbetrag = dblLEISTUNGANZAHL * dblLEISTUNGFAKTOR * dblRAPPORTEINHEIT * (100 - dblRAPPORTRABATT) / 100
                                        Case 600000 To 699999
                                            dblRapportbetrag = dblLEISTUNGANZAHL * dblLEISTUNGFAKTOR * dblRAPPORTEINHEIT * (100 - dblRAPPORTRABATT) / 100
                                        ' Codes 700000–700199 take the quantity itself as the
                                        ' amount, and 700200–700499 take its negative; no discount
                                        ' applies.
                                        Case 700000 To 700199
                                            dblRapportbetrag = dblLEISTUNGANZAHL
                                        Case 700200 To 700499
                                            dblRapportbetrag = -dblLEISTUNGANZAHL
                                        ' Codes 800000–899999 are positive on invoices of
                                        ' FakturenArt '2' and negative on every other FakturenArt.
                                        Case 800000 To 899999
                                            If strDokCode = "2" Then
                                                dblRapportbetrag = dblLEISTUNGANZAHL * dblLEISTUNGFAKTOR * dblRAPPORTEINHEIT * (100 - dblRAPPORTRABATT) / 100
                                            Else
                                                dblRapportbetrag = -dblLEISTUNGANZAHL * dblLEISTUNGFAKTOR * dblRAPPORTEINHEIT * (100 - dblRAPPORTRABATT) / 100
                                            End If
                                        ' Codes 900000–999999 and all others add 0, but their rows
                                        ' still take part in grouping and can start a new line
                                        ' item.
                                        Case 900000 To 999999
                                            dblRapportbetrag = 0
                                        Case Else
                                            dblRapportbetrag = 0
                                    End Select

                                    ' When MWSTBerechnen is 0, VAT is computed per row, and the
                                    ' period z picks either Satz/ExportCode or Satz2/ExportCode2.
                                    ' Rows marked 'I' extract the VAT from the amount as Satz/(100
                                    ' + Satz): 107.70 at 7.7 gives 7.70 VAT and 100.00 net. Other
                                    ' rows add it on top: 100.00 at 7.7 gives 7.70.
                                    If intVATCalculate = "0" Then
                                        If z = 2 Then
                                            dblMWSTSatz = dblMWSTSatz2
                                            strMWSTCodeSplit = strMwstExportCode2Split
                                        Else
                                            dblMWSTSatz = dblMWSTSatz1
                                            strMWSTCodeSplit = strMwstExportCodeSplit
                                        End If
                                        If strInklExkl = "I" Then
                                            dblMwStBetrag = dblRapportbetrag * dblMWSTSatz / (100 + dblMWSTSatz)
                                            dblRapportbetrag = dblRapportbetrag - dblMwStBetrag
                                        Else
                                            dblMwStBetrag = dblRapportbetrag * dblMWSTSatz / 100
                                        End If
                                    Else
                                        ' A non-zero MWSTBerechnen means the fixed tax code 401
                                        ' and no VAT.
                                        strMWSTCodeSplit = "401"
                                        dblMwStBetrag = 0
                                    End If

                                    ' Group sums keep the net in dblGanzBetragFibuR and the VAT in
                                    ' dblGanzBetragWhgR.
                                    dblGanzBetragFibuR = dblGanzBetragFibuR + dblRapportbetrag
                                    dblGanzBetragWhgR = dblGanzBetragWhgR + dblMwStBetrag
                                Loop

                                ' The reader is closed before the final group is written and
                                ' before the UPDATE reuses the command.
                                myReader.Close()
                                myCommand.Dispose()

                                ' Handles the final group after the last row, rounded like the
                                ' others. The last line item, the rounding correction and the
                                ' PaymentTerm are written only when its net sum is non-zero.
                                If Math.Abs(dblGanzBetragFibuR) > 0 Then

                                    dblGanzBetragFibuR = Math.Round(dblGanzBetragFibuR * 20) / 20
                                    dblGanzBetragWhgR = Math.Round(dblGanzBetragWhgR * 20) / 20

                                    dblGanzBetragFibuR = Math.Round(dblGanzBetragFibuR, 2)
                                    dblGanzBetragWhgR = Math.Round(dblGanzBetragWhgR, 2)

                                    dblGanzBetragFibuRMwSt1 = dblGanzBetragFibuRMwSt1 + dblGanzBetragFibuR
                                    dblGanzBetragWhgRMwSt1 = dblGanzBetragWhgRMwSt1 + dblGanzBetragWhgR

                                    dblDifferenz = dblBetrag - dblGanzBetragFibuRMwSt1 - dblGanzBetragWhgRMwSt1
                                    dblGanzBetragFibuR = dblGanzBetragFibuR + dblDifferenz

                                    dblGanzBetragFibuGesamt = dblGanzBetragFibuGesamt + dblGanzBetragFibuR + dblGanzBetragWhgR

                                    ' Applies the same key-amount conversion as for the earlier
                                    ' groups, now to the corrected net.
                                    If intWaehrungId <> WaehrungIdLesen(gLeitWaehrung) Or intVATCalculate = "1" Then

                                        dblGanzBetragFibuRMwSt2 = Math.Round(dblGanzBetragFibuR * dblMrkFibu, 2)
                                        dblGanzBetragWhgRMwSt2 = Math.Round(dblGanzBetragWhgR * dblMrkFibu, 2)

                                        dblGanzMwst = dblGanzMwst + dblGanzBetragFibuRMwSt2
                                        dblGanzMwst2 = dblGanzMwst2 + dblGanzBetragWhgRMwSt2
                                        dblGanzBetragWhgGesamt = dblGanzBetragWhgGesamt + dblGanzBetragFibuRMwSt2 + dblGanzBetragWhgRMwSt2
                                    End If

                                    ' Here intKontoNummer is both the last row's account and the
                                    ' group's account.
                                    strPersonenkonto = intKontoNummer

                                    If intMwstExportCode2 > 0 Then
                                        strKostenstelle = intMwstExportCode2
                                    End If

                                    ' Uses the same LineItem layout as the flush inside the loop;
                                    ' the two copies must be changed together.
                                    xmlDeliveryWriter.WriteStartElement("LineItem")
                                    xmlDeliveryWriter.WriteAttributeString("mode", "SAVE")

                                    xmlDeliveryWriter.WriteStartElement("Number")
                                    xmlDeliveryWriter.WriteString(i)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("Amount")
                                    xmlDeliveryWriter.WriteString(dblGanzBetragFibuR + dblGanzBetragWhgR)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("KeyAmount")
                                    xmlDeliveryWriter.WriteString(dblGanzBetragFibuR + dblGanzBetragWhgR)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("CreditAccount")
                                    xmlDeliveryWriter.WriteString(strPersonenkonto)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("TaxMethod")
                                    xmlDeliveryWriter.WriteString("1")
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("TaxCode")
                                    xmlDeliveryWriter.WriteString(strMWSTCodeSplit)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("TaxIncluded")
                                    xmlDeliveryWriter.WriteString("2")
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("TaxDateValidFrom")
                                    xmlDeliveryWriter.WriteString(strInklExklSplit)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("TaxAmount")
                                    xmlDeliveryWriter.WriteString(-dblGanzBetragWhgR)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("KeyTaxAmount")
                                    If Math.Abs(dblGanzBetragWhgRMwSt2) > 0 Then
                                        xmlDeliveryWriter.WriteString(-dblGanzBetragWhgRMwSt2)
                                    Else
                                        xmlDeliveryWriter.WriteString(-dblGanzBetragWhgR)
                                    End If
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("Text")
                                    xmlDeliveryWriter.WriteString(strProjektNr)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteEndElement()

                                    ' PaymentTerm follows the last line item inside the Document
                                    ' and reuses its number i; CopyFromTable 'true' and Type '0'
                                    ' are fixed values.
                                    xmlDeliveryWriter.WriteStartElement("PaymentTerm")
                                    xmlDeliveryWriter.WriteAttributeString("mode", "SAVE")

                                    xmlDeliveryWriter.WriteStartElement("Number")
                                    xmlDeliveryWriter.WriteString(i)
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("CopyFromTable")
                                    xmlDeliveryWriter.WriteString("true")
                                    xmlDeliveryWriter.WriteEndElement()

                                    xmlDeliveryWriter.WriteStartElement("Type")
                                    xmlDeliveryWriter.WriteString("0")
                                    xmlDeliveryWriter.WriteEndElement()

                                    If intBankId = 0 Then
                                        intBankId = 1
                                    End If
                                    xmlDeliveryWriter.WriteEndElement()

                                End If

                            Catch exc As Exception
                                ' A failure while reading or writing the line items stops the run
                                ' before this invoice is flagged, while invoices earlier in the
                                ' loop remain flagged.
                                MsgBox("Fehler beim Lesen der Rechnung! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                RichTextBox1.Text = RichTextBox1.Text & "..Fehler " & vbLf
                                GoTo ZuSchnell
                            End Try

                            ' Flags the invoice as booked right after its document is written,
                            ' before the file is closed. UpdatedDate is today's date as text from
                            ' strDate. Only the integer invoice number and the user id are
                            ' concatenated into the SQL.
                            strText = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = " & gUserId & ", UpdatedDate = @UpdatedDate Where FakturenNummer = " & intFakNrNummer
                            Try
                                myCommand.Connection = myConnection
                                myCommand.CommandText = strText
                                myCommand.Parameters.Clear()
                                myCommand.Parameters.AddWithValue("@UpdatedDate", strDate)
                                myCommand.ExecuteNonQuery()
                                myCommand.Dispose()
                            Catch exc As Exception
                                MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo ZuSchnell
                            End Try

                            ' Closes Document and then Transaction.
                            xmlDeliveryWriter.WriteEndElement()
                            xmlDeliveryWriter.WriteEndElement()

                            RichTextBox1.Text = RichTextBox1.Text & "...OK" & vbLf
                            a = a + 1

                        Else
                            ' Zero-amount invoices are flagged the same way, so they no longer
                            ' appear as open.
                            strText = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = " & gUserId & ", UpdatedDate = @UpdatedDate Where FakturenNummer = " & intFakNrNummer
                            Try
                                myCommand.Connection = myConnection
                                myCommand.CommandText = strText
                                myCommand.Parameters.Clear()
                                myCommand.Parameters.AddWithValue("@UpdatedDate", strDate)
                                myCommand.ExecuteNonQuery()
                                myCommand.Dispose()
                            Catch exc As Exception
                                MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo ZuSchnell
                            End Try
                            ' The log names each invoice skipped for a zero amount.
                            RichTextBox1.Text = RichTextBox1.Text & "......Betrag Null, nicht transferiert " & intFakNrNummer & vbLf

                        End If

                    Catch exc As Exception
                        ' Catches failures of the header query and of the XML writing for this
                        ' invoice and ends the run through ZuSchnell.
                        RichTextBox1.Text = RichTextBox1.Text & "...Fehler" & vbLf
                        GoTo ZuSchnell
                    End Try
                Next

                ' Ends the Task and the container after the last invoice, then closes the
                ' connection and the file.
                xmlDeliveryWriter.WriteEndElement()
                xmlDeliveryWriter.WriteEndElement()

                myConnection.Close()

                '  Close the document
                xmlDeliveryWriter.Close()
                xmlDeliveryWriter.Dispose()

            Catch exc As Exception
                ' Errors outside the inner handlers, for example while creating a writer or
                ' writing a file header, land here. The writers and the connection are closed and
                ' the log warns, but execution continues to the normal end, which resets the
                ' selection and refreshes the combos.
                MsgBox("Fehler beim Export der XML-Datei für Abacus!", MsgBoxStyle.Critical, "SIEMI")
                If xmlWriter IsNot Nothing Then xmlWriter.Close()
                If xmlDeliveryWriter IsNot Nothing Then xmlDeliveryWriter.Close()
                myConnection.Close()
                RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
            End Try

            ' Reached both after success and after the outer Catch.
            RichTextBox1.Text = RichTextBox1.Text & vbLf & "Transfer abgeschlossen" & vbLf
            n = RichTextBox1.MaxLength()
            RichTextBox1.Select(n - 1, 1)

        End If

        ' After a run or a declined confirmation, list mode is cleared, the range combos are
        ' re-enabled and refilled, so flagged invoices disappear from them.
        strAuswahlFakturen = ""
        CmbVonFakNr.Enabled = True
        CmbBisFakNr.Enabled = True

        PopulateFakNr()
        Exit Sub

' Shared error exit reached by GoTo from the inner handlers; it closes whichever writer is still
' open and the connection. Unlike the normal end, it keeps the selection, does not refresh the
' combos, and leaves invoices flagged before the failure as flagged.
ZuSchnell:
        If xmlWriter IsNot Nothing Then xmlWriter.Close()
        If xmlDeliveryWriter IsNot Nothing Then xmlDeliveryWriter.Close()
        myConnection.Close()
        RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
    End Sub

    ''' <summary>
    ''' Opens the two export files with whatever program the system associates with .txt, using the
    ''' same names as BtnOK_Click; each missing file is reported separately.
    ''' </summary>
    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatei.Click
        Dim xmlFile As String = TxtOrdner.Text & "xml-kunden.txt"
        Dim xmlFileBelege As String = TxtOrdner.Text & "xml-belege.txt"

        If System.IO.File.Exists(xmlFileBelege) = True Then
            System.Diagnostics.Process.Start(xmlFileBelege)
            If System.IO.File.Exists(xmlFile) = True Then
                System.Diagnostics.Process.Start(xmlFile)
            Else
                MsgBox("Datei " & xmlFile & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Else
            MsgBox("Datei " & xmlFileBelege & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If System.IO.File.Exists(xmlFile) = True Then
                System.Diagnostics.Process.Start(xmlFile)
            Else
                MsgBox("Datei " & xmlFile & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects all text when either combo enters edit mode. The call is late bound on sender, so it
    ''' needs Option Strict Off and a sender that offers selectall.
    ''' </summary>
    Private Sub CmbVonFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Leaving with text that matches no item warns, resets to the first item and puts the focus
    ''' back. A match rewrites the text with the item's DisplayText. Empty text is accepted and
    ''' skips the check.
    ''' </summary>
    Private Sub CmbVonFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text = "" Then
            Exit Sub
        End If

        If CmbVonFakNr.SelectedIndex < 0 Then
            MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonFakNr.Items.Count > 0 Then
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
            End If
        Else
            CmbVonFakNr.Text = CmbVonFakNr.Items.Item(CmbVonFakNr.SelectedIndex).DisplayText
            CmbVonFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rule as the from combo; an invalid entry resets to the first item, which is
    ''' the lowest open number rather than the highest.
    ''' </summary>
    Private Sub CmbBisFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text = "" Then
            Exit Sub
        End If

        If CmbBisFakNr.SelectedIndex < 0 Then
            MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisFakNr.Items.Count > 0 Then
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
            End If
        Else
            CmbBisFakNr.Text = CmbBisFakNr.Items.Item(CmbBisFakNr.SelectedIndex).DisplayText
            CmbBisFakNr.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Keeps the project label in step with the chosen bound; an empty text leaves the old label in
    ''' place.
    ''' </summary>
    Private Sub CmbVonFakNr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.ValueChanged
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        End If
    End Sub

    Private Sub CmbBisFakNr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.ValueChanged
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Builds the payment reference: the bank prefix right-padded to at least 12 characters, the
    ''' invoice number left-padded to 8 and the third argument to 6, then one check digit. Example:
    ''' prefix '123456', invoice 4711 and project 52 give '123456000000' + '00004711' + '000052'
    ''' plus the check digit, 27 characters in all. Longer values are not cut, so the reference
    ''' grows.
    ''' </summary>
    Private Function LesenESR(ByVal intBankId As Int32, ByVal intFakNr As Int32, ByVal intProjektId As Integer) As String
        Dim shtPelem As Short
        Dim strSql As String
        Dim strP As String
        Dim strPPO As String = ""
        Dim strPWS As String
        Dim strRet As String
        Dim strProd As String
        Dim strCHK As String
        Dim strPPOESR As String

        ' Bank 0 skips the lookup and yields twelve zeros. The query matches BankCode, which is
        ' the value the caller read from dBank.BankCode. Only column ESR is used, and the last row
        ' read wins.
        If intBankId > 0 Then
            Dim myConnection As New SqlConnection
            Dim myCommand As New SqlCommand
            Dim myReader As SqlDataReader

            strSql = "SELECT ESR,ESR1 from dBank Where BankCode = " & intBankId

            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myReader = myCommand.ExecuteReader()
                Do While (myReader.Read() = True)
                    If Not myReader.IsDBNull(0) Then
                        strPPO = myReader.GetString(0)
                        strPPO = strPPO.Trim
                    End If
                Loop
                myReader.Close()
            Catch exc As Exception
                ' A lookup error only shows its message, and the reference is still built from
                ' whatever prefix was read.
                MsgBox(exc.Message)
            End Try
            myConnection.Close()
        Else
            strPPO = ""
        End If

        ' Right-pads the prefix with zeros to 12 characters; for example, '123456' becomes
        ' '123456000000'.
        If strPPO.Length < 12 Then
            strPPOESR = strPPO
            For shtPelem = 1 To (12 - strPPO.Length)
                strPPOESR = strPPOESR & "0"
            Next shtPelem
        Else
            strPPOESR = strPPO
        End If

        ' Left-pads the invoice number to 8 digits, so 4711 becomes '00004711'.
        strP = CStr(intFakNr)
        For shtPelem = 1 To (8 - strP.Length)
            strPPOESR = strPPOESR & "0"
        Next shtPelem
        strPPOESR = strPPOESR & strP

        ' Left-pads the third argument to 6 digits, so 52 becomes '000052'.
        strP = CStr(intProjektId)
        For shtPelem = 1 To (6 - strP.Length)
            strPPOESR = strPPOESR & "0"
        Next shtPelem
        strPPOESR = strPPOESR & strP

        ' Computes the check digit with a running carry that starts at 0. For each character, the
        ' carry and that digit form a two-digit number from 0 to 99, which the table below maps to
        ' the next carry. Every character of the reference must be a digit, or CInt fails.
        strProd = "0"
        strRet = ""
        For shtPelem = 1 To strPPOESR.Length
            'Berechnen des neuen Prüfzeichens nach Modulo 10
            strPWS = CStr(CInt(strProd & Mid(strPPOESR, shtPelem, 1)))

            ' strPWS is a string compared with numbers, so VB converts it for each comparison.
            If strPWS = 0 Then
                strProd = "0"
            ElseIf strPWS = 1 Then
                strProd = "9"
            ElseIf strPWS = 2 Then
                strProd = "4"
            ElseIf strPWS = 3 Then
                strProd = "6"
            ElseIf strPWS = 4 Then
                strProd = "8"
            ElseIf strPWS = 5 Then
                strProd = "2"
            ElseIf strPWS = 6 Then
                strProd = "7"
            ElseIf strPWS = 7 Then
                strProd = "1"
            ElseIf strPWS = 8 Then
                strProd = "3"
            ElseIf strPWS = 9 Then
                strProd = "5"
            ElseIf strPWS = 10 Then
                strProd = "9"
            ElseIf strPWS = 11 Then
                strProd = "4"
            ElseIf strPWS = 12 Then
                strProd = "6"
            ElseIf strPWS = 13 Then
                strProd = "8"
            ElseIf strPWS = 14 Then
                strProd = "2"
            ElseIf strPWS = 15 Then
                strProd = "7"
            ElseIf strPWS = 16 Then
                strProd = "1"
            ElseIf strPWS = 17 Then
                strProd = "3"
            ElseIf strPWS = 18 Then
                strProd = "5"
            ElseIf strPWS = 19 Then
                strProd = "0"
            ElseIf strPWS = 20 Then
                strProd = "4"
            ElseIf strPWS = 21 Then
                strProd = "6"
            ElseIf strPWS = 22 Then
                strProd = "8"
            ElseIf strPWS = 23 Then
                strProd = "2"
            ElseIf strPWS = 24 Then
                strProd = "7"
            ElseIf strPWS = 25 Then
                strProd = "1"
            ElseIf strPWS = 26 Then
                strProd = "3"
            ElseIf strPWS = 27 Then
                strProd = "5"
            ElseIf strPWS = 28 Then
                strProd = "0"
            ElseIf strPWS = 29 Then
                strProd = "9"
            ElseIf strPWS = 30 Then
                strProd = "6"
            ElseIf strPWS = 31 Then
                strProd = "8"
            ElseIf strPWS = 32 Then
                strProd = "2"
            ElseIf strPWS = 33 Then
                strProd = "7"
            ElseIf strPWS = 34 Then
                strProd = "1"
            ElseIf strPWS = 35 Then
                strProd = "3"
            ElseIf strPWS = 36 Then
                strProd = "5"
            ElseIf strPWS = 37 Then
                strProd = "0"
            ElseIf strPWS = 38 Then
                strProd = "9"
            ElseIf strPWS = 39 Then
                strProd = "4"
            ElseIf strPWS = 40 Then
                strProd = "8"
            ElseIf strPWS = 41 Then
                strProd = "2"
            ElseIf strPWS = 42 Then
                strProd = "7"
            ElseIf strPWS = 43 Then
                strProd = "1"
            ElseIf strPWS = 44 Then
                strProd = "3"
            ElseIf strPWS = 45 Then
                strProd = "5"
            ElseIf strPWS = 46 Then
                strProd = "0"
            ElseIf strPWS = 47 Then
                strProd = "9"
            ElseIf strPWS = 48 Then
                strProd = "4"
            ElseIf strPWS = 49 Then
                strProd = "6"
            ElseIf strPWS = 50 Then
                strProd = "2"
            ElseIf strPWS = 51 Then
                strProd = "7"
            ElseIf strPWS = 52 Then
                strProd = "1"
            ElseIf strPWS = 53 Then
                strProd = "3"
            ElseIf strPWS = 54 Then
                strProd = "5"
            ElseIf strPWS = 55 Then
                strProd = "0"
            ElseIf strPWS = 56 Then
                strProd = "9"
            ElseIf strPWS = 57 Then
                strProd = "4"
            ElseIf strPWS = 58 Then
                strProd = "6"
            ElseIf strPWS = 59 Then
                strProd = "8"
            ElseIf strPWS = 60 Then
                strProd = "7"
            ElseIf strPWS = 61 Then
                strProd = "1"
            ElseIf strPWS = 62 Then
                strProd = "3"
            ElseIf strPWS = 63 Then
                strProd = "5"
            ElseIf strPWS = 64 Then
                strProd = "0"
            ElseIf strPWS = 65 Then
                strProd = "9"
            ElseIf strPWS = 66 Then
                strProd = "4"
            ElseIf strPWS = 67 Then
                strProd = "6"
            ElseIf strPWS = 68 Then
                strProd = "8"
            ElseIf strPWS = 69 Then
                strProd = "2"
            ElseIf strPWS = 70 Then
                strProd = "1"
            ElseIf strPWS = 71 Then
                strProd = "3"
            ElseIf strPWS = 72 Then
                strProd = "5"
            ElseIf strPWS = 73 Then
                strProd = "0"
            ElseIf strPWS = 74 Then
                strProd = "9"
            ElseIf strPWS = 75 Then
                strProd = "4"
            ElseIf strPWS = 76 Then
                strProd = "6"
            ElseIf strPWS = 77 Then
                strProd = "8"
            ElseIf strPWS = 78 Then
                strProd = "2"
            ElseIf strPWS = 79 Then
                strProd = "7"
            ElseIf strPWS = 80 Then
                strProd = "3"
            ElseIf strPWS = 81 Then
                strProd = "5"
            ElseIf strPWS = 82 Then
                strProd = "0"
            ElseIf strPWS = 83 Then
                strProd = "9"
            ElseIf strPWS = 84 Then
                strProd = "4"
            ElseIf strPWS = 85 Then
                strProd = "6"
            ElseIf strPWS = 86 Then
                strProd = "8"
            ElseIf strPWS = 87 Then
                strProd = "2"
            ElseIf strPWS = 88 Then
                strProd = "7"
            ElseIf strPWS = 89 Then
                strProd = "1"
            ElseIf strPWS = 90 Then
                strProd = "5"
            ElseIf strPWS = 91 Then
                strProd = "0"
            ElseIf strPWS = 92 Then
                strProd = "9"
            ElseIf strPWS = 93 Then
                strProd = "4"
            ElseIf strPWS = 94 Then
                strProd = "6"
            ElseIf strPWS = 95 Then
                strProd = "8"
            ElseIf strPWS = 96 Then
                strProd = "2"
            ElseIf strPWS = 97 Then
                strProd = "7"
            ElseIf strPWS = 98 Then
                strProd = "1"
            ElseIf strPWS = 99 Then
                strProd = "3"
            End If
        Next shtPelem

        ' The final carry c gives the appended digit (10 − c) mod 10: 0 stays 0, 1 gives 9 and 9
        ' gives 1.
        strCHK = CStr(CInt(strProd))
        If strCHK = 0 Then
            strRet = "0"
        ElseIf strCHK = 1 Then
            strRet = "9"
        ElseIf strCHK = 2 Then
            strRet = "8"
        ElseIf strCHK = 3 Then
            strRet = "7"
        ElseIf strCHK = 4 Then
            strRet = "6"
        ElseIf strCHK = 5 Then
            strRet = "5"
        ElseIf strCHK = 6 Then
            strRet = "4"
        ElseIf strCHK = 7 Then
            strRet = "3"
        ElseIf strCHK = 8 Then
            strRet = "2"
        ElseIf strCHK = 9 Then
            strRet = "1"
        End If

        strPPOESR = strPPOESR & strRet

        Return strPPOESR

    End Function


    ''' <summary>
    ''' Opens a folder picker rooted at the desktop. A trailing backslash is added because
    ''' BtnOK_Click and BtnDatei_Click append the file names directly. Cancel keeps the current
    ''' folder.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BbtnOrdner.Click
        Dim dirdialog As New FolderBrowserDialog

        dirdialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If dirdialog.ShowDialog() = DialogResult.OK Then
            TxtOrdner.Text = dirdialog.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmFakturenUeFakturen to pick individual invoices and, on OK, takes its
    ''' strRechnungenGewaehlt as a comma list. A non-empty list disables the range combos, since
    ''' BtnOK_Click then ignores them. Cancel or an empty choice re-enables them.
    ''' </summary>
    Private Sub BtnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Cursors.AppStarting
        strAuswahlFakturen = ""

        Dim dlgFakturaNummern As FrmFakturenUeFakturen
        ' The dialog receives an empty preselection and bolRechnungen = True; TopMost keeps it in
        ' front.
        dlgFakturaNummern = New FrmFakturenUeFakturen With {.TopMost = True, .strRechnungenGewaehlt = "", .bolRechnungen = True}
        Cursor.Current = Cursors.Default

        If dlgFakturaNummern.ShowDialog(Me) = DialogResult.OK Then
            strAuswahlFakturen = dlgFakturaNummern.strRechnungenGewaehlt
        End If
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If

        dlgFakturaNummern.Dispose()
    End Sub
End Class
