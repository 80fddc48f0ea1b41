Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common

''' <summary>
''' Exports open invoices of company gFirma, either a number range or a list picked in a dialog. It
''' writes Adressen_Pharos.txt and Fakturen_Pharos.txt into the chosen folder and marks each
''' processed invoice BuchungFibu = '1'.
''' </summary>
Public Class FrmFakturenExportPharos
    Inherits System.Windows.Forms.Form

    Private ReadOnly strOrdnerPharos As String
    ''' <summary>
    ''' Comma-separated invoice numbers from the selection dialog. When not empty it replaces the
    ''' range and the combos are disabled. It is cleared on load and after each export.
    ''' </summary>
    Private strAuswahlFakturen As String

    ''' <summary>
    ''' Restores the window geometry and the export folder from the registry, falling back to fixed
    ''' defaults.
    ''' </summary>
    Private Sub FrmFakturenExportPharos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All five values are assigned on one of two paths: from the registry when the key exists,
        ' or by the defaults under step_3 when it does not or when any read raises. The Select
        ' Case below therefore never sees an unassigned state.
        Dim intLeft, intTop, intWidth, intHeight, intState As Integer
        ' strName starts as gSoftware, but the first check below tests the literal name
        ' "SIEMI2023". strName changes only when that check fails, and the second check then tests
        ' gSoftwareVV.
        Dim strName As String
        Dim registryKey As Microsoft.Win32.RegistryKey
        'mögliche WindowState's: 0=maximized; 1=minimized; 2=normal

        strName = gSoftware
        ' strPfadReg moves to gPfadRegVV together with strName, so the subkey opened below lies
        ' under the same root as the name that was found.
        Dim strPfadReg As String = gPfadReg
        'lesen und setzen des Hauptverzeichnisses
        gstrHauptPfad = LesenPfadDokumente()

        'Position und Grösse des Startfensters bestimmen
        'falls die Registry nicht vorhanden ist, wird Default gewählt

        On Error GoTo step_3
        ' From here any error, such as a missing key or a value that cannot convert, jumps to
        ' step_3. If nothing is stored under SIEMI2023, the name gSoftwareVV with path gPfadRegVV
        ' is tried instead.
        If FuncRegistry("CurrentUser", "FakturenExport", "WindowState", "SIEMI2023") = False Then
            strName = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' If this second check also fails, control goes to the Else branch, which holds the same
        ' step_3 code that errors jump into.
        If FuncRegistry("CurrentUser", "FakturenExport", "WindowState", strName) = True Then
            ' OpenSubKey returns Nothing when the subkey is missing. The GetValue call on the next
            ' line then raises, and On Error sends control to step_3 with the defaults.
            registryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenExport", True)
            ' GetValue returns Nothing for a value that is not stored, and CType of Nothing to
            ' Integer gives 0. A single missing value therefore yields 0 rather than the defaults.
            ' Only a value that cannot be converted raises and falls back to step_3.
            intLeft = CType(registryKey.GetValue("Left"), Integer)
            intTop = CType(registryKey.GetValue("Top"), Integer)
            intWidth = CType(registryKey.GetValue("Width"), Integer)
            intHeight = CType(registryKey.GetValue("Height"), Integer)
            intState = CType(registryKey.GetValue("WindowState"), Integer)

            ' A missing Pfad value leaves the box empty, and the Directory.Exists check after the
            ' Select then replaces it with gstrHauptPfad.
            TxtOrdner.Text = CStr(registryKey.GetValue("Pfad"))

            registryKey = Nothing
        Else
' Reached from the Else branch and from any error above: 800x600, normal state, main document
' path.
step_3:
            intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            intState = 2
            TxtOrdner.Text = gstrHauptPfad
        End If

        ' State codes as written by the Closing handler: 0 maximized, 1 minimized, 2 normal.
        ' Unknown values are treated as normal.
        Select Case intState
            ' Only the normal and unknown cases apply the stored bounds. A maximized or minimized
            ' start leaves the form's own size and position in place.
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = intLeft
                Me.Top = intTop
                Me.Width = intWidth
                Me.Height = intHeight
        End Select

        ' Falls back to the main path and only warns if that is missing too, so the form opens
        ' either way.
        If Not System.IO.Directory.Exists(TxtOrdner.Text) Then
            TxtOrdner.Text = gstrHauptPfad
            If Not System.IO.Directory.Exists(TxtOrdner.Text) Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If

        ' PopulateFakNr opens its own connection with myConnectionString, filters by gFirma, and
        ' fills both combos and both project labels.
        Call PopulateFakNr()
        strAuswahlFakturen = ""

    End Sub

    ''' <summary>
    ''' Always writes under gPfadReg, so values loaded from the alternative path are saved under the
    ''' main path on the next close.
    ''' </summary>
    Private Sub FrmFakturenExporPharos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Letzte Position zurückschreiben
        Dim registryKey As Microsoft.Win32.RegistryKey
        registryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)
        ' Position and size are stored only in normal state, so a maximized or minimized close
        ' keeps the last normal bounds.
        If Me.WindowState = FormWindowState.Maximized Then
            registryKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            registryKey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            registryKey.SetValue("WindowState", 2)
            registryKey.SetValue("Top", Me.Top)
            registryKey.SetValue("Left", Me.Left)
            registryKey.SetValue("Width", Me.Width)
            registryKey.SetValue("Height", Me.Height)
        End If
        ' The folder text is saved in every window state exactly as it stands. A hand-typed path
        ' without a trailing backslash is restored next time, and BtnOK_Click and BtnDatei_Click
        ' then concatenate it with the file names unchanged.
        registryKey.SetValue("Pfad", TxtOrdner.Text)
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Close raises the Closing event, so leaving through this button also saves the geometry
        ' and the folder.
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the same open-invoice filter as BtnOK_Click (company, unlocked project, FakturenArt 1
    ''' or 2, not booked), so the combos offer only invoices the export will find.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim strSelect As String
        Dim myConnectionF As New SqlConnection
        Dim myCommandF As New SqlCommand
        Dim obReader As SqlDataReader

        ' Items and texts are cleared first, so a reload after an export shows only invoices that
        ' are still open. A failed query leaves both lists empty until the placeholder below is
        ' added.
        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""

        'Select der Rechnungen die noch nicht zu Fibu transferiert sind
        strSelect = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSelect &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSelect &= " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
        strSelect &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSelect &= " and mRechnung.BuchungFibu = '0' "
        strSelect &= " order by FakturenNummer ASC "

        myConnectionF.ConnectionString = myConnectionString
        ' Open is outside the Try, so a connection failure is not caught here and propagates to
        ' the handler that called this method.
        myConnectionF.Open()
        Try
            myCommandF.Connection = myConnectionF
            myCommandF.CommandText = strSelect
            ' The source-column argument matters only for data adapters. With a plain reader only
            ' the bound value gFirma counts.
            myCommandF.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            obReader = myCommandF.ExecuteReader()

            Do While obReader.Read()
                If Not obReader.IsDBNull(0) Then
                    ' GetInt32 needs an integer column. CStr writes the number without separators,
                    ' which is the form BtnOK_Click later converts back with CInt.
                    CmbVonFakNr.Items.Add(CStr(obReader.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(obReader.GetInt32(0)))
                End If
            Loop

            obReader.Close()
        Catch exc As Exception
            ' After an error the lists keep the rows already added, and the defaults below are
            ' still chosen from them.
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        myCommandF.Dispose()

        ' With no open invoices, "0" is added so SelectedIndex stays valid. The range 0..0 then
        ' finds nothing.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If

        If CmbBisFakNr.Items.Count > 0 Then
            ' The list is ordered ascending, so the default range runs from the lowest to the
            ' highest open invoice.
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        If CmbVonFakNr.Text.Trim.Length > 0 Then
            ' The labels show what LesenProjektZuFakturaNr returns for the chosen texts. When the
            ' list is empty, the "0" placeholder is passed to it as well.
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        Else
            LblVonProjekt.Text = ""
        End If

        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        Else
            LblBisProjekt.Text = ""
        End If

        ' The connection opened above is closed only here, after both labels have been filled.
        myConnectionF.Close()
    End Sub

    ''' <summary>
    ''' Steps, in order: validate the folder, collect invoice numbers and project ids, confirm, open
    ''' both writers, write one address line per project, stop if any project lacks a customer
    ''' number, then for each invoice write grouped lines and mark it booked.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strMsg1 As String
        Dim strAdressen As String
        Dim strRechnungen As String
        Dim strSelect, strSelect2 As String
        ' These locals live for the whole method. Values that are not reset at the start of each
        ' invoice, such as dblRapportFaktor and chExportCode, carry over from the previous invoice
        ' when their column is NULL.
        Dim intWaehrIDX, intBankTemp, intKontoTemp As Integer
        Dim dtDatum As DateTime
        Dim dblBetrag, dblBetragFW, dblMwst1, dblMwst2, dblMwst3 As Double
        Dim dblAnzahl, dblAnsatz, dblFaktor, dblRapportFaktor, dblMWstSatz As Double
        Dim chWaehrung As Char
        Dim chExportCode As Char
        ' Both files are written in the machine's ANSI code page.
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default   ' ANSI Zeichensatz
        Dim strKdNrX As String
        Dim strAnrT, strNameT, strVornameT, strZusatzT, strPostfachT, strPLZT, strOrtT, strSpracheT As String
        Dim strTel1BT, strTel1T, strTel2BT, strTel2T, strTel3BT, strTel3T, strTel4BT, strTel4T As String
        Dim strTelG, strTelP, strTelF, strTelN As String
        Dim strFibu, strFibuX, strAdresse, strProjekt As String
        Dim strProjektCodeX, strProjektNummerX As String
        Dim intStep, j As Integer
        Dim intFakNr, intProNr, intFakturaNr As Integer
        Dim myReaderA, myReaderB, myReaderC As SqlDataReader
        Dim arrArgs() As String
        Dim chMWST As Char
        Dim strBuchungMV As String 'Buchungstext Kurzform
        Dim strExCode As String = ""
        Dim strext2Code As String = ""
        ' Today's date is held as text and turned back into a date with CDate for UpdatedDate, so
        ' every invoice of one run gets the same date at midnight. Both conversions use the
        ' current culture.
        Dim dtmRechnningsdatum As String = CStr(Date.Today)
        Dim intMwstBerechnen As Integer
        ' intMWSTAlternativ holds the rate period of the current line group. It is set only while
        ' it is 0 and is never reset between invoices, so the first row of a later invoice can
        ' differ from it. That triggers a group change while the sums are still zero, which writes
        ' nothing and only reseeds the keys.
        Dim intMWSTAlternativ As Integer
        Dim intText As Integer
        ' strKurztext carries the account number text and strESRFibu the cost centre text for each
        ' line of the invoice file.
        Dim strKurztext, strESRFibu As String


        ' chWaehrung holds the field separator ';' for both export files.
        chWaehrung = ";"
        ' The log is emptied so it shows only the messages of this run.
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()

        ' Non-numeric combo text becomes 0 for both bounds, which finds no invoices in range mode.
        Try
            intFakNr = CInt(CmbVonFakNr.Text)
            intProNr = CInt(CmbBisFakNr.Text)
        Catch exc As Exception
            intFakNr = 0
            intProNr = 0
        End Try

        '***************************************
        'Überprüfen, ob Parameter eingegeben sind 
        '***************************************
        If TxtOrdner.Text = "" Or FncText(TxtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort und Dateiname angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        ' The folder text is concatenated directly, so it must end with "\". BtnOrdner appends
        ' one, while a path restored from the registry or gstrHauptPfad is used as it stands.
        strAdressen = TxtOrdner.Text & "Adressen_Pharos.txt"
        strRechnungen = TxtOrdner.Text & "Fakturen_Pharos.txt"

        '***************************************************
        'Rechnungen die noch nicht transferiert sind einlesen
        '***************************************************
        Dim myConnectionR As New SqlConnection
        Dim myCommandR As New SqlCommand
        Dim obReader2 As SqlDataReader

        ' strSelect2 collects the invoice numbers and strFibu the project ids. Each entry is
        ' followed by a comma that is cut off after the loop.
        strSelect2 = ""
        strFibu = ""

        If strAuswahlFakturen.Trim.Length > 0 Then
            ' Each selected entry must parse as an integer and is bound as @FakNr0, @FakNr1 and so
            ' on. Example: "105, 107" becomes "@FakNr0,@FakNr1". A single bad entry stops the run
            ' before any file is opened.
            Dim arrAuswahl() As String = Split(strAuswahlFakturen, ",")
            Dim strInListe As String = ""
            For j = 0 To arrAuswahl.Length - 1
                Dim intAuswahlNr As Integer
                If Not Integer.TryParse(arrAuswahl(j).Trim, intAuswahlNr) Then
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & arrAuswahl(j), MsgBoxStyle.Critical, "SIEMI")
                    Exit Sub
                End If
                If strInListe.Length > 0 Then
                    strInListe &= ","
                End If
                strInListe &= "@FakNr" & j
                ' Each entry gets its own parameter by position, so a number chosen twice is bound
                ' twice. The IN list treats the duplicates as one.
                myCommandR.Parameters.Add("@FakNr" & j, SqlDbType.Int).Value = intAuswahlNr
            Next

            strSelect = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSelect &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSelect &= " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strSelect &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSelect &= " and mRechnung.BuchungFibu = '0' "
            ' Only the parameter names are concatenated into the SQL text. The numbers themselves
            ' travel as bound Int values.
            strSelect &= " and mRechnung.FakturenNummer in (" & strInListe & ") "
            strSelect &= " order by FakturenNummer ASC "

            myConnectionR.ConnectionString = myConnectionString
            myConnectionR.Open()
            Try
                myCommandR.Connection = myConnectionR
                myCommandR.CommandText = strSelect
                myCommandR.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                obReader2 = myCommandR.ExecuteReader()
                intStep = 0
                Do While obReader2.Read()
                    ' As in range mode, the invoices that this query returns (open, of this
                    ' company, of an unlocked project) are the list processed later, not the
                    ' dialog text itself.
                    If Not obReader2.IsDBNull(0) Then
                        strSelect2 &= CStr(obReader2.GetValue(0)) & ","
                    End If
                    If Not obReader2.IsDBNull(2) Then
                        ' The same project can appear for many invoices, so ids may repeat here.
                        ' The IN query below returns each project only once.
                        strFibu &= CStr(obReader2.GetInt32(2)) & ","
                    End If
                    If intStep > 999 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        Exit Sub
                    End If
                Loop
                obReader2.Close()
                myCommandR.Dispose()
                myConnectionR.Close()
                If strSelect2.Length > 0 Then
                    ' Mid from position 1 with the length minus one removes the final comma, so
                    ' "105,107," becomes "105,107".
                    strSelect2 = Mid(strSelect2, 1, strSelect2.Length - 1)
                End If
                ' No project id means no matching open invoice, and nothing is written.
                If strFibu.Length > 0 Then
                    ' Removes the trailing comma, so "12,15," becomes "12,15".
                    strFibu = Strings.Left(strFibu, strFibu.Length - 1)
                Else
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As Exception
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                myConnectionR.Close()
                Exit Sub
            End Try
        Else
            ' Range mode applies the same filter with inclusive bounds. For example, a range from
            ' 105 to 110 includes open invoices 105 and 110 themselves. A lower bound above the
            ' upper one finds nothing and ends with the message below.
            strSelect = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSelect &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSelect &= " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strSelect &= " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSelect &= " and mRechnung.BuchungFibu = '0' "
            strSelect &= " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
            strSelect &= " order by FakturenNummer ASC "

            myConnectionR.ConnectionString = myConnectionString
            myConnectionR.Open()
            Try
                myCommandR.Connection = myConnectionR
                myCommandR.CommandText = strSelect
                myCommandR.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' intFakNr carries the value from CmbVonFakNr and intProNr the value from
                ' CmbBisFakNr.
                myCommandR.Parameters.Add("@vonFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                myCommandR.Parameters.Add("@bisFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intProNr
                obReader2 = myCommandR.ExecuteReader()
                intStep = 0
                Do While obReader2.Read()
                    If Not obReader2.IsDBNull(0) Then
                        strSelect2 &= CStr(obReader2.GetValue(0)) & ","
                        ' Only rows with an invoice number count toward the limit checked below.
                        intStep = intStep + 1
                    End If
                    If Not obReader2.IsDBNull(2) Then
                        strFibu &= CStr(obReader2.GetInt32(2)) & ","
                    End If
                    ' The whole run stops before any file is opened as soon as the counter passes
                    ' 1000 invoice numbers.
                    If intStep > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        ' The reader and the connection are closed here because Exit Sub leaves
                        ' before the closing steps after the loop.
                        obReader2.Close()
                        myConnectionR.Close()
                        Exit Sub
                    End If
                Loop
                obReader2.Close()
                myCommandR.Dispose()
                myConnectionR.Close()
                If strSelect2.Length > 0 Then
                    strSelect2 = Mid(strSelect2, 1, strSelect2.Length - 1)
                End If
                If strFibu.Length > 0 Then
                    strFibu = Strings.Left(strFibu, strFibu.Length - 1)
                Else
                    MsgBox("Keine noch nicht transferierte Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    Exit Sub
                End If
            Catch exc As Exception
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                myConnectionR.Close()
                Exit Sub
            End Try
        End If

        ' arrArgs holds the numbers in the ascending order of the query. From here on, intStep is
        ' the invoice count that bounds the export loop, and its earlier values no longer matter.
        arrArgs = Split(strSelect2, ",")
        intStep = arrArgs.Length
        If intStep = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        If strAuswahlFakturen.Trim.Length > 0 Then
            ' In selection mode the question shows the dialog text as chosen. In range mode it
            ' shows the typed bounds, not the numbers that were found.
            strMsg1 = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Pharos übergeben?"
        Else
            strMsg1 = "Wollen Sie die Fakturen " & intFakNr & " bis " & intProNr & " an Pharos übergeben?"
        End If

        ' Answering No writes and marks nothing, but the selection is still reset below.
        If MsgBox(strMsg1, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                ' Both writers start as Nothing. An Exit Sub inside the Try below still runs its
                ' Finally, so refusing to overwrite the invoice file closes the address writer
                ' that was already opened.
                Dim objWriterA As StreamWriter
                Dim objWriterO As StreamWriter

                '**************************
                'Exports vorbereiten
                '**************************
                Try
                    'Adresse
                    If File.Exists(strAdressen) Then
                        strMsg1 = "Wollen Sie die Adressen der vorhandenen Exportdatei '" & strAdressen & "' anhägen?"
                        If MsgBox(strMsg1, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                            strMsg1 = "Wollen Sie die vorhandenen Exportdatei '" & strAdressen & "' überschreiben?"
                            If MsgBox(strMsg1, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                                Exit Sub
                            Else
                                ' False replaces the file contents, while True in the append
                                ' branch adds the new lines after the existing ones.
                                objWriterA = New System.IO.StreamWriter(strAdressen, False, enc)
                            End If
                        Else
                            objWriterA = New System.IO.StreamWriter(strAdressen, True, enc)
                        End If
                    Else
                        objWriterA = New System.IO.StreamWriter(strAdressen, False, enc)
                    End If

                    'Fakturen
                    If File.Exists(strRechnungen) Then
                        strMsg1 = "Wollen Sie die Fakturen der vorhandenen Exportdatei '" & strRechnungen & "' anhägen?"
                        If MsgBox(strMsg1, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                            strMsg1 = "Wollen Sie vorhandene Exportdatei '" & strRechnungen & "' überschreiben?"
                            If MsgBox(strMsg1, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                                Exit Sub
                            Else
                                objWriterO = New System.IO.StreamWriter(strRechnungen, False, enc)
                            End If
                        Else
                            objWriterO = New System.IO.StreamWriter(strRechnungen, True, enc)
                        End If
                    Else
                        objWriterO = New System.IO.StreamWriter(strRechnungen, False, enc)
                    End If

                    Cursor.Current = Cursors.AppStarting

                    '********************************
                    'Einlesen der zu transferierenden Projekte und Adressen
                    '***********************************
                    Dim blnProject As Boolean = False
                    Dim myConnection3 As New SqlConnection
                    Dim myCommand3 As New SqlCommand

                    'Projekt einlesen
                    strSelect = "Select mProjekte.PersonenKonto,mProjekte.ProjekteCode,mProjekte.ProjekteNummer, mAdressen.Suchschluessel From mProjekte inner Join mAdressen on mProjekte.AdressenId=mAdressen.AdressenId " _
                        & " where mProjekte.ProjekteId in (" & strFibu & ")"

                    ' strFibu contains only CStr of GetInt32 values joined by commas, which is
                    ' what makes concatenating it into this IN list acceptable. Keep it built that
                    ' way. Repeated project ids are harmless in IN, so each project yields one
                    ' row.
                    myConnectionR.ConnectionString = myConnectionString
                    myConnectionR.Open()
                    Try
                        ' The parameters added for the invoice query are not cleared before this
                        ' statement, and it references none of them.
                        myCommandR.Connection = myConnectionR
                        myCommandR.CommandText = strSelect

                        ' myReaderA stays open on myConnectionR for the whole project loop, so
                        ' each address lookup runs on the separate myConnection3.
                        myReaderA = myCommandR.ExecuteReader()
                        Do While myReaderA.Read
                            If Not myReaderA.IsDBNull(1) Then
                                strProjektCodeX = myReaderA.GetString(1)
                            Else
                                ' "Error" and the empty project number appear only in the log
                                ' messages below.
                                strProjektCodeX = "Error"
                            End If
                            If Not myReaderA.IsDBNull(2) Then
                                strProjektNummerX = myReaderA.GetString(2)
                            Else
                                strProjektNummerX = ""
                            End If
                            ' 0 stands for a missing PersonenKonto and is tested for each address
                            ' row further down.
                            If Not myReaderA.IsDBNull(0) Then
                                intKontoTemp = myReaderA.GetInt32(0)
                            Else
                                intKontoTemp = 0
                            End If
                            If Not myReaderA.IsDBNull(3) Then
                                strKdNrX = myReaderA.GetString(3)
                            Else
                                strKdNrX = ""
                            End If
                            ' The search key is replaced by the result of RechnungsAdresseLesen
                            ' before the address lookup.
                            strKdNrX = RechnungsAdresseLesen(strKdNrX)

                            'Adresse einlesen
                            Try
                                strSelect = "Select mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Postfach," _
                                    & "mAdressen.Strasse,mAdressen.plz,mAdressen.Ort,mAdressen.Tel1B, mAdressen.Tel1,mAdressen.Tel2B, mAdressen.Tel2," _
                                    & "mAdressen.Tel3B, mAdressen.Tel3,mAdressen.Tel4B, mAdressen.Tel4,mSprache.SpracheName, mAdressen.Hausnummer " _
                                    & "From mAdressen Left outer Join mSprache ON mAdressen.SpracheId=mSprache.SpracheId " _
                                    & "where mAdressen.Suchschluessel = @Suchschluessel"

                                myConnection3.ConnectionString = myConnectionString
                                ' myConnection3 is opened and closed once per project. Its
                                ' connection string can be assigned again on each pass because the
                                ' connection is closed at the end of the previous one.
                                myConnection3.Open()

                                myCommand3.Connection = myConnection3
                                myCommand3.CommandText = strSelect
                                ' The command is reused for each project, so the previous key
                                ' parameter is removed first.
                                myCommand3.Parameters.Clear()
                                ' A Nothing key is bound as an empty string.
                                myCommand3.Parameters.AddWithValue("@Suchschluessel", If(strKdNrX, ""))

                                ' If no address has this key, the loop below writes nothing and
                                ' does not set blnProject, even when PersonenKonto is 0.
                                myReaderB = myCommand3.ExecuteReader()
                                ' Every address with this search key writes its own line.
                                Do While myReaderB.Read
                                    If Not myReaderB.IsDBNull(0) Then
                                        strAnrT = myReaderB.GetString(0)
                                    Else
                                        strAnrT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(1) Then
                                        strNameT = myReaderB.GetString(1)
                                    Else
                                        strNameT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(2) Then
                                        strVornameT = myReaderB.GetString(2)
                                    Else
                                        strVornameT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(3) Then
                                        strZusatzT = myReaderB.GetString(3)
                                    Else
                                        strZusatzT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(4) Then
                                        ' When Postfach is non-empty, Hausnummer is appended to
                                        ' it. When Postfach is empty, Strasse alone fills the same
                                        ' field.
                                        strPostfachT = myReaderB.GetString(4)
                                        If strPostfachT.Trim.Length > 0 Then
                                            If Not myReaderB.IsDBNull(17) Then
                                                strPostfachT = strPostfachT & " " & myReaderB.GetString(17)
                                            End If
                                        End If
                                    Else
                                        strPostfachT = ""
                                    End If

                                    If strPostfachT.Trim.Length = 0 Then
                                        If Not myReaderB.IsDBNull(5) Then
                                            strPostfachT = myReaderB.GetString(5)
                                        Else
                                            strPostfachT = ""
                                        End If
                                    End If

                                    If Not myReaderB.IsDBNull(6) Then
                                        strPLZT = myReaderB.GetString(6)
                                    Else
                                        strPLZT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(7) Then
                                        strOrtT = myReaderB.GetString(7)
                                    Else
                                        strOrtT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(8) Then
                                        strTel1BT = myReaderB.GetString(8)
                                    Else
                                        strTel1BT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(9) Then
                                        strTel1T = myReaderB.GetString(9)
                                    Else
                                        strTel1T = ""
                                    End If
                                    If Not myReaderB.IsDBNull(10) Then
                                        strTel2BT = myReaderB.GetString(10)
                                    Else
                                        strTel2BT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(11) Then
                                        strTel2T = myReaderB.GetString(11)
                                    Else
                                        strTel2T = ""
                                    End If
                                    If Not myReaderB.IsDBNull(12) Then
                                        strTel3BT = myReaderB.GetString(12)
                                    Else
                                        strTel3BT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(13) Then
                                        strTel3T = myReaderB.GetString(13)
                                    Else
                                        strTel3T = ""
                                    End If
                                    If Not myReaderB.IsDBNull(14) Then
                                        strTel4BT = myReaderB.GetString(14)
                                    Else
                                        strTel4BT = ""
                                    End If
                                    If Not myReaderB.IsDBNull(15) Then
                                        strTel4T = myReaderB.GetString(15)
                                    Else
                                        strTel4T = ""
                                    End If
                                    If Not myReaderB.IsDBNull(16) Then
                                        ' "D" is appended so an empty language name still yields
                                        ' "D". Only the first letter is kept, so "Französisch"
                                        ' becomes "F".
                                        strSpracheT = myReaderB.GetString(16) & "D"
                                        strSpracheT = Mid(strSpracheT, 1, 1)
                                    Else
                                        strSpracheT = "D"
                                    End If
                                    'Adresse('Kundenanschrift') aufbereitet

                                    If intKontoTemp = 0 Then    'Kundennummer fehlt
                                        ' A project without PersonenKonto gets no address line. It
                                        ' is only logged and sets the abort flag checked after the
                                        ' project loop.
                                        blnProject = True
                                        ' Chr(10) ends each log entry with a line feed.
                                        Me.RichTextBox1.Text &= "Kunden-Nr. fehlt für: " & strProjektCodeX & " (" & strProjektNummerX & ")" & Chr(10)
                                    Else
                                        ' Address file layout, separated by ';': Konto, Anrede,
                                        ' Name, Vorname, Zusatz, Postfach or Strasse, PLZ, Ort, an
                                        ' empty field, phones G, P, F, N, and the language letter.
                                        ' The short form in strProjekt keeps the same 14 fields
                                        ' with Zusatz and the phones left empty, so both forms
                                        ' have the same columns.
                                        strAdresse = CStr(intKontoTemp) & chWaehrung & strAnrT & chWaehrung & strNameT & chWaehrung & strVornameT & chWaehrung
                                        strAdresse &= strZusatzT & chWaehrung & strPostfachT & chWaehrung & strPLZT & chWaehrung & strOrtT & chWaehrung & chWaehrung

                                        strProjekt = CStr(intKontoTemp) & chWaehrung & strAnrT & chWaehrung & strNameT & chWaehrung & strVornameT & chWaehrung
                                        strProjekt &= chWaehrung & strPostfachT & chWaehrung & strPLZT & chWaehrung & strOrtT & chWaehrung & chWaehrung

                                        'Durchwahlen und Nummer
                                        If strTel1BT.ToUpper = "G" Then
                                            strTelG = strTel1T
                                        ElseIf strTel2BT.ToUpper = "G" Then
                                            strTelG = strTel2T
                                        ElseIf strTel3BT.ToUpper = "G" Then
                                            strTelG = strTel3T
                                        ElseIf strTel4BT.ToUpper = "G" Then
                                            strTelG = strTel4T
                                        Else
                                            strTelG = ""
                                        End If
                                        If strTel1BT.ToUpper = "P" Then
                                            strTelP = strTel1T
                                        ElseIf strTel2BT.ToUpper = "P" Then
                                            strTelP = strTel2T
                                        ElseIf strTel3BT.ToUpper = "P" Then
                                            strTelP = strTel3T
                                        ElseIf strTel4BT.ToUpper = "P" Then
                                            strTelP = strTel4T
                                        Else
                                            strTelP = ""
                                        End If
                                        If strTel1BT.ToUpper = "F" Then
                                            strTelF = strTel1T
                                        ElseIf strTel2BT.ToUpper = "F" Then
                                            strTelF = strTel2T
                                        ElseIf strTel3BT.ToUpper = "F" Then
                                            strTelF = strTel3T
                                        ElseIf strTel4BT.ToUpper = "F" Then
                                            strTelF = strTel4T
                                        Else
                                            strTelF = ""
                                        End If
                                        If strTel1BT.ToUpper = "N" Then
                                            strTelN = strTel1T
                                        ElseIf strTel2BT.ToUpper = "N" Then
                                            strTelN = strTel2T
                                        ElseIf strTel3BT.ToUpper = "N" Then
                                            strTelN = strTel3T
                                        ElseIf strTel4BT.ToUpper = "N" Then
                                            strTelN = strTel4T
                                        Else
                                            strTelN = ""
                                        End If

                                        ' Example: Konto 4711, Anrede "Herr", Name "N", Vorname
                                        ' "V", no Zusatz, street "S 1", PLZ "3000", Ort "O", only
                                        ' a G phone "031", and language "D" give "4711;Herr;N;V;;S
                                        ' 1;3000;O;;031;;;;D".
                                        strAdresse &= strTelG & chWaehrung & strTelP & chWaehrung & strTelF & chWaehrung & strTelN & chWaehrung & strSpracheT

                                        strProjekt &= chWaehrung & chWaehrung & chWaehrung & chWaehrung & strSpracheT

                                        ' If the full line is longer than 255 characters after
                                        ' Trim, the short form without Zusatz and phone numbers is
                                        ' written instead, and the project is logged.
                                        If strAdresse.Trim.Length > 255 Then
                                            objWriterA.WriteLine(strProjekt)
                                            Me.RichTextBox1.Text &= "Kundendaten Kurzfassung für: " & strProjektCodeX & " (" & strProjektNummerX & ")" & Chr(10)
                                        Else
                                            objWriterA.WriteLine(strAdresse)
                                        End If
                                    End If
                                Loop
                                myReaderB.Close()
                                myCommand3.Dispose()
                                myConnection3.Close()
                            Catch exc As Exception
                                MsgBox("Fehler beim Einlesen der Adressen!", MsgBoxStyle.Information, "SIEMI")
                                ' Leaving through GoTo bottom3 still runs the Finally of the
                                ' export block, which closes both writers and myConnectionR. No
                                ' invoice has been marked at this stage.
                                GoTo bottom3
                            End Try
                        Loop
                        myReaderA.Close()
                        myCommandR.Dispose()
                    Catch exc As Exception
                        MsgBox("Fehler beim Einlesen der Projekte!", MsgBoxStyle.Information, "SIEMI")
                        ' A failure of the project query or of reading its rows also ends the run
                        ' before any invoice line is written.
                        GoTo bottom3
                    End Try

                    ' If any project lacked a customer number, both files are closed before any
                    ' invoice line is written, and no invoice is marked. Address lines already
                    ' written for other projects stay in the address file.
                    If blnProject = True Then
                        MsgBox("Adressen konnten nicht vollständig transferiert werden!", MsgBoxStyle.Information, "SIEMI")
                        objWriterA.Close()
                        objWriterO.Close()
                        GoTo bottom3
                    End If


                    ' Each pass handles one invoice: it reads the header, writes the lines if the
                    ' amount is not near zero, then marks the invoice booked. The loop stops at
                    ' the first failure, and the invoices before it stay marked.
                    For j = 0 To intStep - 1
                        intFakturaNr = CInt(arrArgs(j))        'Einlesen der Rechnungsnummer
                        Me.RichTextBox1.Text &= "Start Faktura-Nr. " & intFakturaNr

                        'Rechnung Header einlesen
                        dblBetrag = 0.0
                        intWaehrIDX = 0
                        intKontoTemp = 0
                        strBuchungMV = ""
                        intMwstBerechnen = 0

                        ' If several mRechnung rows share this number and a FakturenArt of 1 or 2,
                        ' the Do loop keeps the values of the last row read.
                        strSelect = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag, " _
                                    & " mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, " _
                                    & "mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode,mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, mRechnung.FakturenArt, mProjekte.FibuKonto " _
                                    & "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON " _
                                    & "mRechnung.ProjekteId=mProjekte.ProjekteId where mRechnung.FakturenNummer = @FakturenNummer" _
                                    & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"
                        ' The header is matched only by FakturenNummer and FakturenArt 1 or 2.
                        myCommandR.Connection = myConnectionR
                        myCommandR.CommandText = strSelect
                        myCommandR.Parameters.Clear()
                        myCommandR.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = intFakturaNr
                        ' myConnectionR stays open from the project query until after the invoice
                        ' loop. Each reader on it is closed before the next command runs on this
                        ' connection.
                        myReaderC = myCommandR.ExecuteReader()
                        Try
                            Do While myReaderC.Read
                                If Not myReaderC.IsDBNull(0) Then
                                    dtDatum = myReaderC.GetDateTime(0)
                                Else
                                    dtDatum = Date.Today
                                End If
                                If Not myReaderC.IsDBNull(1) Then
                                    dblBetrag = myReaderC.GetDouble(1)
                                End If
                                If Not myReaderC.IsDBNull(2) Then
                                    dblBetragFW = myReaderC.GetDouble(2)
                                End If
                                If Not myReaderC.IsDBNull(3) Then
                                    dblMwst1 = myReaderC.GetDouble(3)
                                End If
                                If Not myReaderC.IsDBNull(4) Then
                                    dblMwst2 = myReaderC.GetDouble(4)
                                End If
                                If Not myReaderC.IsDBNull(5) Then
                                    dblMwst3 = myReaderC.GetDouble(5)
                                End If

                                If Not myReaderC.IsDBNull(6) Then
                                    intWaehrIDX = myReaderC.GetInt32(6)
                                End If
                                If Not myReaderC.IsDBNull(7) Then
                                    intBankTemp = myReaderC.GetInt32(7)
                                End If
                                If Not myReaderC.IsDBNull(8) Then
                                    strBuchungMV = myReaderC.GetString(8)
                                    ' The booking text is the project code cut to 30 characters,
                                    ' followed by the project number in parentheses when both are
                                    ' present. Example: "Umbau Nord" with "P-17" becomes "Umbau
                                    ' Nord(P-17)".
                                    If strBuchungMV.Trim.Length > 30 Then
                                        strBuchungMV = Mid(strBuchungMV, 1, 30)
                                    End If
                                End If
                                If Not myReaderC.IsDBNull(9) Then
                                    If strBuchungMV.Trim.Length > 0 Then
                                        If myReaderC.GetString(9).Trim.Length > 0 Then
                                            strBuchungMV &= "(" & myReaderC.GetString(9) & ")"
                                        End If
                                    End If
                                End If
                                If strBuchungMV.Trim.Length = 0 Then
                                    ' Chr(34) adds a double-quote character at the end of this
                                    ' fallback text.
                                    strBuchungMV = "Projekt nicht gefunden!" & Chr(34)
                                End If
                                If Not myReaderC.IsDBNull(10) Then
                                    ' MWSTBerechnen is stored as text and converted here. "0"
                                    ' means VAT is computed below.
                                    intMwstBerechnen = CInt(myReaderC.GetString(10))
                                End If
                                If Not myReaderC.IsDBNull(11) Then
                                    ' This PersonenKonto goes into the second field of every
                                    ' invoice line. Without a header row it stays 0.
                                    intKontoTemp = myReaderC.GetInt32(11)
                                End If
                                If Not myReaderC.IsDBNull(12) Then
                                    ' CChar keeps the first character of FakturenArt.
                                    chMWST = CChar(myReaderC.GetString(12))
                                End If
                                If Not myReaderC.IsDBNull(13) Then
                                    strFibuX = CStr(myReaderC.GetInt32(13))
                                End If
                            Loop
                            myReaderC.Close()
                            myCommandR.Dispose()
                        Catch exc As Exception
                            MsgBox("Fehler beim Lesen des Rechnungskopfes! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo bottom3
                        End Try

                        '**************************************
                        'Übergeben Kopfdaten (Rechnung) an Pharos und 
                        'Einlesen der zu transferierenden Leistungen
                        '**************************************
                        If Math.Abs(dblBetrag) > 0.01 Then

                            ' The grouping below needs rows with the same VAT code and account to
                            ' be adjacent, which this ORDER BY provides. Within a code and
                            ' account, the date order keeps rows of the same rate period together,
                            ' so one line is written per run of equal account, VAT code and
                            ' period.
                            strSelect = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, " _
                                & "mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, " _
                                & "A.MWSTId, A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, " _
                                & "dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum, A.ProAnzahl, A.Rabatt " _
                                & "FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) " _
                                & "INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) " _
                                & "INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid " _
                                & "Where A.FakturenNummer = @FakturenNummer order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"
                            myCommandR.Connection = myConnectionR
                            myCommandR.CommandText = strSelect
                            myCommandR.Parameters.Clear()
                            myCommandR.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = intFakturaNr

                            ' This reader also runs on myConnectionR, which is free again because
                            ' the header reader was closed inside the Try above.
                            obReader2 = myCommandR.ExecuteReader()
                            Try

                                ' These Dims with initial values run again for every invoice, so
                                ' the group keys and the running sums start from zero each time.
                                Dim intMWstSatzAktuell As Integer = 0
                                Dim intMWstSatzAlt As Integer = 0
                                Dim intKontoAlt As Integer = 0
                                Dim intKontoAktuell As Integer = 0
                                Dim intKostenartAktuell As Integer = 0
                                Dim intKostenstelleAktuell As Integer = 0
                                Dim intKontoTempl As Integer = 0 'Sachkonto-Nummer bzw. Kontocode einlesen
                                Dim dblBetragL As Double = 0.0
                                Dim dblBetragS As Double = 0.0
                                Dim dblMwstS As Double = 0.0
                                Dim dblBetragT As Double = 0.0
                                Dim dblMwstT As Double = 0.0
                                Dim dblBetragE As Double = 0.0
                                Dim dblBetragB As Double = 0.0
                                Dim dblMwstB As Double = 0.0
                                Dim dblBetragW As Double = 0.0
                                Dim dblMwstW As Double = 0.0
                                Dim dblBetragWTotal As Double = 0.0
                                Dim dblMwstL As Double
                                Dim intMwstId As Integer
                                Dim datDatum As Date
                                Dim datSatzVon, datSatzBis As Date
                                Dim dblMWStSatzL, dblMWStSatz2 As Double
                                Dim dblProzentAnzahl, dblRabatt As Double
                                Dim dblDifferenzB As Double


                                Do While obReader2.Read
                                    'Kontonummer Schlüssel einlesen (Betrag-Konto)
                                    If Not obReader2.IsDBNull(1) Then
                                        intKontoAktuell = obReader2.GetInt32(1)
                                        ' The first row seeds the previous-group keys, so it never
                                        ' counts as a group change.
                                        If intKontoAlt = 0 Then
                                            intKontoAlt = intKontoAktuell
                                        End If
                                    End If
                                    ' The rate-period dates and the report date are read here,
                                    ' before the group check, because intText is part of the group
                                    ' key. They are read again below only for the other columns.
                                    If Not obReader2.IsDBNull(13) Then
                                        ' A column that GetDateTime cannot read also falls back to
                                        ' 01.01.1900.
                                        Try
                                            datSatzVon = obReader2.GetDateTime(13)
                                        Catch exc As Exception
                                            datSatzVon = CDate("01.01.1900")
                                        End Try
                                    Else
                                        datSatzVon = CDate("01.01.1900")
                                    End If
                                    If Not obReader2.IsDBNull(14) Then
                                        Try
                                            datSatzBis = obReader2.GetDateTime(14)
                                        Catch exc As Exception
                                            datSatzBis = CDate("01.01.1900")
                                        End Try
                                    Else
                                        datSatzBis = CDate("01.01.1900")
                                    End If
                                    If Not obReader2.IsDBNull(18) Then
                                        Try
                                            datDatum = obReader2.GetDateTime(18)
                                            ' hier überprüfen, ob rapporte.datum im Bereich Mwst1 oder 2 liegt
                                        Catch exc As Exception
                                            datDatum = CDate("01.01.1900")
                                        End Try
                                    Else
                                        datDatum = CDate("01.01.1900")
                                    End If
                                    If Not obReader2.IsDBNull(10) Then
                                        intMWstSatzAktuell = obReader2.GetInt32(10)
                                    Else
                                        intMWstSatzAktuell = 0
                                    End If
                                    ' intText 2 means the report date is inside
                                    ' vonDatumSatz2..BisDatumSatz2, and 1 means outside. Missing
                                    ' dates default to 01.01.1900, which makes the period a single
                                    ' day, so the normal rate applies.
                                    If datDatum >= datSatzVon And datDatum <= datSatzBis Then
                                        intText = 2
                                    Else
                                        intText = 1
                                    End If
                                    If intMWSTAlternativ = 0 Then
                                        intMWSTAlternativ = intText
                                    End If
                                    If intMWstSatzAlt = 0 Then
                                        intMWstSatzAlt = intMWstSatzAktuell
                                    End If

                                    'hier auf Gruppenänderung überprüfen (Mwst- bzw. Ktoartenwechsel)
                                    If intKontoAktuell <> intKontoAlt Or intText <> intMWSTAlternativ Or intMWstSatzAktuell <> intMWstSatzAlt Then
                                        ' A group that nets to zero writes no line, but its keys
                                        ' and sums are still reset below.
                                        If Math.Abs(dblBetragS) > 0 Then
                                            ' Net and VAT are rounded to 0.05 first, then to two
                                            ' places to drop floating-point residue. Math.Round
                                            ' defaults to round-half-to-even. Example: 123.47 * 20
                                            ' = 2469.4, which gives 2469 and 123.45. A half step
                                            ' of 123.475 gives 2469.5, which rounds to 2470 and
                                            ' 123.50, while 123.425 gives 2468.5, which rounds to
                                            ' 2468 and 123.40.
                                            dblBetragS = Math.Round(dblBetragS * 20) / 20
                                            dblMwstS = Math.Round(dblMwstS * 20) / 20
                                            dblBetragS = Math.Round(dblBetragS, 2)
                                            dblMwstS = Math.Round(dblMwstS, 2)
                                            dblBetragT += dblBetragS
                                            dblMwstT += dblMwstS
                                            dblBetragE = dblBetragE + dblBetragS + dblMwstS

                                            ' CDbl("1") compares the integer flag against 1.0.
                                            If intWaehrIDX <> WaehrungIdLesen(gLeitWaehrung) Or intMwstBerechnen = CDbl("1") Then
                                                dblBetragB = Math.Round(dblBetragS * dblRapportFaktor, 2)
                                                dblMwstB = Math.Round(dblMwstS * dblRapportFaktor, 2)
                                                dblBetragW += dblBetragB
                                                dblMwstW += dblMwstB
                                                dblBetragWTotal = dblBetragWTotal + dblBetragB + dblMwstB
                                            End If
                                            strKurztext = CStr(intKontoAlt)
                                            If intKostenstelleAktuell > 0 Then
                                                strESRFibu = CStr(intKostenstelleAktuell)
                                            Else
                                                strESRFibu = ""
                                            End If
                                            ' Invoice file layout: FakturenNummer, PersonenKonto,
                                            ' date, booking text, gross amount (net + VAT), three
                                            ' empty fields, account, cost centre or empty, VAT
                                            ' rate. CStr formats the date and numbers with the
                                            ' current culture.
                                            strAdresse = CStr(intFakturaNr) & chWaehrung & CStr(intKontoTemp) _
                                                & chWaehrung & CStr(dtDatum) & chWaehrung & strBuchungMV _
                                                & chWaehrung & CStr(dblBetragS + dblMwstS) & chWaehrung _
                                                & chWaehrung & chWaehrung & chWaehrung & strKurztext _
                                                & chWaehrung & strESRFibu & chWaehrung & CStr(dblMWstSatz)
                                            ' Example: invoice 105, Konto 4711, text "Umbau
                                            ' Nord(P-17)", net 123.45, VAT 9.50, account 3200, no
                                            ' cost centre and rate 7.7 give "105;4711;<date>;Umbau
                                            ' Nord(P-17);132.95;;;;3200;;7.7" when the culture
                                            ' uses a point as the decimal separator.
                                            objWriterO.WriteLine(strAdresse)
                                        End If
                                        ' The group sums are reset and the current row becomes the
                                        ' start of the new group.
                                        dblBetragS = 0.0
                                        dblMwstS = 0.0
                                        intKontoAlt = intKontoAktuell
                                        intMWSTAlternativ = intText
                                        intMWstSatzAlt = intMWstSatzAktuell
                                    End If


                                    ' Column 0 (LeistungenCode) selects the amount formula below.
                                    ' When it is NULL, the value from the previous row is kept.
                                    If Not obReader2.IsDBNull(0) Then
                                        intKontoTempl = obReader2.GetInt32(0)
                                    End If
                                    If Not obReader2.IsDBNull(1) Then
                                        intKontoAktuell = obReader2.GetInt32(1)
                                    End If

                                    If Not obReader2.IsDBNull(2) Then
                                        intKostenartAktuell = obReader2.GetInt32(2)
                                    End If
                                    If Not obReader2.IsDBNull(3) Then
                                        intKostenstelleAktuell = obReader2.GetInt32(3)
                                    End If

                                    'Einlesen Rapporte
                                    'einlesen Anzahl/Zeit
                                    If Not obReader2.IsDBNull(4) Then
                                        dblAnzahl = obReader2.GetDouble(4)
                                    End If

                                    If Not obReader2.IsDBNull(5) Then
                                        dblFaktor = obReader2.GetDouble(5)
                                    End If

                                    'einlesen Ansatz/Tarif
                                    If Not obReader2.IsDBNull(6) Then
                                        dblAnsatz = obReader2.GetDouble(6)
                                    End If

                                    'Mwst 1 Id
                                    If Not obReader2.IsDBNull(7) Then
                                        intMwstId = obReader2.GetInt32(7)
                                    End If

                                    'Waehrung
                                    If Not obReader2.IsDBNull(8) Then
                                        intWaehrIDX = obReader2.GetInt32(8)
                                    End If

                                    'Währungsfaktor der einzelnen Rapporte
                                    If Not obReader2.IsDBNull(9) Then
                                        ' When the column is NULL, the factor keeps the value of
                                        ' the previous row, or of the previous invoice for the
                                        ' first row.
                                        dblRapportFaktor = obReader2.GetDouble(9)
                                    End If

                                    If Not obReader2.IsDBNull(10) Then
                                        intMWstSatzAktuell = obReader2.GetInt32(10)
                                    End If

                                    'MwstCode und Multiplikator, inkl.-exkl  einlesen
                                    If Not obReader2.IsDBNull(11) Then
                                        ' dblMWstSatz holds the rate from column 11 at this point.
                                        ' When VAT is computed below, it is replaced by the rate
                                        ' of the matching period, and that replaced value is what
                                        ' the next group line prints.
                                        dblMWstSatz = obReader2.GetDouble(11)
                                        dblMWStSatzL = dblMWstSatz
                                    Else
                                        dblMWstSatz = 0.0
                                        dblMWStSatzL = 0.0
                                    End If
                                    If Not obReader2.IsDBNull(12) Then
                                        ' The second rate is used only for rows whose report date
                                        ' falls inside the second rate's period (intText 2).
                                        dblMWStSatz2 = obReader2.GetDouble(12)
                                    Else
                                        dblMWStSatz2 = 0.0
                                    End If
                                    If Not obReader2.IsDBNull(13) Then
                                        Try
                                            datSatzVon = obReader2.GetDateTime(13)
                                        Catch exc As Exception
                                            datSatzVon = CDate("01.01.1900")
                                        End Try
                                    End If
                                    If Not obReader2.IsDBNull(14) Then
                                        Try
                                            datSatzBis = obReader2.GetDateTime(14)
                                        Catch exc As Exception
                                            datSatzBis = CDate("01.01.1900")
                                        End Try
                                    End If
                                    If Not obReader2.IsDBNull(15) Then
                                        strExCode = obReader2.GetString(15)
                                    Else
                                        strExCode = ""
                                    End If
                                    If Not obReader2.IsDBNull(16) Then
                                        strext2Code = obReader2.GetString(16)
                                    Else
                                        strext2Code = ""
                                    End If
                                    If Not obReader2.IsDBNull(17) Then
                                        ' Upper-casing makes "i" select the inclusive formula
                                        ' below as well. A NULL keeps the previous row's code.
                                        chExportCode = CChar(obReader2.GetString(17).ToUpper)
                                    End If

                                    If Not obReader2.IsDBNull(19) Then
                                        dblProzentAnzahl = obReader2.GetDouble(19)
                                    Else
                                        dblProzentAnzahl = 0.0
                                    End If
                                    If Not obReader2.IsDBNull(20) Then
                                        dblRabatt = obReader2.GetDouble(20)
                                    Else
                                        dblRabatt = 0.0
                                    End If


                                    'Einzelbetrag berechnen aufgrund der Kontoart

                                    Select Case intKontoTempl
                                        ' The line amount depends on the range of LeistungenCode.
                                        ' Example for 100000-399999: Anzahl 2, Faktor 1, Ansatz
                                        ' 120, ProAnzahl 1, Rabatt 10 gives 2 * 1 * 120 * 1 * 90 /
                                        ' 100 = 216. For 400000-699999 Ansatz is not used, so
                                        ' Anzahl carries the amount. 700000-700199 takes Anzahl as
                                        ' is, 700200-700499 negates it, 800000+ is negated, and
                                        ' 900000+ counts as zero so VAT bookings are not counted
                                        ' twice.
                                        Case 100000 To 399999
                                            dblBetragL = dblAnzahl * dblFaktor * dblAnsatz * dblProzentAnzahl * (100 - dblRabatt) / 100
                                        Case 400000 To 599999
                                            dblBetragL = dblAnzahl * dblFaktor * dblProzentAnzahl * (100 - dblRabatt) / 100
                                        Case 600000 To 699999
                                            dblBetragL = dblAnzahl * dblFaktor * dblProzentAnzahl * (100 - dblRabatt) / 100
                                        Case 700000 To 700199  'Rabatt
                                            dblBetragL = dblAnzahl
                                        Case 700200 To 700499
                                            dblBetragL = -dblAnzahl
                                        Case 800000 To 899999
                                            dblBetragL = -dblAnzahl * dblFaktor * dblProzentAnzahl * (100 - dblRabatt) / 100
                                        Case 900000 To 999999      'MwStBuchungen nicht berücksichtigen
                                            dblBetragL = 0.0
                                        Case Else
                                            ' Codes outside all listed ranges add nothing. So does
                                            ' a NULL code on the first row, which leaves
                                            ' intKontoTempl at 0.
                                            dblBetragL = 0.0
                                    End Select

                                    'MwST berechnen (wird aufgrund der Projektdaten beeinflusst)

                                    If intMwstBerechnen = CDbl("0") Then
                                        ' Example: 107.70 inclusive at 7.7 gives VAT 107.70 * 7.7
                                        ' / 107.7 = 7.70 and a net of 100.00, while 100.00
                                        ' exclusive gives VAT 7.70 and leaves the net at 100.00.
                                        ' With intText 2, the second rate replaces the first.
                                        If intText = 2 Then
                                            dblMWstSatz = dblMWStSatz2
                                        Else
                                            dblMWstSatz = dblMWStSatzL
                                        End If
                                        If chExportCode = "I" Then    'Mwst ist inkl.
                                            dblMwstL = dblBetragL * dblMWstSatz / (100 + dblMWstSatz)
                                            dblBetragL = dblBetragL - dblMwstL
                                        Else   'Mwst ist exkl.
                                            dblMwstL = dblBetragL * dblMWstSatz / 100
                                        End If
                                    Else
                                        ' For any other flag value the lines carry no VAT, so the
                                        ' written gross equals the net.
                                        dblMwstL = 0
                                    End If

                                    ' Sums are kept unrounded within a group. Rounding happens
                                    ' only when the group is closed.
                                    dblBetragS += dblBetragL
                                    dblMwstS += dblMwstL

                                Loop
                                obReader2.Close()
                                myCommandR.Dispose()

                                'fehlende Rappen (Runden Total FRK auf Rechnung)
                                If Math.Abs(dblBetragS) > 0.0 Then
                                    dblBetragS = Math.Round(dblBetragS * 20) / 20
                                    dblMwstS = Math.Round(dblMwstS * 20) / 20
                                    dblBetragS = Math.Round(dblBetragS, 2)
                                    dblMwstS = Math.Round(dblMwstS, 2)
                                    dblBetragT += dblBetragS
                                    dblMwstT += dblMwstS
                                    ' Example: header 250.00, an earlier group of 100.00 plus
                                    ' 7.70, and a last group of 130.00 plus 10.00 give 250.00 -
                                    ' 230.00 - 17.70 = 2.30. This is added to the last net, so the
                                    ' written gross amounts 107.70 and 142.30 add up to the header
                                    ' amount.
                                    dblDifferenzB = dblBetrag - dblBetragT - dblMwstT
                                    dblBetragS += dblDifferenzB
                                    dblBetragE = dblBetragE + dblBetragS + dblMwstS

                                    If intWaehrIDX <> WaehrungIdLesen(gLeitWaehrung) Or intMwstBerechnen = CDbl("1") Then
                                        dblBetragB = Math.Round(dblBetragS * dblRapportFaktor, 2)
                                        dblMwstB = Math.Round(dblMwstS * dblRapportFaktor, 2)
                                        dblBetragW += dblBetragB
                                        dblMwstW += dblMwstB
                                        dblBetragWTotal = dblBetragWTotal + dblBetragB + dblMwstB
                                    End If
                                    ' intKontoAktuell is the last row's account, which is also the
                                    ' account of the last group.
                                    strKurztext = CStr(intKontoAktuell)
                                    If intKostenstelleAktuell > 0 Then
                                        strESRFibu = CStr(intKostenstelleAktuell)
                                    Else
                                        strESRFibu = ""
                                    End If
                                    strAdresse = CStr(intFakturaNr) & chWaehrung & CStr(intKontoTemp) _
                                        & chWaehrung & CStr(dtDatum) & chWaehrung & strBuchungMV _
                                        & chWaehrung & CStr(dblBetragS + dblMwstS) & chWaehrung _
                                        & chWaehrung & chWaehrung & chWaehrung & strKurztext _
                                        & chWaehrung & strESRFibu & chWaehrung & CStr(dblMWstSatz)
                                    objWriterO.WriteLine(strAdresse)
                                End If

                            Catch exc As Exception
                                MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                ' A failure here leaves the lines of this invoice already written
                                ' to the file while the invoice stays unmarked. Invoices before it
                                ' remain marked.
                                GoTo bottom3
                            End Try

                            'Setzen der in Fibu transferierten Rechnungen
                            strSelect = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"
                            ' This runs after the invoice's lines are handed to the writer, so an
                            ' invoice counts as booked only once its lines are in the file.
                            Try
                                myCommandR.Connection = myConnectionR
                                myCommandR.CommandText = strSelect
                                myCommandR.Parameters.Clear()
                                myCommandR.Parameters.AddWithValue("@UpdatedBy", gUserId)
                                myCommandR.Parameters.AddWithValue("@UpdatedDate", CDate(dtmRechnningsdatum))
                                myCommandR.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = intFakturaNr
                                myCommandR.ExecuteNonQuery()
                                myCommandR.Dispose()
                            Catch exc As Exception
                                MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo bottom3
                            End Try
                            Me.RichTextBox1.Text &= "...OK" & Chr(10)
                        Else
                            'Setzen der Rechnung als gesperrt
                            strSelect = "UPDATE mRechnung Set BuchungFibu = '1', UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate Where FakturenNummer = @FakturenNummer"
                            Try
                                myCommandR.Connection = myConnectionR
                                myCommandR.CommandText = strSelect
                                myCommandR.Parameters.Clear()
                                myCommandR.Parameters.AddWithValue("@UpdatedBy", gUserId)
                                myCommandR.Parameters.AddWithValue("@UpdatedDate", CDate(dtmRechnningsdatum))
                                myCommandR.Parameters.Add("@FakturenNummer", SqlDbType.Int).Value = intFakturaNr
                                myCommandR.ExecuteNonQuery()
                                myCommandR.Dispose()
                            Catch exc As Exception
                                MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                                GoTo bottom3
                            End Try
                            Me.RichTextBox1.Text &= "......Betrag Null, nicht transferiert " & intFakturaNr & Chr(10)
                        End If
                    Next j

                    ' This is the normal end of the loop. The Finally below closes the writers and
                    ' the connection again, which has no further effect.
                    myConnectionR.Close()
                    objWriterA.Close()
                    objWriterO.Close()
                Catch exc As Exception
                    MsgBox("Fehler beim Export in Pharos! " & exc.Message, MsgBoxStyle.Critical, "SIEMI")
                    GoTo bottom3
                Finally
                    If objWriterA IsNot Nothing Then objWriterA.Close()
                    If objWriterO IsNot Nothing Then objWriterO.Close()
                    myConnectionR.Close()
                End Try
            Catch exc As Exception
                ' This outer Catch only sees errors raised outside the inner Try, or from its
                ' Catch and Finally. After the warning, the run continues to the reset below.
                MsgBox("Fehler beim Export in Pharos!", MsgBoxStyle.Critical, "SIEMI")
                Me.RichTextBox1.Text &= Chr(10) & Chr(10) & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & Chr(10)
            End Try

            Me.RichTextBox1.Text &= Chr(10) & "Transfer abgeschlossen" & Chr(10)

            'Letzte Zeile in Sicht bringen
            intStep = RichTextBox1.MaxLength
            RichTextBox1.Select(intStep - 1, 1)
        End If
        ' Clears the selection and reloads the list so invoices just marked as booked disappear
        ' from the combos.
        strAuswahlFakturen = ""
        CmbVonFakNr.Enabled = True
        CmbBisFakNr.Enabled = True
        ' Reloading also resets both combos to the lowest and highest open invoice.
        Call PopulateFakNr()
        Exit Sub

' Error paths jump here past the reset below, so the selection, the disabled combos and the list
' keep their state.
bottom3:
        Me.RichTextBox1.Text &= Chr(10) & Chr(10) & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & Chr(10)

    End Sub

    ''' <summary>
    ''' Opens each export file with the program associated with .txt. Each missing file is reported
    ''' on its own.
    ''' </summary>
    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatei.Click
        Dim strFile, strFile1 As String

        'Darstellen Pharos_Adressen
        strFile = TxtOrdner.Text & "Adressen_Pharos.txt"
        strFile1 = TxtOrdner.Text & "Fakturen_Pharos.txt"

        ' The invoice file is checked first. A missing invoice file is reported, and the address
        ' file is still opened if it exists.
        If File.Exists(strFile1) Then
            System.Diagnostics.Process.Start(strFile1)
            If File.Exists(strFile) Then
                System.Diagnostics.Process.Start(strFile)
            Else
                MsgBox("Datei " & strFile & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        Else
            MsgBox("Datei " & strFile1 & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If File.Exists(strFile) Then
                System.Diagnostics.Process.Start(strFile)
            Else
                MsgBox("Datei " & strFile & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If
    End Sub

    ''' <summary>
    ''' sender is Object, so SelectAll is a late-bound call.
    ''' </summary>
    Private Sub CmbVonFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        ' The call is resolved at run time, so this file needs Option Strict Off. It works for
        ' both combos because each raises this handler with itself as sender.
        sender.selectall()
    End Sub

    ''' <summary>
    ''' LimitToList leaves SelectedIndex at -1 for typed text not in the list. Such input is
    ''' reported and replaced by the first entry.
    ''' </summary>
    Private Sub CmbVonFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        ' An empty combo is accepted here. BtnOK_Click then fails to convert it and uses 0 for
        ' both bounds.
        If CmbVonFakNr.Text = "" Then Exit Sub
        If CmbVonFakNr.SelectedIndex < 0 Then
            MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonFakNr.Items.Count > 0 Then
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
            End If
        Else
            ' The text is rewritten from the selected item, so it matches the list entry exactly.
            CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
            CmbVonFakNr.Refresh()
        End If
    End Sub

    Private Sub CmbBisFakNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        ' The same rules apply as for the lower bound, with the first list entry as the
        ' replacement.
        If CmbBisFakNr.Text = "" Then Exit Sub
        If CmbBisFakNr.SelectedIndex < 0 Then
            MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisFakNr.Items.Count > 0 Then
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
            End If
        Else
            CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
            CmbBisFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Empty text leaves the project label unchanged.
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
    ''' Builds a 27-digit reference: the bank's ESR prefix padded right with zeros to 12, the
    ''' invoice number padded left to 8, the project id padded left to 6, and one check digit.
    ''' Example: prefix "123", invoice 1234 and project 42 give "123000000000" + "00001234" +
    ''' "000042" + check digit.
    ''' </summary>
    Private Function LesenESR(ByVal intBankId As Integer, ByVal intFakNr As Integer, ByVal intProjektId As Integer) As String
        Dim strSelect As String
        Dim strESR As String = ""
        Dim strESR2 As String
        Dim i, j As Short
        Dim strFaktor, strQuersumme, strTemp As String

        ' A bank id of 0 or less skips the lookup, so the prefix becomes twelve zeros.
        If intBankId > 0 Then
            Dim objConn As New SqlConnection
            Dim objComm As New SqlCommand
            Dim objRead As SqlDataReader

            ' Only the ESR column is read. With several rows for the code, the last non-NULL value
            ' wins.
            strSelect = "SELECT ESR,ESR1 from dBank " _
                & "Where BankCode = @BankCode"
            objConn.ConnectionString = myConnectionString
            objConn.Open()

            Try
                objComm.Connection = objConn
                objComm.CommandText = strSelect
                objComm.Parameters.Add("@BankCode", SqlDbType.Int).Value = intBankId
                objRead = objComm.ExecuteReader

                Do While objRead.Read
                    If Not objRead.IsDBNull(0) Then
                        strESR = objRead.GetString(0)
                        strESR = strESR.Trim
                    End If
                Loop

                objRead.Close()
            Catch exc As Exception
                ' After an error the message is shown, and the reference is built with whatever
                ' prefix was read, or with an empty one.
                MsgBox(exc.Message)
            End Try
            objConn.Close()
        Else
            strESR = ""
        End If

        ' A prefix of 12 or more characters is used whole, which makes the reference longer than
        ' 27 digits.
        If strESR.Length < 12 Then    '3,2,4,2,7 
            strESR2 = strESR
            For i = 1 To (12 - strESR.Length)
                strESR2 = strESR2 & "0"
            Next
        Else
            strESR2 = strESR
        End If

        strESR = CStr(intFakNr)
        ' Longer numbers are not shortened, because the loop runs zero times and the reference
        ' grows.
        For i = 1 To (8 - strESR.Length)
            strESR2 = strESR2 & "0"
        Next
        strESR2 = strESR2 & strESR

        strESR = CStr(intProjektId)
        For i = 1 To (6 - strESR.Length)
            strESR2 = strESR2 & "0"
        Next
        strESR2 = strESR2 & strESR

        strFaktor = "0"
        strQuersumme = ""
        ' Every character must be a digit or CInt raises. The carry digit joined with the next
        ' digit gives a number from 0 to 99 that selects the next carry.
        For j = 1 To strESR2.Length
            ' Example of one step: carry "0" and digit "1" form 1, whose table entry makes the
            ' next carry "9". Carry "9" and digit "2" then form 92, whose entry is "9" again.
            strTemp = CStr(CInt(strFaktor & Mid(strESR2, j, 1)))
            Select Case strTemp
                Case 0
                    strFaktor = "0"
                Case 1
                    strFaktor = "9"
                Case 2
                    strFaktor = "4"
                Case 3
                    strFaktor = "6"
                Case 4
                    strFaktor = "8"
                Case 5
                    strFaktor = "2"
                Case 6
                    strFaktor = "7"
                Case 7
                    strFaktor = "1"
                Case 8
                    strFaktor = "3"
                Case 9
                    strFaktor = "5"
                Case 10
                    strFaktor = "9"
                Case 11
                    strFaktor = "4"
                Case 12
                    strFaktor = "6"
                Case 13
                    strFaktor = "8"
                Case 14
                    strFaktor = "2"
                Case 15
                    strFaktor = "7"
                Case 16
                    strFaktor = "1"
                Case 17
                    strFaktor = "3"
                Case 18
                    strFaktor = "5"
                Case 19
                    strFaktor = "0"
                Case 20
                    strFaktor = "4"
                Case 21
                    strFaktor = "6"
                Case 22
                    strFaktor = "8"
                Case 23
                    strFaktor = "2"
                Case 24
                    strFaktor = "7"
                Case 25
                    strFaktor = "1"
                Case 26
                    strFaktor = "3"
                Case 27
                    strFaktor = "5"
                Case 28
                    strFaktor = "0"
                Case 29
                    strFaktor = "9"
                Case 30
                    strFaktor = "6"
                Case 31
                    strFaktor = "8"
                Case 32
                    strFaktor = "2"
                Case 33
                    strFaktor = "7"
                Case 34
                    strFaktor = "1"
                Case 35
                    strFaktor = "3"
                Case 36
                    strFaktor = "5"
                Case 37
                    strFaktor = "0"
                Case 38
                    strFaktor = "9"
                Case 39
                    strFaktor = "4"
                Case 40
                    strFaktor = "8"
                Case 41
                    strFaktor = "2"
                Case 42
                    strFaktor = "7"
                Case 43
                    strFaktor = "1"
                Case 44
                    strFaktor = "3"
                Case 45
                    strFaktor = "5"
                Case 46
                    strFaktor = "0"
                Case 47
                    strFaktor = "9"
                Case 48
                    strFaktor = "4"
                Case 49
                    strFaktor = "6"
                Case 50
                    strFaktor = "2"
                Case 51
                    strFaktor = "7"
                Case 52
                    strFaktor = "1"
                Case 53
                    strFaktor = "3"
                Case 54
                    strFaktor = "5"
                Case 55
                    strFaktor = "0"
                Case 56
                    strFaktor = "9"
                Case 57
                    strFaktor = "4"
                Case 58
                    strFaktor = "6"
                Case 59
                    strFaktor = "8"
                Case 60
                    strFaktor = "7"
                Case 61
                    strFaktor = "1"
                Case 62
                    strFaktor = "3"
                Case 63
                    strFaktor = "5"
                Case 64
                    strFaktor = "0"
                Case 65
                    strFaktor = "9"
                Case 66
                    strFaktor = "4"
                Case 67
                    strFaktor = "6"
                Case 68
                    strFaktor = "8"
                Case 69
                    strFaktor = "2"
                Case 70
                    strFaktor = "1"
                Case 71
                    strFaktor = "3"
                Case 72
                    strFaktor = "5"
                Case 73
                    strFaktor = "0"
                Case 74
                    strFaktor = "9"
                Case 75
                    strFaktor = "4"
                Case 76
                    strFaktor = "6"
                Case 77
                    strFaktor = "8"
                Case 78
                    strFaktor = "2"
                Case 79
                    strFaktor = "7"
                Case 80
                    strFaktor = "3"
                Case 81
                    strFaktor = "5"
                Case 82
                    strFaktor = "0"
                Case 83
                    strFaktor = "9"
                Case 84
                    strFaktor = "4"
                Case 85
                    strFaktor = "6"
                Case 86
                    strFaktor = "8"
                Case 87
                    strFaktor = "2"
                Case 88
                    strFaktor = "7"
                Case 89
                    strFaktor = "1"
                Case 90
                    strFaktor = "5"
                Case 91
                    strFaktor = "0"
                Case 92
                    strFaktor = "9"
                Case 93
                    strFaktor = "4"
                Case 94
                    strFaktor = "6"
                Case 95
                    strFaktor = "8"
                Case 96
                    strFaktor = "2"
                Case 97
                    strFaktor = "7"
                Case 98
                    strFaktor = "1"
                Case 99
                    strFaktor = "3"
            End Select
        Next

        ' The final carry is mapped to the check digit by this second table.
        strTemp = CStr(CInt(strFaktor))
        Select Case strTemp
            Case 0
                strQuersumme = "0"
            Case 1
                strQuersumme = "9"
            Case 2
                strQuersumme = "8"
            Case 3
                strQuersumme = "7"
            Case 4
                strQuersumme = "6"
            Case 5
                strQuersumme = "5"
            Case 6
                strQuersumme = "4"
            Case 7
                strQuersumme = "3"
            Case 8
                strQuersumme = "2"
            Case 9
                strQuersumme = "1"
        End Select

        strESR2 = strESR2 & strQuersumme

        ' Assigning to the function name sets the return value.
        LesenESR = strESR2

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrdner.Click
        Dim OpenOrdner1 As FolderBrowserDialog = New FolderBrowserDialog()

        ' A trailing "\" is appended so the export file names can be concatenated to the folder.
        OpenOrdner1.RootFolder = Environment.SpecialFolder.Desktop
        ' Cancelling leaves TxtOrdner unchanged.
        If OpenOrdner1.ShowDialog() = DialogResult.OK Then
            TxtOrdner.Text = OpenOrdner1.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the dialog, or choosing nothing, clears the selection and re-enables the range
    ''' combos.
    ''' </summary>
    Private Sub BtnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Cursors.AppStarting
        strAuswahlFakturen = ""
        ' The dialog starts with an empty selection each time. Only OK copies
        ' strRechnungenGewaehlt back, so a previous selection is never kept.
        Dim dlg As New branevo.SIEMI2023.Rapporte.FrmFakturenUeFakturen
        dlg.TopMost = True
        dlg.strRechnungenGewaehlt = ""
        dlg.bolRechnungen = True
        Cursor.Current = Cursors.Default

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            strAuswahlFakturen = dlg.strRechnungenGewaehlt
        End If
        ' The combos are disabled because BtnOK_Click ignores the range while a selection exists.
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If
        dlg.Dispose()
    End Sub
End Class
