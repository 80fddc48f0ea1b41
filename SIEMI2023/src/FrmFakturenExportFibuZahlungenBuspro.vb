Imports System.IO
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Rapporte
Imports Microsoft.Win32
Imports System.Text
''' <summary>
''' Exports the payments of the chosen invoices as keystroke records and sets ZahlungFibu to '1' on
''' each exported invoice, so it no longer appears in the lists.
''' </summary>
Public Class FrmFakturenExportFibuZahlungenBuspro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set in Load from the Saldosatz registry value, or False when the defaults apply. The Closing
    ''' handler does not write it back, so the stored value is only ever read here.
    ''' </summary>
    Private bolSaldosatz As Boolean
    ''' <summary>
    ''' Comma-separated invoice numbers from BtnAuswahl, or empty. Load clears it and only
    ''' BtnAuswahl sets it. While it holds text, BtnOK builds both its confirmation question and its
    ''' invoice query from this list and ignores the Von and Bis combos.
    ''' </summary>
    Private strAuswahlFakturen As String

#Region " Vom Windows Form Designer generierter Code "

    ''' <summary>
    ''' Only builds the controls. Window bounds, export settings, the invoice list and the folder
    ''' check all come later from the Load handler, so nothing here depends on the registry or the
    ''' database.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Restores the window and the export settings from the registry, with fixed defaults on any
    ''' failure. It then reads the accounting client, fills the invoice combos and checks the export
    ''' folder. The folder check has to follow the settings read, because it validates the Pfad
    ''' value loaded from the registry, or the default applied at Minimum.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' X, Y, W and H carry left, top, width and height, and Z carries the window-state code.
        ' They are held until the Select Case below applies them, so both the registry branch and
        ' the default branch only have to fill these locals.
        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer
        Dim Z As Integer

        Dim strSoftware As String

        Dim strPfadReg As String

        ' Both start from the current program's globals. They are swapped to the VV pair only when
        ' the current key has no Left value, so the same read code below serves both keys.
        strSoftware = gSoftware
        strPfadReg = gPfadReg
        ' Any error while reading the settings, e.g. when the key cannot be opened, jumps to
        ' Minimum. The label sits inside the Else block, so both paths apply the same defaults.
        On Error GoTo Minimum
        ' If FuncRegistry reports no "Left" value under the current software's key, the key of
        ' gSoftwareVV and gPfadRegVV is read instead. Closing always writes under gPfadReg, so
        ' after the first close the current key is used.
        If Not FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' This check uses strSoftware, which may already be the VV name. If neither key has a Left
        ' value, the Else branch applies the defaults without any error being raised.
        If FuncRegistry("CurrentUser", "FakturenExportZahlungen", "Left", strSoftware) Then
            Dim objSubKey As RegistryKey
            ' OpenSubKey returns Nothing for a missing key. The GetValue call on the next line
            ' then raises an error that On Error sends to Minimum, so a vanished key ends in the
            ' same defaults as a missing Left value.
            objSubKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenExportZahlungen", True)
            ' CInt turns a missing value into 0. A stored value that is not a number makes CInt
            ' fail, which also jumps to Minimum and overwrites every setting read so far with the
            ' defaults.
            X = CInt(objSubKey.GetValue("Left"))
            Y = CInt(objSubKey.GetValue("Top"))
            W = CInt(objSubKey.GetValue("Width"))
            H = CInt(objSubKey.GetValue("Height"))
            Z = CInt(objSubKey.GetValue("WindowState"))
            ' The account boxes receive the stored text as is. The Closing handler only stores
            ' non-blank account text, so a blank box here normally comes from a value that was
            ' never saved.
            TxtFibuKontoZahlungen.Text = CStr(objSubKey.GetValue("FibuKontoZahlungen"))
            TxtFibuKontoMWST.Text = CStr(objSubKey.GetValue("FibuKontoMWST"))
            ' CBool turns any non-zero number into True and 0 into False; a missing value converts
            ' to False.
            bolSaldosatz = CBool(objSubKey.GetValue("Saldosatz"))
            Dim intmitFak As Integer = CInt(objSubKey.GetValue("mitFakNr"))
            Dim intmitProj As Integer = CInt(objSubKey.GetValue("mitProNr"))
            TxtOrdner.Text = CStr(objSubKey.GetValue("Pfad"))
            ' The key is closed only on this success path. After a jump to Minimum the opened key
            ' is left to the runtime.
            objSubKey.Close()
        Else
' Reached either through the Else of the registry check or by an error jump. In both cases every
' value listed here is overwritten, whatever was read before the error.
Minimum:
            X = 0
            Y = 0
            W = 800
            H = 600
            ' 2 is the code for the normal state. The default window therefore sits at 0,0 and is
            ' 800 by 600 pixels.
            Z = 2
            TxtFibuKontoMWST.Text = "1"
            TxtFibuKontoZahlungen.Text = "1020"
            TxtOrdner.Text = gstrHauptPfad
            bolSaldosatz = False
        End If
        ' Z uses the values written in Closing: 0 is maximized, 1 is minimized and 2 is normal.
        ' Any other value is treated like 2.
        Select Case Z
            ' For the maximized and minimized codes the stored bounds are not applied. The Closing
            ' handler also leaves them untouched in these states, so the last normal bounds
            ' survive until the next normal close.
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                ' The bounds are applied only in the normal state. With the defaults that means
                ' Left 0, Top 0, Width 800 and Height 600.
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = X
                Me.Top = Y
                Me.Width = W
                Me.Height = H
            Case Else
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Left = X
                Me.Top = Y
                Me.Width = W
                Me.Height = H
        End Select

        ' Called on every load. Its result replaces the shared global gMandantBuchhaltung before
        ' the label shows it, so other code that reads that global sees the value read here.
        gMandantBuchhaltung = LesenMandantBuchhaltung()

        LblSesamMandant.Text = gMandantBuchhaltung

        ' Runs after the window is sized and before the folder check. It opens its own connection
        ' with myConnectionString and filters on gFirma, so both globals must be set before this
        ' form loads.
        PopulateFakNr()
        ' This runs after the settings are loaded. A stored folder that no longer exists falls
        ' back to gstrHauptPfad, and the user is warned only if that is missing too.
        If Not Directory.Exists(TxtOrdner.Text) Then
            TxtOrdner.Text = gstrHauptPfad
            If Not Directory.Exists(TxtOrdner.Text) Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If
        ' There is no selection at start, so the Von/Bis range applies until BtnAuswahl returns
        ' one.
        strAuswahlFakturen = ""
    End Sub

    ''' <summary>
    ''' Saves the window state and, in the normal state only, the bounds, together with the folder
    ''' and non-blank account numbers. The key is always opened under gPfadReg, so the fallback VV
    ''' key read in Load is never written.
    ''' </summary>
    Private Sub FrmFakturenExportFibu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim objSubKey As RegistryKey
        objSubKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExportZahlungen", True)
        ' The codes written here are the ones Load's Select Case expects: 0 for maximized, 1 for
        ' minimized, 2 for normal.
        If Me.WindowState = FormWindowState.Maximized Then
            objSubKey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            objSubKey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            objSubKey.SetValue("WindowState", 2)
            objSubKey.SetValue("Top", Me.Top)
            objSubKey.SetValue("Left", Me.Left)
            objSubKey.SetValue("Width", Me.Width)
            objSubKey.SetValue("Height", Me.Height)
        End If
        ' The folder text is written exactly as shown, with or without a trailing backslash, and
        ' Load reads it back unchanged.
        objSubKey.SetValue("Pfad", TxtOrdner.Text)
        ' Blank account boxes are not saved, so the previously stored account is kept. The folder
        ' is saved even when empty.
        If TxtFibuKontoZahlungen.Text.Trim.Length > 0 Then
            objSubKey.SetValue("FibuKontoZahlungen", TxtFibuKontoZahlungen.Text)
        End If
        If TxtFibuKontoMWST.Text.Trim.Length > 0 Then
            objSubKey.SetValue("FibuKontoMWST", TxtFibuKontoMWST.Text)
        End If
        objSubKey.Close()
    End Sub

    ''' <summary>
    ''' Me.Close raises the Closing handler, which stores the settings, and then FormClosed, which
    ''' notifies the MDI parent.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists the invoices of gFirma from unlocked projects with FakturenArt 3 to 6 and ZahlungFibu
    ''' '0', in ascending order. Von starts at the first number and Bis at the last.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim MyCommand As SqlClient.SqlCommand

        Dim MyDataReader As SqlClient.SqlDataReader

        Dim MyCommandText As String

        ' Both combos are emptied first, so a repeated call does not add the numbers a second
        ' time.
        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""
        ' DISTINCT covers all three selected columns, so an invoice number is listed once per
        ' project it joins to. Only column 0 is read below.
        MyCommandText = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        MyCommandText &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        MyCommandText &= " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        MyCommandText &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5'or mRechnung.FakturenArt = '6') "
        MyCommandText &= " and mRechnung.ZahlungFibu = '0'"
        MyCommandText &= " order by FakturenNummer ASC " ' nur nicht transferierte ?

        ' Each call uses its own connection. It is closed at the end of the method, after the
        ' project labels are read, because LesenProjektZuFakturaNr runs before that point.
        Dim MyConn = New SqlClient.SqlConnection
        MyConn.ConnectionString = myConnectionString
        MyConn.Open()

        MyCommand = New SqlClient.SqlCommand

        Try
            MyCommand.Connection = MyConn
            MyCommand.CommandText = MyCommandText
            ' The company filter is passed as an Int parameter with the value of gFirma, so only
            ' invoices of the current company are listed.
            MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            MyDataReader = MyCommand.ExecuteReader
            While MyDataReader.Read
                If Not MyDataReader.IsDBNull(0) Then
                    ' GetInt32 requires FakturenNummer to be an integer column. Each number is
                    ' added to both combos as text, in the ascending order of the query.
                    CmbVonFakNr.Items.Add(CStr(MyDataReader.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(MyDataReader.GetInt32(0)))
                End If
            End While
            MyDataReader.Close()
        Catch Myexception As SqlException
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        MyCommand.Dispose()

        ' Von gets the first and lowest number and Bis the last and highest, so the default range
        ' covers every listed invoice. For example, with 1001, 1005 and 1010 listed, the range is
        ' 1001 to 1010.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            ' An empty list gets a single "0" so the combos always hold an entry that BtnOK
            ' recognizes as nothing to transfer.
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If

        If CmbBisFakNr.Items.Count > 0 Then
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            ' The same single "0" placeholder as in the Von combo, so an empty company shows "0"
            ' in both.
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        If CmbVonFakNr.Text.Trim.Length > 0 Then
            ' The labels are filled here directly, because the SelectionChanged handlers ignore
            ' selections made in code while the combo has no focus.
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        Else
            LblVonProjekt.Text = ""
        End If
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        Else
            LblBisProjekt.Text = ""
        End If
        MyConn.Close()
    End Sub

    Private Sub CmbVonFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.SelectionChanged
        ' Reacts only while the combo has focus, so the programmatic selections in PopulateFakNr
        ' do not trigger a second project lookup.
        If CmbVonFakNr.Focused Then
            If CmbVonFakNr.Text.Trim.Length > 0 Then
                ' A blank text leaves the label showing the project of the previous choice.
                LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
            End If
        End If
    End Sub

    Private Sub CmbBisFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.SelectionChanged
        ' Same focus rule as the Von combo. Only user changes look up the project.
        If CmbBisFakNr.Focused Then
            If CmbBisFakNr.Text.Trim.Length > 0 Then
                LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole export in one pass. After the user confirms and chooses to append or
    ''' overwrite, it collects up to 1000 open invoice numbers. For each invoice it writes address
    ''' records, then handles each mRechnung row of arts 3 to 6 and marks the invoice with
    ''' ZahlungFibu '1' as each row is handled. Myconn carries the selection and payment readers;
    ''' MyConnAdress carries the address reader and all UPDATEs. A failure jumps to Fehler, which
    ''' closes the writer and both connections; the normal path closes them itself before Exit Sub.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' PopulateFakNr puts "0" in the list when there are no open invoices. Here "0" therefore
        ' means nothing to transfer, unless a selection was made.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            ' RichTextBox1 is the run log, and assigning Text replaces any log left from an
            ' earlier run.
            RichTextBox1.Text = "Keine Zahlungen zu transferieren!" & vbLf & vbLf
            Exit Sub
        End If

        Dim intFakNrVon As Integer
        Dim intFakNrBis As Integer

        Dim dtmFakturaDatum As Date

        Dim intFakNr As Integer
        Dim c As Integer
        Dim intAnzahl As Integer
        Dim intZeilen As Integer

        Dim strSQL As String

        Dim strDat As String
        Dim strDateCreate As String
        Dim strZeile As String
        Dim bolAppend As Boolean
        Dim strWaehrungNr As String
        Dim strbetreffzeile As String
        Dim strRechnungsnummer As String
        Dim strkundennummer As String
        Dim intFibuKontoZahlungen As Integer

        Dim intRundung As Integer

        Dim myencoding As Encoding =
            System.Text.Encoding.Default

        Dim tt_text_eingabe As String
        Dim tt_cr_eingabe As String
        Dim tt_esc_eingabe As String
        Dim tt_sf4_eingabe As String

        ' These tokens are written as literal text, and the replaying program turns them into
        ' keystrokes. vbCr separates the fields inside one record, and WriteLine ends the record.
        tt_text_eingabe = "<F2>"
        tt_cr_eingabe = "<CR>" ' Wagenrücklauf
        tt_esc_eingabe = "<ESC>"
        tt_sf4_eingabe = "<SF4>"

        ' There is one timestamp per run, so every invoice marked in this run gets the same
        ' UpdatedDate.
        strDateCreate = CStr(System.DateTime.Now)

        Try
            ' Text that is not a number gives the range 0 to 0.
            intFakNrVon = CInt(CmbVonFakNr.Text)
            intFakNrBis = CInt(CmbBisFakNr.Text)
        Catch exFormat As FormatException
            intFakNrVon = 0
            intFakNrBis = 0
        Catch exCast As InvalidCastException
            intFakNrVon = 0
            intFakNrBis = 0
        End Try

        If strAuswahlFakturen.Trim.Length > 0 Then
            strDat = "Wollen Sie die Zahlungen der Rechnungen " & strAuswahlFakturen & " an Buspro übergeben?"
        Else
            ' In range mode the question shows the parsed numbers. Text in the combos that could
            ' not be parsed therefore appears as 0 bis 0, and the query then finds nothing.
            strDat = "Wollen Sie die Zahlungen der Rechnungen " & intFakNrVon & " bis " & intFakNrBis & " an Buspro übergeben?"
        End If
        ' Answering No ends the method before any folder check, file access or database work.
        If MsgBox(strDat, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' The folder is checked only after the user has confirmed. At this point no file has
            ' been opened and no invoice has been changed.
            If TxtOrdner.Text Is "" Or FncText(TxtOrdner.Text) Is "" Then
                MsgBox("Bitte Speicherort wählen!", MsgBoxStyle.Information, "SIEMI Information")
                Exit Sub
            End If

            ' TxtOrdner must end with a backslash because the file name is appended directly.
            ' BtnOrdner adds it, while a path from the registry or gstrHauptPfad is used as
            ' stored.
            Dim strDatei As String = TxtOrdner.Text & "ExportSIEMI_BusproZahlungen.txt"

            ' For an existing file the user is first asked to append, then to overwrite; declining
            ' both cancels the export. Otherwise bolAppend stays False and a new file is created.
            If File.Exists(strDatei) Then
                strDat = "Wollen Sie die Daten der vorhandenen Exportdatei '" & strDatei & "' anhägen?"
                If MsgBox(strDat, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                    strDat = "Wollen Sie die vorhandene Exportdatei '" & strDatei & "' überschreiben?"

                    If MsgBox(strDat, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Try
                            ' Deleting first means the StreamWriter below creates a fresh file,
                            ' since bolAppend stays False on this path. An IOException here, such
                            ' as when the file is open, ends the export with nothing written or
                            ' marked.
                            File.Delete(strDatei)
                        Catch myexception As IOException
                            MsgBox("Die Datei " & strDatei & " ist offen. Bitte SIEMI verlassen und neu starten! ",
                                  MsgBoxStyle.Information, "SIEMI")
                            Exit Sub
                        End Try
                    End If
                Else
                    ' In append mode all earlier records stay, and this run's records follow them
                    ' in the same file.
                    bolAppend = True
                End If
            End If

            Dim sw As StreamWriter

            Try
                ' Encoding.Default is the system ANSI code page, so umlauts are written in that
                ' code page, not as UTF-8.
                sw = New StreamWriter(strDatei, bolAppend, myencoding)
            Catch myexception As IOException
                MsgBox("Die Datei " & strDatei & " ist offen. Bitte SIEMI verlassen und neu starten! ",
                      MsgBoxStyle.Information, "SIEMI")
                Exit Sub
            End Try
            Cursor.Current = Cursors.AppStarting

            ' The log is restarted here; every later step only appends lines to it.
            RichTextBox1.Text = "Beginn Transfer Zahlungen " & " (nach vereinbarter MWST-Abrechnung)" & vbLf & vbLf

            Try
                ' Read once per run, before any invoice is handled. Any text that is not an
                ' integer, including a blank box, makes the fallback account 0, and that 0 is then
                ' written wherever a bank account is missing.
                intFibuKontoZahlungen = CInt(TxtFibuKontoZahlungen.Text)
            Catch exFormat As FormatException
                intFibuKontoZahlungen = 0
            Catch exCast As InvalidCastException
                intFibuKontoZahlungen = 0
            End Try

            ' Both connections are created outside the inner Try, so the Fehler path and the outer
            ' Catch can still close them.
            Dim Myconn As New SqlClient.SqlConnection
            Dim MyConnAdress As New SqlClient.SqlConnection
            Try
                Dim MyCommand As New SqlClient.SqlCommand
                Dim MyCommandAdress As New SqlClient.SqlCommand
                Dim MyCommandAdressData As SqlClient.SqlDataReader
                Dim MyCommandData As SqlClient.SqlDataReader
                Dim MyCommandText As String
                ' Holds the selected numbers, so the selection reader can be closed before the
                ' per-invoice work reuses Myconn for each payment query.
                Dim MyFakArray() As Integer

                ' Alle fakturierten Fakturen holen
                MyCommandText = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
                MyCommandText &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
                MyCommandText &= " where mProjekte.FirmaId = @FirmaId and mProjekte.Gesperrt = '0' "
                MyCommandText &= " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6') "
                MyCommandText &= " and mRechnung.ZahlungFibu = '0' "

                ' strAuswahlFakturen is placed verbatim inside IN (...), so it has to be a
                ' comma-separated list of invoice numbers such as "1001,1005,1010". A selection
                ' takes precedence over the Von/Bis range.
                If strAuswahlFakturen.Trim.Length > 0 Then
                    MyCommandText &= " and (mRechnung.FakturenNummer in (" & strAuswahlFakturen & ")) "
                Else
                    ' Both ends of the range are inclusive.
                    MyCommandText &= " and (mRechnung.FakturenNummer >= " & intFakNrVon & " and mRechnung.FakturenNummer <=" & intFakNrBis & ") "
                End If
                MyCommandText &= " order by FakturenNummer ASC " ' nur nicht transferierte ?

                ' Myconn carries the selection reader and later each invoice's payment reader,
                ' always one reader at a time.
                Myconn.ConnectionString = myConnectionString
                Myconn.Open()
                MyConnAdress.ConnectionString = myConnectionString
                ' A second connection is needed because the payment reader on Myconn stays open
                ' while the UPDATE commands run. A SqlConnection cannot run another command while
                ' a reader is open on it unless the connection string enables multiple active
                ' result sets.
                MyConnAdress.Open()

                Try
                    MyCommand.Connection = Myconn
                    MyCommand.CommandText = MyCommandText
                    ' MyCommand is reused for every payment query, and its Parameters collection
                    ' is never cleared. @FirmaId stays in it, so every parameter added to it later
                    ' must have a new name.
                    MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                    ' The reader returns the numbers in ascending order because of the ORDER BY,
                    ' so invoices are handled from lowest to highest.
                    MyCommandData = MyCommand.ExecuteReader

                    intAnzahl = 0
                    ' MyFakArray always keeps one spare slot: after n invoices it has n+1
                    ' elements, so index intAnzahl is valid for the next write.
                    ReDim Preserve MyFakArray(0)
                    While MyCommandData.Read
                        If Not MyCommandData.IsDBNull(0) Then
                            MyFakArray(intAnzahl) = MyCommandData.GetInt32(0)
                            intAnzahl += 1
                            ReDim Preserve MyFakArray(intAnzahl)
                        End If

                        ' After 1000 read invoices intAnzahl is 1000, reading stops and only these
                        ' 1000 invoices are transferred in this run.
                        If intAnzahl > 999 Then
                            MsgBox("Es werden nur 1000 Zahlungen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                            Exit While
                        End If
                    End While
                    ' The selection reader is closed here because each invoice's payment query
                    ' runs on the same Myconn.
                    MyCommandData.Close()
                    MyCommand.Dispose()
                Catch Myexception As SqlException
                    MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                    GoTo Fehler
                End Try

                ' An empty result also ends through Fehler, so the log shows the error line even
                ' though nothing was written.
                If intAnzahl = 0 Then
                    MsgBox("Keine Zahlungen für die gewählten Rechnungen vorhanden!", MsgBoxStyle.Information, "SIEMI")
                    GoTo Fehler
                End If

                ' Rechnungen durchlaufen
                For c = 0 To intAnzahl - 1
                    ' c walks MyFakArray from index 0. The spare slot at index intAnzahl is never
                    ' visited, and c also becomes part of the parameter names used below.
                    intFakNr = MyFakArray(c)

                    RichTextBox1.Text &= "Start Zahlungen Faktura-Nr. " & intFakNr & vbLf

                    ' The search key returned here is used as Suchschluessel for both address
                    ' lookups and appears in the log lines about this invoice.
                    strRechnungsnummer = AdressenLesenZuFakNr(intFakNr, "R")
                    ' If the address query below returns no row, this FAdressenId is the customer
                    ' number that the payment records carry. It is "" for a blank key or when no
                    ' address matches.
                    strkundennummer = AdressenNummerExportLesen(strRechnungsnummer)

                    ' Reset for each invoice. Any address row that fails a check sets it, and then
                    ' none of this invoice's payment rows are read or marked.
                    Dim bolFehler As Boolean = False

                    Try
                        Dim intKundenNr As Integer

                        Dim strAnrede As String
                        Dim strName As String
                        Dim strVorname As String
                        Dim strZusatz1 As String
                        Dim strZusatz2 As String
                        Dim strPostfach As String
                        Dim strStrasse As String
                        Dim strLand As String
                        Dim strPLZ As String
                        Dim strORT As String
                        Dim strTel1B As String
                        Dim strTel1 As String
                        Dim strTel2B As String
                        Dim strTel2 As String
                        Dim strTel3B As String
                        Dim strTel3 As String
                        Dim strTel4B As String
                        Dim strTel4 As String
                        Dim strBriefanrede As String
                        Dim strSprache As String
                        Dim strEMail1 As String
                        Dim strHomepage As String
                        Dim strFon As String
                        Dim strFax As String
                        Dim strEMail As String

                        ' The reads below use ordinals 0 to 23 in exactly this select order:
                        ' FAdressenId is 18, Briefanrede1 19, SpracheName 20 and Hausnummer 23. A
                        ' new column therefore has to go at the end, or every ordinal after it
                        ' shifts.
                        MyCommandText = "Select mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Postfach,"
                        MyCommandText &= "mAdressen.Strasse, mAdressen.Land, mAdressen.plz,"
                        MyCommandText &= "mAdressen.Ort,mAdressen.Tel1B, mAdressen.Tel1,mAdressen.Tel2B, mAdressen.Tel2,"
                        MyCommandText &= "mAdressen.Tel3B, mAdressen.Tel3,mAdressen.Tel4B, mAdressen.Tel4,mAdressen.FAdressenId, "
                        MyCommandText &= "mAdressen.Briefanrede1, mSprache.SpracheName, mAdressen.EMail1, mAdressen.Homepage, mAdressen.Hausnummer "
                        ' The invoice number is appended to the parameter name, e.g.
                        ' @Suchschluessel1005 for invoice 1005. The query text and the added
                        ' parameter are built from the same expression, so they always match.
                        MyCommandText &= "From mAdressen Left outer Join mSprache ON mAdressen.SpracheId=mSprache.SpracheId where mAdressen.Suchschluessel = @Suchschluessel" & intFakNr

                        MyCommandAdress.Connection = MyConnAdress
                        MyCommandAdress.CommandText = MyCommandText
                        ' Clear runs once per invoice, before the address query. It removes the
                        ' UPDATE parameters that the previous invoice added to MyCommandAdress.
                        MyCommandAdress.Parameters.Clear()
                        MyCommandAdress.Parameters.Add("@Suchschluessel" & intFakNr, SqlDbType.VarChar, 50, "Suchschluessel").Value =
                            strRechnungsnummer

                        ' Runs on MyConnAdress. At this point no payment reader of this invoice is
                        ' open on Myconn.
                        MyCommandAdressData = MyCommandAdress.ExecuteReader

                        ' If no address matches the key, this loop writes nothing and bolFehler
                        ' stays False, so the payment records are still written. Several matching
                        ' addresses each write their own address record.
                        While MyCommandAdressData.Read

                            If Not MyCommandAdressData.IsDBNull(0) Then
                                ' Each column is read with GetString, so these must be character
                                ' columns. A NULL becomes "" for every field that ends up in the
                                ' address record.
                                strAnrede = MyCommandAdressData.GetString(0)
                            Else
                                strAnrede = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(1) Then
                                strName = MyCommandAdressData.GetString(1)
                            Else
                                strName = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(2) Then
                                strVorname = MyCommandAdressData.GetString(2)
                            Else
                                strVorname = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(3) Then
                                strZusatz1 = MyCommandAdressData.GetString(3)
                            End If
                            If Not MyCommandAdressData.IsDBNull(4) Then
                                strZusatz2 = MyCommandAdressData.GetString(4)
                            Else
                                strZusatz2 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(5) Then
                                strPostfach = MyCommandAdressData.GetString(5)
                            Else
                                strPostfach = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(6) Then
                                strStrasse = MyCommandAdressData.GetString(6)
                                ' The house number is appended only to a non-blank street, e.g.
                                ' "Bahnhofstrasse" and "12" become "Bahnhofstrasse 12". A blank
                                ' street stays blank.
                                If strStrasse.Trim.Length > 0 Then
                                    If Not MyCommandAdressData.IsDBNull(23) Then
                                        strStrasse = strStrasse & " " & MyCommandAdressData.GetString(23)
                                    End If
                                End If
                            Else
                                strStrasse = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(7) Then
                                strLand = MyCommandAdressData.GetString(7)
                            End If
                            If Not MyCommandAdressData.IsDBNull(8) Then
                                ' A NULL postcode becomes "", which fails the IsNumeric test
                                ' below. The invoice is then reported and its payments are
                                ' skipped.
                                strPLZ = MyCommandAdressData.GetString(8)
                            Else
                                strPLZ = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(9) Then
                                strORT = MyCommandAdressData.GetString(9)
                            Else
                                strORT = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(10) Then
                                ' Each of the four phone slots has a type column, Tel1B to Tel4B,
                                ' next to its number. The type letters decide below which slot
                                ' becomes the phone, the fax or strEMail.
                                strTel1B = MyCommandAdressData.GetString(10)
                            Else
                                strTel1B = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(11) Then
                                strTel1 = MyCommandAdressData.GetString(11)
                            Else
                                strTel1 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(12) Then
                                strTel2B = MyCommandAdressData.GetString(12)
                            Else
                                strTel2B = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(13) Then
                                strTel2 = MyCommandAdressData.GetString(13)
                            Else
                                strTel2 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(14) Then
                                strTel3B = MyCommandAdressData.GetString(14)
                            Else
                                strTel3B = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(15) Then
                                strTel3 = MyCommandAdressData.GetString(15)
                            Else
                                strTel3 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(16) Then
                                strTel4B = MyCommandAdressData.GetString(16)
                            Else
                                strTel4B = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(17) Then
                                strTel4 = MyCommandAdressData.GetString(17)
                            Else
                                strTel4 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(18) Then
                                ' The number from AdressenNummerExportLesen is replaced here by
                                ' the same column of this row. A non-numeric value is still
                                ' exported; intKundenNr only feeds the check below.
                                strkundennummer = MyCommandAdressData.GetString(18)
                                If IsNumeric(MyCommandAdressData.GetString(18)) Then
                                    intKundenNr = CInt(MyCommandAdressData.GetString(18))
                                Else
                                    intKundenNr = 0
                                End If
                            Else
                                intKundenNr = 0
                                strkundennummer = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(19) Then
                                strBriefanrede = MyCommandAdressData.GetString(19)
                                ' Mid with start 1 and length 40 keeps at most the first 40
                                ' characters; shorter text is left unchanged.
                                strBriefanrede = Mid(strBriefanrede, 1, 40)
                            Else
                                strBriefanrede = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(20) Then
                                strSprache = Mid(MyCommandAdressData.GetString(20) & "D", 1, 1).ToUpper
                            End If
                            If Not MyCommandAdressData.IsDBNull(21) Then
                                strEMail1 = MyCommandAdressData.GetString(21)
                            Else
                                strEMail1 = ""
                            End If
                            If Not MyCommandAdressData.IsDBNull(22) Then
                                strHomepage = MyCommandAdressData.GetString(22)
                                strHomepage = Mid(strHomepage, 1, 40)
                            Else
                                strHomepage = ""
                            End If

                            ' 22.2.2018  Für Buspro
                            If intKundenNr = 0 And strkundennummer.Length = 0 Then
                                bolFehler = True
                                RichTextBox1.Text &= "Adress-Nr. fehlt für: " & strRechnungsnummer & vbLf
                            ElseIf Not IsNumeric(strPLZ) Then
                                bolFehler = True
                                RichTextBox1.Text &= "Bitte PLZ bereinigen für: " & strRechnungsnummer & vbLf
                            Else
                                ' Telefon
                                If strTel1B.ToUpper = "G" Then
                                    strFon = strTel1
                                ElseIf strTel2B.ToUpper = "G" Then
                                    strFon = strTel2
                                ElseIf strTel3B.ToUpper = "G" Then
                                    strFon = strTel3
                                ElseIf strTel4B.ToUpper = "G" Then
                                    strFon = strTel4
                                Else
                                    strFon = ""
                                End If

                                ' Same search for type F, e.g. Tel3B "F" with no F in slots 1 and
                                ' 2 gives strTel3. A slot can be both phone and fax only if its
                                ' letter were both, so the two searches never pick the same slot.
                                If strTel1B.ToUpper = "F" Then
                                    strFax = strTel1
                                ElseIf strTel2B.ToUpper = "F" Then
                                    strFax = strTel2
                                ElseIf strTel3B.ToUpper = "F" Then
                                    strFax = strTel3
                                ElseIf strTel4B.ToUpper = "F" Then
                                    strFax = strTel4
                                Else
                                    strFax = ""
                                End If
                                ' Type N or M, in either case, both select the slot. The first
                                ' slot that matches wins, as for phone and fax.
                                If strTel1B.ToUpper = "N" Or strTel1B.ToUpper = "M" Then
                                    strEMail = strTel1
                                ElseIf strTel2B.ToUpper = "N" Or strTel2B.ToUpper = "M" Then
                                    strEMail = strTel2
                                ElseIf strTel3B.ToUpper = "N" Or strTel3B.ToUpper = "M" Then
                                    strEMail = strTel3
                                ElseIf strTel4B.ToUpper = "N" Or strTel4B.ToUpper = "M" Then
                                    strEMail = strTel4
                                Else
                                    strEMail = ""
                                End If

                                ' Only the first entry of a semicolon-separated list is kept and
                                ' cut to 40 characters, e.g. "first;second" becomes "first".
                                Dim stemail As String() = Split(strEMail1, ";")
                                If stemail.Length > 0 Then
                                    strEMail1 = Mid(stemail(0), 1, 40)
                                Else
                                    strEMail1 = ""
                                End If

                                ' Each record starts with "41" followed by one field per line
                                ' ending in <CR>. The replay enters them in exactly this order, so
                                ' lines must not be moved, added or dropped.
                                strZeile = "41" & vbCr
                                strZeile &= strkundennummer & tt_cr_eingabe & vbCr

                                strZeile &= strAnrede & tt_cr_eingabe & vbCr
                                ' With a first name, the name field becomes "Vorname Name", e.g.
                                ' "Anna Muster".
                                If strVorname.Trim.Length > 0 Then
                                    strZeile &= strVorname & " " & strName & tt_cr_eingabe & vbCr
                                Else
                                    strZeile &= strName & tt_cr_eingabe & vbCr

                                End If
                                strZeile &= strZusatz2 & tt_cr_eingabe & vbCr
                                strZeile &= strStrasse & tt_cr_eingabe & vbCr
                                strZeile &= strPostfach & tt_cr_eingabe & vbCr
                                ' Postcode and town share one field, separated by a space, e.g.
                                ' "8000" and "Zürich" become "8000 Zürich".
                                strZeile &= strPLZ & " " & strORT & tt_cr_eingabe & vbCr
                                strZeile &= strFon & tt_cr_eingabe & vbCr
                                strZeile &= strEMail & tt_cr_eingabe & vbCr
                                strZeile &= strFax & tt_cr_eingabe & vbCr
                                strZeile &= strEMail1 & tt_cr_eingabe & vbCr
                                strZeile &= strHomepage & tt_cr_eingabe & vbCr

                                ' Briefanrede is followed by eight <CR> that step over fields
                                ' without entering anything.
                                strZeile &= strBriefanrede & tt_cr_eingabe & tt_cr_eingabe & tt_cr_eingabe &
                                            tt_cr_eingabe & tt_cr_eingabe & tt_cr_eingabe & tt_cr_eingabe &
                                            tt_cr_eingabe & vbCr

                                ' Freifelder in Buspro auf keinen Fall zur Analyse überlassen!!!!!!!!!!
                                strZeile &= tt_cr_eingabe & vbCr
                                strZeile &= tt_cr_eingabe & vbCr
                                ' The last field ends with <CR>, <F2> and <SF4> and has no vbCr.
                                ' WriteLine then ends the line, so each accepted address row gives
                                ' exactly one line in the file.
                                strZeile &= tt_cr_eingabe & tt_text_eingabe & tt_sf4_eingabe
                                sw.WriteLine(strZeile)
                                strZeile = ""

                            End If
                        End While
                        ' The address reader must be closed before MyCommandAdress runs the
                        ' UPDATEs on the same connection.
                        MyCommandAdressData.Close()
                        MyCommandAdress.Dispose()
                    Catch myexception As Exception
                        ' Any exception in the address stage, including one from the file writer,
                        ' ends the whole run through Fehler rather than skipping only this
                        ' invoice. Records and marks of earlier invoices remain.
                        MsgBox("Fehler beim Schreiben der Adresse! " & myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                        RichTextBox1.Text &=
                            ">>> Fehler beim Schreiben der Adresse der Zahlung zur Rechnungsnummer " & intFakNr & vbLf
                        GoTo Fehler
                    End Try

                    ' bolFehler only skips this invoice's payments; the loop goes on with the next
                    ' invoice.
                    If Not bolFehler Then
                        Dim MyBetragDecVor As Double
                        Dim MyBetragFWDecVor As Double
                        Dim intKonto As Integer
                        Dim chrMWSTBer As Char
                        Dim chrFibuKZ As Char
                        Dim chrFibuSteuerKZ As Char
                        Dim dblMWSTBetrag1 As Double
                        Dim dblMWSTBetrag2 As Double
                        Dim dblMWSTBetrag3 As Double
                        Dim dblMWSTBasis6Null As Double
                        Dim dblMWSTBasis7Null As Double
                        Dim dblMWSTBasis9Null As Double

                        ' Reset once per invoice, before its payment rows are read. The amount,
                        ' account and art can therefore carry over only between rows of the same
                        ' invoice.
                        MyBetragDecVor = 0
                        MyBetragFWDecVor = 0
                        intKonto = 0
                        strbetreffzeile = ""
                        strWaehrungNr = ""
                        ' The payment query accepts only arts 3 to 6, so column 11 is never NULL
                        ' in a returned row and this start value is always replaced.
                        chrFibuKZ = "3"c

                        ' Zahlungen lesen
                        MyCommandText = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag,  "
                        MyCommandText &= "mRechnung.FakturenBetragFW, mRechnung.MWSTB1, mRechnung.MWSTB2, "
                        MyCommandText &= "mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankNummer,"
                        MyCommandText &= "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, "
                        MyCommandText &= "mProjekte.MWSTBerechnen, "
                        MyCommandText &= "mRechnung.FakturenArt, mRechnung.ZahlungFibu, mRechnung.MWSTB6, mRechnung.MWSTB7, mRechnung.MWSTB9 "
                        MyCommandText &=
                            "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId "
                        MyCommandText &= "INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId "
                        ' The FakturenArt filter matches the selection query, but there is no
                        ' ZahlungFibu filter here; that is checked per row below.
                        MyCommandText &= "where mRechnung.FakturenNummer = @FakNr" & c &
                                         " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6')"

                        MyCommand.Connection = Myconn
                        MyCommand.CommandText = MyCommandText
                        ' c makes the name unique per invoice, e.g. @FakNr0, @FakNr1 and @FakNr2.
                        ' By the third invoice MyCommand holds @FirmaId and all three, while the
                        ' text refers only to its own.
                        MyCommand.Parameters.Add("@FakNr" & c, SqlDbType.Int, 4, "FaktruenNummer").Value =
                            intFakNr
                        MyCommandData = MyCommand.ExecuteReader
                        intZeilen = 0
                        Try
                            ' One invoice number can return several rows, and intZeilen counts
                            ' them so that each row's UPDATE parameters get their own names.
                            ' Amounts, account and type are reset only once per invoice above, so
                            ' a column that is NULL in a later row keeps the value from the
                            ' previous row.
                            While MyCommandData.Read

                                If Not MyCommandData.IsDBNull(0) Then
                                    ' GetDateTime requires a date column. The date is written into
                                    ' the record later as text.
                                    dtmFakturaDatum = MyCommandData.GetDateTime(0)
                                Else
                                    ' A missing invoice date falls back to today.
                                    dtmFakturaDatum = Date.Today
                                End If
                                If Not MyCommandData.IsDBNull(1) Then
                                    ' GetDouble requires a float column. A NULL amount keeps the
                                    ' previous row's value, or 0 on the invoice's first row.
                                    MyBetragDecVor = MyCommandData.GetDouble(1)
                                End If
                                If Not MyCommandData.IsDBNull(2) Then
                                    MyBetragFWDecVor = MyCommandData.GetDouble(2)
                                End If
                                If Not MyCommandData.IsDBNull(3) Then
                                    dblMWSTBetrag1 = MyCommandData.GetDouble(3)
                                End If
                                If Not MyCommandData.IsDBNull(4) Then
                                    dblMWSTBetrag2 = MyCommandData.GetDouble(4)
                                End If
                                If Not MyCommandData.IsDBNull(5) Then
                                    dblMWSTBetrag3 = MyCommandData.GetDouble(5)
                                End If

                                ' Nur Konto
                                If Not MyCommandData.IsDBNull(7) Then
                                    ' strWaehrungNr receives dBank.BankNummer, and that value is
                                    ' written as the account field of every record for this
                                    ' invoice.
                                    strWaehrungNr = MyCommandData.GetString(7)
                                    ' The trimmed text is what gets written as the account
                                    ' whenever CInt turns it into a non-zero integer.
                                    strWaehrungNr = strWaehrungNr.Trim
                                End If

                                ' Betreff
                                If Not MyCommandData.IsDBNull(8) Then
                                    strbetreffzeile = MyCommandData.GetString(8)
                                    If strbetreffzeile.Trim.Length > 30 Then
                                        strbetreffzeile = Mid(strbetreffzeile, 1, 30)
                                    End If
                                End If

                                If Not MyCommandData.IsDBNull(9) Then
                                    If strbetreffzeile.Trim.Length > 0 Then

                                        If MyCommandData.GetString(9).Trim.Length > 0 Then
                                            strbetreffzeile = strbetreffzeile & "(" & MyCommandData.GetString(9) & ")"
                                        End If
                                    End If
                                End If
                                If strbetreffzeile.Trim.Length = 0 Then
                                    strbetreffzeile = "Projekt nicht gefunden!" & Chr(34)
                                End If

                                If Not MyCommandData.IsDBNull(10) Then
                                    chrMWSTBer = CChar(MyCommandData.GetString(10))
                                End If

                                If Not MyCommandData.IsDBNull(11) Then
                                    ' CChar keeps the first character of FakturenArt, e.g. "4"
                                    ' gives '4', and the branch for this row is chosen on that
                                    ' character.
                                    chrFibuKZ = CChar(MyCommandData.GetString(11))
                                End If
                                If Not MyCommandData.IsDBNull(12) Then
                                    ' Only rows whose ZahlungFibu is '0', or NULL (treated as
                                    ' '0'), are booked below. Any other value skips the row
                                    ' without writing or marking anything.
                                    chrFibuSteuerKZ = CChar(MyCommandData.GetString(12))
                                Else
                                    chrFibuSteuerKZ = CChar("0")
                                End If
                                If Not MyCommandData.IsDBNull(13) Then
                                    dblMWSTBasis6Null = MyCommandData.GetDouble(13)
                                End If
                                If Not MyCommandData.IsDBNull(14) Then
                                    dblMWSTBasis7Null = MyCommandData.GetDouble(14)
                                End If
                                If Not MyCommandData.IsDBNull(15) Then
                                    dblMWSTBasis9Null = MyCommandData.GetDouble(15)
                                End If

                                ' Zahlungen Berechnen

                                If chrFibuSteuerKZ = "0" Then

                                    ' Nur wenn noch keine Zahlungen bis heute an die Fibu transferiert wurden!
                                    If Math.Abs(MyBetragDecVor) > 0.01 Then
                                        ' CInt("") raises InvalidCastException and CInt("12a")
                                        ' raises FormatException, so both are caught. A NULL,
                                        ' empty, non-numeric or zero BankNummer all fall back to
                                        ' the account from the dialog.
                                        Try
                                            ' Nur Konto
                                            intKonto = CInt(strWaehrungNr)
                                        Catch exFormat As FormatException
                                            intKonto = 0
                                        Catch exCast As InvalidCastException
                                            intKonto = 0
                                        End Try

                                        ' Example: an invoice without a bank leaves strWaehrungNr
                                        ' as "", so intKonto is 0 and the account typed in
                                        ' TxtFibuKontoZahlungen, e.g. "1020", is written. If that
                                        ' box holds no integer either, "0" is written as the
                                        ' account.
                                        If intKonto = 0 Then
                                            strWaehrungNr = CStr(intFibuKontoZahlungen)
                                        End If

                                        ' chrFibuKZ holds the FakturenArt of the row and starts as
                                        ' '3' for each invoice. Art 3 splits by sign, art 4 is
                                        ' written with its signed amount, and arts 5 and 6 are
                                        ' written with the absolute amount.
                                        If chrFibuKZ = "3" Then

                                            ' Zahlung
                                            If MyBetragDecVor > 0.01 Then
                                                Try

                                                    ' The amount is rounded to two decimals first, e.g.
                                                    ' 1234.567 becomes 1234.57. The Double is then
                                                    ' turned into text with the current culture, so the
                                                    ' decimal separator follows the Windows settings.
                                                    MyBetragDecVor = Math.Round(MyBetragDecVor, 2)

                                                    ' The record layout is "41", the customer number,
                                                    ' the invoice number, "J" after a <CR>, the date,
                                                    ' the account and the amount, each as its own
                                                    ' vbCr-separated field. The customer and invoice
                                                    ' numbers are each followed by <CR><F2>.
                                                    strZeile = "41" & vbCr
                                                    strZeile &= strkundennummer & tt_cr_eingabe &
                                                                tt_text_eingabe & vbCr

                                                    strZeile &= intFakNr & tt_cr_eingabe & tt_text_eingabe & vbCr ' Aussendienst
                                                    strZeile &= tt_cr_eingabe & "J" & vbCr ' MWSt berechnen
                                                    ' The date goes through VB's implicit Date-to-String
                                                    ' conversion, so its format follows the current
                                                    ' culture.
                                                    strZeile &= dtmFakturaDatum & tt_cr_eingabe & vbCr
                                                    ' At this point the account is either the row's bank
                                                    ' number or the dialog's fallback account.
                                                    strZeile &= strWaehrungNr & tt_cr_eingabe & vbCr
                                                    ' A payment record ends after the amount with <F2>,
                                                    ' two <ESC> and <SF4>; unlike the other record kinds
                                                    ' it has no "31" field.
                                                    strZeile &= MyBetragDecVor & tt_text_eingabe & tt_esc_eingabe &
                                                                tt_esc_eingabe & tt_sf4_eingabe

                                                    sw.WriteLine(strZeile)

                                                    strZeile = ""

                                                    ' The record is already in the file before the
                                                    ' invoice is marked. If this UPDATE fails, the run
                                                    ' stops with that record written and ZahlungFibu
                                                    ' still '0', so the invoice is offered again next
                                                    ' time. MyCommandAdress is reused for every invoice
                                                    ' and its Parameters collection is cleared once per
                                                    ' invoice, so each added name carries intZeilen to
                                                    ' differ from the names of the invoice's earlier rows.
                                                    strSQL = "UPDATE mRechnung Set ZahlungFibu = '1', UpdatedBy = @UpdatedbyZZ" & c & intZeilen &
                                                             ", UpdatedDate = @UpdatedDateZZ" & c & intZeilen & " Where FakturenNummer = @FakNrZZ" & c & intZeilen
                                                    Try
                                                        MyCommandAdress.Connection = MyConnAdress
                                                        MyCommandAdress.CommandText = strSQL
                                                        MyCommandAdress.Parameters.Add("@UpdatedbyZZ" & c & intZeilen, SqlDbType.Int, 4, "UpdatedBy").Value =
                                                            gUserId
                                                        MyCommandAdress.Parameters.Add("@UpdatedDateZZ" & c & intZeilen, SqlDbType.DateTime, 8,
                                                                             "UpdatedDate").Value = strDateCreate
                                                        MyCommandAdress.Parameters.Add("@FakNrZZ" & c & intZeilen, SqlDbType.Int, 4, "FaktruenNummer").Value =
                                                            intFakNr
                                                        ' The WHERE clause uses only FakturenNummer, so
                                                        ' every mRechnung row with this number gets
                                                        ' ZahlungFibu '1', whatever its FakturenArt. That
                                                        ' removes the invoice from PopulateFakNr and from
                                                        ' the next selection.
                                                        MyCommandAdress.ExecuteNonQuery()
                                                        MyCommandAdress.Dispose()
                                                    Catch Myexception As SqlException
                                                        MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & Myexception.Message,
                                                              MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo Fehler
                                                    End Try

                                                    ' The log line is added only after both the record
                                                    ' and its UPDATE have succeeded.
                                                    RichTextBox1.Text &= "...Zahlung " & intFakNr & vbLf

                                                Catch Myexception As SqlException
                                                    MsgBox("Fehler beim Schreiben der Zahlung! " & Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo Fehler
                                                End Try
                                            Else

                                                ' Mwst-Abzug
                                                Try
                                                    ' Das ist eine fiktive Buchung um den Transfer-Betrag zu addieren (MWST)

                                                    MyBetragDecVor = Math.Round(MyBetragDecVor, 2)

                                                    ' The same layout as the payment record, but with
                                                    ' "N" in the VAT field and the negative amount
                                                    ' followed by "31" before the closing keys.
                                                    strZeile = "41" & vbCr
                                                    strZeile &= strkundennummer & tt_cr_eingabe &
                                                                tt_text_eingabe & vbCr

                                                    strZeile &= intFakNr & tt_cr_eingabe & tt_text_eingabe & vbCr ' Aussendienst
                                                    strZeile &= tt_cr_eingabe & "N" & vbCr ' MWst berechnen

                                                    strZeile &= dtmFakturaDatum & tt_cr_eingabe & vbCr
                                                    strZeile &= strWaehrungNr & tt_cr_eingabe & vbCr ' Konto (Zahlungskonto)
                                                    ' In this branch the amount is below -0.01, so it is
                                                    ' written with its minus sign. For example, -45.304
                                                    ' is rounded and written as -45.3.
                                                    strZeile &= MyBetragDecVor & tt_cr_eingabe & vbCr
                                                    strZeile &= "31" & tt_cr_eingabe & vbCr
                                                    strZeile &= tt_text_eingabe & tt_esc_eingabe & tt_esc_eingabe &
                                                                tt_sf4_eingabe

                                                    sw.WriteLine(strZeile)

                                                    strZeile = ""

                                                    intRundung = 0

                                                    If intRundung = 0 Then ' Kein Fehler

                                                        ' The same marking as for a payment, with parameter
                                                        ' names built from this row's c and intZeilen.
                                                        strSQL = "UPDATE mRechnung Set ZahlungFibu = '1', UpdatedBy = @UpdatedbyZZ" & c & intZeilen &
                                                                 ", UpdatedDate = @UpdatedDateZZ" & c & intZeilen & " Where FakturenNummer = @FakNrZZ" & c & intZeilen
                                                        Try
                                                            MyCommandAdress.Connection = MyConnAdress
                                                            MyCommandAdress.CommandText = strSQL
                                                            MyCommandAdress.Parameters.Add("@FakNrZZ" & c & intZeilen, SqlDbType.Int, 4, "FaktruenNummer").Value =
                                                                intFakNr

                                                            MyCommandAdress.Parameters.Add("@UpdatedbyZZ" & c & intZeilen, SqlDbType.Int, 4, "UpdatedBy").Value =
                                                                gUserId
                                                            MyCommandAdress.Parameters.Add("@UpdatedDateZZ" & c & intZeilen, SqlDbType.DateTime, 8,
                                                                                 "UpdatedDate").Value = strDateCreate

                                                            MyCommandAdress.ExecuteNonQuery()
                                                            MyCommandAdress.Dispose()
                                                        Catch Myexception As SqlException
                                                            MsgBox("Fehler beim Setzen des Abzuges als in Fibu transferiert! " &
                                                                  Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                                                            GoTo Fehler
                                                        End Try

                                                        ' The deduction is logged only after the record has
                                                        ' been written and the UPDATE has succeeded.
                                                        RichTextBox1.Text &= "...Abzug " & intFakNr & vbLf
                                                    End If

                                                Catch Myexception As SqlException
                                                    MsgBox("Fehler beim Schreiben der MWST (Abzug)! " & Myexception.Message,
                                                          MsgBoxStyle.Critical, "SIEMI")
                                                    GoTo Fehler
                                                End Try
                                            End If

                                        ElseIf chrFibuKZ = "4" Then
                                            Try

                                                ' Rounded to two decimals and written with its sign.
                                                ' For example, -120.456 becomes -120.46 and 80.004
                                                ' becomes 80.
                                                MyBetragDecVor = Math.Round(MyBetragDecVor, 2)

                                                SaldoFaktura(intFakNr)

                                                'Bereits Zahlungen transferiert?
                                                AnzahlZahlungenLesen(intFakNr)

                                                ' The same layout as the art 3 deduction: "N" in the
                                                ' VAT field, then the amount, then "31", then the
                                                ' closing keys.
                                                strZeile = "41" & vbCr
                                                strZeile &= strkundennummer & tt_cr_eingabe &
                                                            tt_text_eingabe & vbCr

                                                strZeile &= intFakNr & tt_cr_eingabe & tt_text_eingabe & vbCr ' Aussendienst
                                                strZeile &= tt_cr_eingabe & "N" & vbCr ' MWst berechnen

                                                strZeile &= dtmFakturaDatum & tt_cr_eingabe & vbCr
                                                strZeile &= strWaehrungNr & tt_cr_eingabe & vbCr

                                                strZeile &= MyBetragDecVor & tt_cr_eingabe & vbCr
                                                strZeile &= "31" & tt_cr_eingabe & vbCr
                                                strZeile &= tt_text_eingabe & tt_esc_eingabe & tt_esc_eingabe &
                                                            tt_sf4_eingabe

                                                sw.WriteLine(strZeile)

                                                If intRundung <> 0 Then
                                                    If intRundung > 0 Then
                                                        MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr &
                                                              "Fehlermeldung " & intRundung & vbCr &
                                                              "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical,
                                                              "SIEMI")
                                                    Else

                                                        MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr &
                                                              "Fehlermeldung " & intRundung, MsgBoxStyle.Critical,
                                                              "SIEMI")
                                                    End If
                                                    GoTo Fehler
                                                Else
                                                    ' Update Fakturen/Gutschriften
                                                    strSQL = "UPDATE mRechnung Set ZahlungFibu = '1', UpdatedBy = @UpdatedbyZZ" & c & intZeilen &
                                                             ", UpdatedDate = @UpdatedDateZZ" & c & intZeilen & " Where FakturenNummer = @FakNrZZ" & c & intZeilen
                                                    Try
                                                        MyCommandAdress.Connection = MyConnAdress
                                                        MyCommandAdress.CommandText = strSQL
                                                        MyCommandAdress.Parameters.Add("@FakNrZZ" & c & intZeilen, SqlDbType.Int, 4, "FaktruenNummer").Value =
                                                            intFakNr
                                                        MyCommandAdress.Parameters.Add("@UpdatedbyZZ" & c & intZeilen, SqlDbType.Int, 4, "UpdatedBy").Value =
                                                            gUserId
                                                        MyCommandAdress.Parameters.Add("@UpdatedDateZZ" & c & intZeilen, SqlDbType.DateTime, 8,
                                                                             "UpdatedDate").Value = strDateCreate
                                                        MyCommandAdress.ExecuteNonQuery()
                                                        MyCommandAdress.Dispose()
                                                    Catch Myexception As SqlException
                                                        MsgBox(
                                                            "Fehler beim Setzen des Abzuges als in Fibu transferiert! " &
                                                            Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo Fehler
                                                    End Try
                                                End If

                                                ' Art 4, and arts 5 and 6 below, are all logged as
                                                ' Gutschrift.
                                                RichTextBox1.Text &= "...Gutschrift " & intFakNr & vbLf
                                            Catch Myexception As SqlException
                                                MsgBox("Fehler beim Schreiben der MWST (Gutschrift)! " & Myexception.Message,
                                                      MsgBoxStyle.Critical, "SIEMI")
                                                GoTo Fehler
                                            End Try

                                        Else

                                            ' Arts 5 and 6 are exported as positive amounts; for
                                            ' example, -250.5 is written as 250.5. The amount is
                                            ' not rounded in this branch.
                                            MyBetragDecVor = Math.Abs(MyBetragDecVor)
                                            MyBetragFWDecVor = Math.Abs(MyBetragFWDecVor)

                                            Try

                                                ' The same layout as art 4, using the absolute
                                                ' amount computed above.
                                                strZeile = "41" & vbCr
                                                strZeile &= strkundennummer & tt_cr_eingabe &
                                                            tt_text_eingabe & vbCr

                                                strZeile &= intFakNr & tt_cr_eingabe & tt_text_eingabe & vbCr ' Aussendienst
                                                strZeile &= tt_cr_eingabe & "N" & vbCr ' MWst berechnen

                                                strZeile &= dtmFakturaDatum & tt_cr_eingabe & vbCr
                                                strZeile &= strWaehrungNr & tt_cr_eingabe & vbCr

                                                strZeile &= MyBetragDecVor & tt_cr_eingabe & vbCr
                                                strZeile &= "31" & tt_cr_eingabe & vbCr
                                                strZeile &= tt_text_eingabe & tt_esc_eingabe & tt_esc_eingabe & tt_sf4_eingabe

                                                sw.WriteLine(strZeile)

                                                If intRundung <> 0 Then
                                                    If intRundung > 0 Then
                                                        MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr &
                                                              "Fehlermeldung " & intRundung & vbCr &
                                                              "könnte ein Datenbankfehler sein!", MsgBoxStyle.Critical,
                                                              "SIEMI")
                                                    Else

                                                        MsgBox("Fehler beim Schreiben der Gutschrift! " & vbCr &
                                                              "Fehlermeldung " & intRundung, MsgBoxStyle.Critical, "SIEMI")
                                                    End If
                                                    GoTo Fehler
                                                Else
                                                    ' Update Fakturen/Gutschriften
                                                    strSQL = "UPDATE mRechnung Set ZahlungFibu = '1', UpdatedBy = @UpdatedbyZZ" & c & intZeilen &
                                                             ", UpdatedDate = @UpdatedDateZZ" & c & intZeilen & " Where FakturenNummer = @FakNrZZ" & c & intZeilen
                                                    Try
                                                        MyCommandAdress.Connection = MyConnAdress
                                                        MyCommandAdress.CommandText = strSQL
                                                        MyCommandAdress.Parameters.Add("@FakNrZZ" & c & intZeilen, SqlDbType.Int, 4, "FaktruenNummer").Value =
                                                            intFakNr
                                                        MyCommandAdress.Parameters.Add("@UpdatedbyZZ" & c & intZeilen, SqlDbType.Int, 4, "UpdatedBy").Value =
                                                            gUserId
                                                        MyCommandAdress.Parameters.Add("@UpdatedDateZZ" & c & intZeilen, SqlDbType.DateTime, 8,
                                                                             "UpdatedDate").Value = strDateCreate
                                                        MyCommandAdress.ExecuteNonQuery()
                                                        MyCommandAdress.Dispose()
                                                    Catch Myexception As SqlException
                                                        MsgBox(
                                                            "Fehler beim Setzen des Abzuges als in Fibu transferiert! " &
                                                            Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                                                        GoTo Fehler
                                                    End Try
                                                End If

                                                RichTextBox1.Text &= "...Gutschrift " & intFakNr & vbLf
                                            Catch Myexception As SqlException
                                                MsgBox("Fehler beim Schreiben der MWST (Gutschrift)! " & Myexception.Message,
                                                      MsgBoxStyle.Critical, "SIEMI")
                                                GoTo Fehler
                                            End Try
                                        End If

                                    Else ' Betrag = 0

                                        ' Update Fakturen/Gutschriften
                                        strSQL = "UPDATE mRechnung Set ZahlungFibu = '1', UpdatedBy = @UpdatedbyZZZ" & c & intZeilen &
                                                 ", UpdatedDate = @UpdatedDateZZZ" & c & intZeilen & " Where FakturenNummer = @FakNrZZZ" & c & intZeilen
                                        ' A zero amount is marked as transferred without a file
                                        ' record, so the invoice drops out of the next selection.
                                        ' The ZZZ names cannot clash with the ZZ names of the
                                        ' other branches.
                                        Try
                                            MyCommandAdress.Connection = MyConnAdress
                                            MyCommandAdress.CommandText = strSQL
                                            MyCommandAdress.Parameters.Add("@FakNrZZZ" & c & intZeilen, SqlDbType.Int, 4, "FaktruenNummer").Value =
                                                intFakNr
                                            MyCommandAdress.Parameters.Add("@UpdatedbyZZZ" & c & intZeilen, SqlDbType.Int, 4, "UpdatedBy").Value =
                                                gUserId
                                            MyCommandAdress.Parameters.Add("@UpdatedDateZZZ" & c & intZeilen, SqlDbType.DateTime, 8,
                                                                 "UpdatedDate").Value = strDateCreate

                                            MyCommandAdress.ExecuteNonQuery()
                                            MyCommandAdress.Dispose()
                                        Catch Myexception As SqlException
                                            MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " &
                                                  Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo Fehler
                                        End Try
                                        ' A zero amount is logged with its own label, so the log
                                        ' shows which invoices were only marked and got no record.
                                        RichTextBox1.Text &= "..........Betrag Null " & intFakNr & vbLf

                                    End If
                                End If
                                intZeilen += 1
                            End While
                            ' Closing the payment reader frees Myconn, so the next invoice's
                            ' payment query can run on it.
                            MyCommandData.Close()
                            MyCommand.Dispose()
                        Catch Myexception As SqlException
                            MsgBox("Fehler beim Lesen der Zahlung! " & Myexception.Message, MsgBoxStyle.Critical, "SIEMI")
                            GoTo Fehler
                        End Try
                    End If
                Next
                ' On the normal path both connections are closed before the writer, and Exit Sub
                ' keeps control from falling through into Fehler.
                Myconn.Close()
                MyConnAdress.Close()
                RichTextBox1.Text &= vbLf & "Transfer abgeschlossen" & vbLf
                ' Closing the writer flushes the buffered records to the file, so the file is
                ' complete only after this call.
                sw.Close()
                sw.Dispose()
                Exit Sub

' Fehler closes the file and both connections. Records already written stay in it and invoices
' already marked stay marked, so a rerun picks up only the unmarked ones.
Fehler:
                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                sw.Close()
                sw.Dispose()
                Myconn.Close()
                MyConnAdress.Close()

            Catch myexception As Exception
                ' The outer Catch handles any exception not caught inside, e.g. an IOException
                ' from a write inside a Try that catches only SqlException. It closes the same
                ' resources as Fehler.
                MsgBox("Fehler beim Export in Infoniqa ONE 50!", MsgBoxStyle.Critical, "SIEMI")
                RichTextBox1.Text &= vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
                sw.Close()
                sw.Dispose()
                Myconn.Close()
                MyConnAdress.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Blank text resets to the first entry and refocuses the combo. Text that is not in the list
    ''' is reported and reset the same way when entries exist. A valid choice is normalized to the
    ''' item's display text.
    ''' </summary>
    Private Sub CmbVonFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text Is "" Then
            If CmbVonFakNr.Items.Count > 0 Then
                MsgBox("Bitte von Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
                Exit Sub
            End If
        ElseIf CmbVonFakNr.SelectedIndex < 0 Then
            ' SelectedIndex below 0 means the typed text matches no list entry. With an empty list
            ' the message is shown, but the text stays as typed.
            MsgBox("Von Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbVonFakNr.Items.Count > 0 Then
                CmbVonFakNr.SelectedIndex = 0
                CmbVonFakNr.Focus()
                Exit Sub
            End If
        Else
            CmbVonFakNr.Text = CmbVonFakNr.Items(CmbVonFakNr.SelectedIndex).DisplayText
            CmbVonFakNr.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same rules as for the Von combo. A reset picks index 0, the lowest number, not the last
    ''' entry that PopulateFakNr selected.
    ''' </summary>
    Private Sub CmbBisFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text Is "" Then
            If CmbBisFakNr.Items.Count > 0 Then
                MsgBox("Bitte bis Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
                Exit Sub
            End If
        ElseIf CmbBisFakNr.SelectedIndex < 0 Then
            MsgBox("Bis Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            If CmbBisFakNr.Items.Count > 0 Then
                CmbBisFakNr.SelectedIndex = 0
                CmbBisFakNr.Focus()
                Exit Sub
            End If
        Else
            CmbBisFakNr.Text = CmbBisFakNr.Items(CmbBisFakNr.SelectedIndex).DisplayText
            CmbBisFakNr.Refresh()
        End If
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFibuKontoZahlungen.AfterEnterEditMode, TxtFibuKontoMWST.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode, CmbVonFakNr.AfterEnterEditMode
        ' This is a late-bound call that relies on the sender having a SelectAll method; all four
        ' wired controls are Infragistics editors.
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' A new selection always replaces the old one. Cancelling the dialog leaves strAuswahlFakturen
    ''' empty and re-enables the range combos; a non-empty selection disables them because BtnOK
    ''' then ignores the range.
    ''' </summary>
    Private Sub BtnAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAuswahl.Click
        Dim FrmAuswahlFak As FrmFakturenUeFakturen

        Cursor.Current = Cursors.AppStarting
        strAuswahlFakturen = ""
        FrmAuswahlFak = New FrmFakturenUeFakturen
        FrmAuswahlFak.TopMost = True
        ' Both values are set before ShowDialog. The chosen list is read back from
        ' strRechnungenGewaehlt only when the dialog returns OK.
        FrmAuswahlFak.strRechnungenGewaehlt = ""
        FrmAuswahlFak.bolRechnungen = False

        Cursor.Current = Cursors.Default
        ' ShowDialog with Me as owner is modal, so this form waits here until the selection dialog
        ' closes.
        Dim result As DialogResult = FrmAuswahlFak.ShowDialog(Me)
        If result = DialogResult.OK Then
            strAuswahlFakturen = FrmAuswahlFak.strRechnungenGewaehlt
        End If
        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If
        ' The dialog is disposed only after strRechnungenGewaehlt has been read from it.
        FrmAuswahlFak.Dispose()
    End Sub

    Private Sub FrmFakturenExportFibuZahlungenBuspro_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' GetMIDParent starts at the MDI parent and returns the topmost ancestor that
            ' implements IFormAction. MdiFensterDarstellen receives this form's caption. Only a
            ' NotImplementedException from this call is caught and shown.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch NotImplementedException As NotImplementedException
            MsgBox(NotImplementedException.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Only the topmost ancestor decides, because the parent call's result overwrites a match found
    ''' lower down. The function returns the root control when it implements IFormAction, otherwise
    ''' Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As branevo.SIEMI2023.Common.IFormAction

        Dim s As branevo.SIEMI2023.Common.IFormAction = Nothing

        If TypeOf ctrl Is branevo.SIEMI2023.Common.IFormAction Then s = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
        ' Example: for a chain of MDI parent, then a container, then the main window, the
        ' recursion reaches the main window last. Its result, the main window or Nothing, replaces
        ' any match found below it.
        If ctrl.Parent IsNot Nothing Then s = GetMIDParent(ctrl.Parent)

        Return s

    End Function

    ''' <summary>
    ''' Returns FAdressenId of the last row with this Suchschluessel. A blank key, no match or a
    ''' NULL value gives "", and after a SqlException is shown "" is returned.
    ''' </summary>
    Private Function AdressenNummerExportLesen(ByVal strSuchschluessel As String) As String

        Dim MyCommand As SqlClient.SqlCommand

        Dim MyDataReader As SqlClient.SqlDataReader

        Dim MyCommandText As String

        Dim strAdressenNummerExport As String

        strAdressenNummerExport = ""

        Dim MyConn = New SqlClient.SqlConnection
        MyConn.ConnectionString = myConnectionString
        ' Each call opens its own connection. It is opened before the Try and closed at the end,
        ' whether or not the query raised a SqlException.
        MyConn.Open()
        MyCommand = New SqlClient.SqlCommand
        Try
            ' A blank key skips the query entirely, and the function returns "".
            If strSuchschluessel.Trim.Length > 0 Then
                MyCommandText = "SELECT FAdressenId from mAdressen where Suchschluessel = @Suchschluessel "
                MyCommand.Connection = MyConn
                MyCommand.CommandText = MyCommandText
                MyCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value =
                    strSuchschluessel

                MyDataReader = MyCommand.ExecuteReader
                While MyDataReader.Read
                    If Not MyDataReader.IsDBNull(0) Then
                        strAdressenNummerExport = MyDataReader.GetString(0)
                    Else
                        strAdressenNummerExport = ""
                    End If

                End While
                MyDataReader.Close()
            End If
        Catch myexception As SqlException
            MsgBox(myexception.Message)
        End Try
        MyCommand.Dispose()
        MyConn.Close()
        AdressenNummerExportLesen = strAdressenNummerExport
    End Function

    Private Sub BtnOrdner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrdner.Click
        Dim objFolderDialog As FolderBrowserDialog

        objFolderDialog = New FolderBrowserDialog()
        ' The folder tree starts at the desktop, so the user can browse from the top of the shell
        ' namespace.
        objFolderDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If objFolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The trailing backslash is required because BtnOK and BtnDatei append the file name
            ' directly.
            TxtOrdner.Text = objFolderDialog.SelectedPath & "\"
        End If
    End Sub

    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatei.Click
        ' The extension's case differs from the written file name, but Windows file names ignore
        ' case, so this is the same file. Process.Start opens it with the program associated with
        ' .txt.
        Dim strDat = TxtOrdner.Text & "ExportSIEMI_BusproZahlungen.TXT"
        If File.Exists(strDat) Then
            System.Diagnostics.Process.Start(strDat)
        Else
            MsgBox("Datei " & strDat & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

    ''' <summary>
    ''' Counts the rows with this invoice number whose FakturenArt is 3, 4, 5 or 6; arts 1, 2, other
    ''' values and NULL are not counted. After a SqlException the count reached so far is returned.
    ''' </summary>
    Private Function AnzahlZahlungenLesen(ByVal intFakNr As Long) As Integer

        Dim MyCommand As SqlClient.SqlCommand

        Dim MyDataReader As SqlClient.SqlDataReader

        Dim MyCommandText As String
        Dim intAnzahlAbzug As Integer
        Dim strFibuKZ As String
        ' Each call opens its own connection. It is closed at the end even when the query raised a
        ' SqlException.
        Dim MyConn = New SqlClient.SqlConnection
        MyConn.ConnectionString = myConnectionString
        MyConn.Open()
        MyCommand = New SqlClient.SqlCommand

        MyCommandText = "SELECT A.FakturenId, A.FakturenDatum, A.FakturenNummer, A.FakturenText, "
        MyCommandText &= "A.FakturenBetrag as Betrag, 0 as Zahlung, 0 as Saldo, B.Code, A.FakturenBetragFW as BetragFW,"
        MyCommandText &= " A.MWSTB1,A.MWSTB2,A.MWSTB3, A.Kommentar, A.WaehrungId, A.FakturenArt "
        MyCommandText &= " From  ( mRechnung A left outer Join mWaehrung B on A.WaehrungId = B.WaehrungId ) "
        MyCommandText &= " Where A.FakturenNummer = @FakturenNummer "
        MyCommandText &= " Order by A.FakturenNummer "

        Try
            intAnzahlAbzug = 0
            MyCommand.Connection = MyConn
            MyCommand.CommandText = MyCommandText
            MyCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value =
                intFakNr
            MyDataReader = MyCommand.ExecuteReader
            While MyDataReader.Read
                ' Column 14 is FakturenArt.
                If MyDataReader.IsDBNull(14) Then
                    strFibuKZ = "0"
                Else
                    strFibuKZ = MyDataReader.GetString(14)
                End If
                ' Arts 1 and 2 fall into the empty branch and are not counted. For example, rows
                ' of arts 1, 3 and 4 give a count of 2.
                If strFibuKZ = "1" Or strFibuKZ = "2" Then
                Else
                    If strFibuKZ = "3" Then
                        intAnzahlAbzug += 1
                    ElseIf strFibuKZ = "4" Then
                        intAnzahlAbzug += 1
                    ElseIf strFibuKZ = "5" Then
                        intAnzahlAbzug += 1
                    ElseIf strFibuKZ = "6" Then
                        intAnzahlAbzug += 1
                    End If
                End If
            End While
            MyDataReader.Close()
        Catch myexception As SqlException
            MsgBox("Fehler beim Einlesen der Zahlungen: " & myexception.Message, MsgBoxStyle.Critical,
                  "SIEMI Fehlermeldung")
        End Try
        MyCommand.Dispose()
        MyConn.Close()

        ' The function returns the count in intAnzahlAbzug, which is 0 when no row matches.
        AnzahlZahlungenLesen = intAnzahlAbzug
    End Function

End Class
