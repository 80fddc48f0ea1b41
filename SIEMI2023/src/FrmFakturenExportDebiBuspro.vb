' Exports open invoices of the current firm into a delimited text file and marks each exported
' invoice as transferred in the database. On load the form restores its window and export settings
' from the current user's registry and fills two combos with the numbers of invoices not yet
' transferred. On closing it writes those settings back. The export button takes either the
' from/to range of the combos or a comma list picked in a selection dialog. For each invoice it
' writes an address record, a header record and grouped service lines with VAT, then sets
' BuchungFibu to '1' and refills the combos so those invoices drop out.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Text
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Rapporte


Public Class FrmFakturenExportDebiBuspro

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly strOrdnerExport As String
    Private ReadOnly strFibuKontoDebi As String = ""
    ''' <summary>
    ''' Comma-separated invoice numbers returned by the selection dialog in BtnAuswahl_Click. While
    ''' it is non-empty, BtnOK_Click exports exactly these numbers instead of the combo range, and
    ''' both combos stay disabled. It is reset to "" after loading and after each export, which
    ''' switches back to range mode.
    ''' </summary>
    Dim strAuswahlFakturen As String
    ''' <summary>
    ''' Read from the registry on load (default True when nothing is stored) and set to False at the
    ''' start of every export run.
    ''' </summary>
    Dim bolSaldosatz As Boolean
    Dim bolNullTransfer As Boolean

    ''' <summary>
    ''' Restores the form from the registry key FakturenExport under the current user. FuncRegistry
    ''' decides which software name and registry path to use: if the check for gSoftware fails, the
    ''' VV name and path are tried instead. When neither has the key, or any read fails, the
    ''' defaults in the Else branch apply. It then checks the export folder and fills the invoice
    ''' combos.
    ''' </summary>
    Private Sub FrmFakturenExportDebiBusproTAF_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim stSoftware As String
        Dim stPfadReg As String

        stSoftware = gSoftware
        stPfadReg = gPfadReg

        ' Any runtime error from here on, for example a registry value that cannot be converted,
        ' jumps to error_handler inside the Else branch. In that case the default settings replace
        ' whatever was read so far.
        On Error GoTo error_handler

        If FuncRegistry("CurrentUser", "FakturenExport", "Left", gSoftware) = False Then
            stSoftware = gSoftwareVV
            stPfadReg = gPfadRegVV
        End If

        ' stSoftware now holds the VV name if the first check failed, so this test is about the
        ' fallback location in that case.
        If FuncRegistry("CurrentUser", "FakturenExport", "Left", stSoftware) = True Then
            Dim regkey As RegistryKey
            ' The key is opened writable under the path chosen above, and each value is converted
            ' implicitly to the type of its target variable or control property.
            regkey = Registry.CurrentUser.OpenSubKey(stPfadReg & "FakturenExport", True)
            intLeft = regkey.GetValue("Left")
            intTop = regkey.GetValue("Top")
            intWidth = regkey.GetValue("Width")
            intHeight = regkey.GetValue("Height")
            intWindowState = regkey.GetValue("WindowState")
            TxtZahlBed1.Text = regkey.GetValue("ZahlungsBedingung1")
            TxtZahlBed2.Text = regkey.GetValue("ZahlungsBedingung2")
            ' Only Skonto has an explicit fallback of "0" when the value is missing; the other
            ' values come back as Nothing when absent.
            TxtSkonto.Value = regkey.GetValue("Skonto", "0")
            bolSaldosatz = regkey.GetValue("Saldosatz")
            bolNullTransfer = regkey.GetValue("NullTransfer")
            TxtOrdner.Text = regkey.GetValue("Pfad")
            regkey.Close()
            regkey = Nothing
        Else
' Defaults used when no settings exist or reading fails: an 800x600 normal window at 0,0, payment
' terms 10 and 30, discount 0, export folder gstrHauptPfad, Saldosatz on and null transfer off.
error_handler:
            intLeft = 0
            intTop = 0
            intWidth = 800
            intHeight = 600
            intWindowState = 2
            TxtZahlBed1.Text = "10"
            TxtZahlBed2.Text = "30"
            TxtSkonto.Value = 0.0
            TxtOrdner.Text = gstrHauptPfad
            bolSaldosatz = True
            bolNullTransfer = False
        End If

        ' The stored codes are the same ones written by the Closing handler: 0 maximized, 1
        ' minimized, 2 normal. Code 2, and any unknown code, applies the stored bounds. For
        ' example, WindowState 2 with Left 100, Top 50, Width 800, Height 600 opens a normal
        ' window at exactly those bounds.
        Select Case intWindowState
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

        bolNullTransfer = False

        ' If the remembered folder no longer exists, the main path is tried instead. A warning
        ' appears only when that also fails, and the text box keeps the main path in any case.
        If IO.Directory.Exists(TxtOrdner.Text) = False Then
            TxtOrdner.Text = gstrHauptPfad
            If IO.Directory.Exists(TxtOrdner.Text) = False Then
                MsgBox("Exportverzeichnis nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            End If
        End If
        ' Fills both combos with the currently open invoices. Clearing the selection list
        ' afterwards makes the combo range the active source for the next export.
        PopulateFakNr()
        strAuswahlFakturen = ""
    End Sub

    ''' <summary>
    ''' Persists the window state with the codes 0, 1 and 2 that the Load handler reads back. Bounds
    ''' are saved only in the normal state, so closing while maximized or minimized leaves the
    ''' previously saved bounds in place. It also saves the folder, the payment terms (blank ones as
    ''' ""), and the discount as text, with values of zero or below stored as "0".
    ''' </summary>
    Private Sub FrmFakturenExportDebiBusproTAF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim regkey As RegistryKey

        ' The key must already exist, because OpenSubKey returns Nothing for a missing key and the
        ' SetValue calls below would then fail.
        regkey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenExport", True)

        If Me.WindowState = FormWindowState.Maximized Then
            regkey.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            regkey.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            regkey.SetValue("WindowState", 2)
            regkey.SetValue("Top", Me.Top)
            regkey.SetValue("Left", Me.Left)
            regkey.SetValue("Width", Me.Width)
            regkey.SetValue("Height", Me.Height)
        End If

        regkey.SetValue("Pfad", TxtOrdner.Text)
        ' Registry value names are case-insensitive, so "Zahlungsbedingung1" written here is the
        ' same value the Load handler reads as "ZahlungsBedingung1".
        If TxtZahlBed1.Text.Trim.Length > 0 Then
            regkey.SetValue("Zahlungsbedingung1", TxtZahlBed1.Text)
        Else
            regkey.SetValue("Zahlungsbedingung1", "")
        End If

        If TxtZahlBed2.Text.Trim.Length > 0 Then
            regkey.SetValue("Zahlungsbedingung2", TxtZahlBed2.Text)
        Else
            regkey.SetValue("Zahlungsbedingung2", "")
        End If

        If TxtSkonto.Value > 0 Then
            regkey.SetValue("Skonto", CStr(TxtSkonto.Value))
        Else
            regkey.SetValue("Skonto", "0")
        End If
        regkey.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the numbers of all invoices of firm gFirma that are on unlocked projects, have
    ''' FakturenArt 1 or 2 and are not yet marked BuchungFibu '1'. The same numbers go into both
    ''' combos in ascending order. From then selects the first item and To the last, so the default
    ''' range covers every open invoice; for open invoices 101, 102 and 105 the range is 101 to 105.
    ''' With no open invoices, each combo gets a single "0", which BtnOK_Click treats as nothing to
    ''' transfer.
    ''' </summary>
    Private Sub PopulateFakNr()
        Dim strSqlCommand As String
        Dim sqlconn As New SqlConnection
        Dim sqlcmd As New SqlCommand
        Dim sqlrdr As SqlDataReader

        CmbVonFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Items.Clear()
        CmbBisFakNr.Text = ""


        '30.11.2021
        strSqlCommand = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        ' DISTINCT applies to the whole selected row of invoice number, project number and project
        ' id. An invoice number therefore appears once for each distinct project combination it
        ' joins to.
        strSqlCommand = strSqlCommand & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
        strSqlCommand = strSqlCommand & " where mProjekte.FirmaId= @FirmaId and mProjekte.Gesperrt = '0'"
        strSqlCommand = strSqlCommand & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
        strSqlCommand = strSqlCommand & " and mRechnung.BuchungFibu = '0' "
        strSqlCommand = strSqlCommand & " order by FakturenNummer ASC "
        sqlconn.ConnectionString = myConnectionString
        sqlconn.Open()
        Try
            sqlcmd.Connection = sqlconn
            sqlcmd.CommandText = strSqlCommand
            ' Only the Value of this parameter matters for a plain command; the size and source
            ' column are carried along unused.
            sqlcmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            sqlrdr = sqlcmd.ExecuteReader()
            While sqlrdr.Read()
                If sqlrdr.IsDBNull(0) = False Then
                    ' GetInt32 requires FakturenNummer to be an int column. The numbers are stored
                    ' as strings so the combo texts can be compared with "0" and parsed with CInt
                    ' later.
                    CmbVonFakNr.Items.Add(CStr(sqlrdr.GetInt32(0)))
                    CmbBisFakNr.Items.Add(CStr(sqlrdr.GetInt32(0)))
                End If
            End While
            sqlrdr.Close()
        Catch Myerror As System.Data.SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der nicht übergebenen Fakturen: " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        sqlcmd.Dispose()
        ' Guarantees each combo has at least one item and a selection, so the project labels below
        ' and the range parsing in BtnOK_Click always have text to work with.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
        Else
            CmbVonFakNr.Items.Add("0")
            CmbVonFakNr.SelectedIndex = 0
        End If

        If CmbBisFakNr.Items.Count > 0 Then
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1
        Else
            CmbBisFakNr.Items.Add("0")
            CmbBisFakNr.SelectedIndex = 0
        End If

        ' Shows the project belonging to the selected invoice number next to each combo.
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

        ' The connection stays open until here, so it also spans the label lookups above. It is
        ' also reached after a caught SqlException, because the Catch only shows a message.
        sqlconn.Close()

    End Sub

    ''' <summary>
    ''' Runs the export in steps. It resolves the invoice list, checks the payment terms and the
    ''' folder, asks for confirmation, and decides whether to append to an existing file or
    ''' overwrite it. For each invoice it writes the address, header and service records, then marks
    ''' the invoice transferred. Every record is a run of fields, each ending with the literal token
    ''' "&lt;CR&gt;" plus a real carriage return, and the record closes with "&lt;F2&gt;". An SQL
    ''' failure inside the loop jumps to error1. Invoices already processed by then stay written and
    ''' marked, while the failing one stays open.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        '15.05.2021
        Dim intAnzahlFakturen As Integer
        Dim intVonRechnung As Integer
        Dim intBisRechnung As Integer

        Dim strMessage As String
        Dim intFakNr As Integer

        Dim intMitarbeiterStart As Integer
        Dim intMitarbeiterId As Integer
        Dim dteFakturenDatum As Date
        Dim strAdresseCode As String

        Dim intKontoStart As Integer
        Dim intKostenstelle As Integer
        Dim intLeistungenCode As Integer
        Dim intDebitorenKonto As Integer
        Dim intProjektId As Integer

        Dim strSqlCommand As String
        Dim sqlconn As New SqlConnection
        Dim sqlcmd As New SqlCommand
        Dim sqlrdr As SqlDataReader
        Dim sqlrdr1 As SqlDataReader

        ' The file is written in the system's default encoding rather than a fixed one, so the
        ' bytes of characters such as umlauts depend on the machine running the export.
        Dim sprache As Encoding = Encoding.Default

        Dim objWriter As IO.StreamWriter
        Dim strFileName As String

        Dim strAnrede1, strName1, strVorname1, strZusatz1, strZusatz2, strPostfach As String
        Dim strStrasse, strLand, strPLZ, strOrt, strTelGeschaeft, strFax, strNatel, strEmail As String
        Dim strSprache, strBriefanrede, strHomepage As String
        Dim strTel1B, strTel1, strTel2B, strTel2, strTel3B, strTel3, strTel4B, strTel4 As String

        Dim strFAdressenId As String
        Dim intFAdressenId As Integer

        Dim intBuchungFibu, intLeistungBuchungArt As Integer
        Dim dblLeistungsFaktor, dblAnsatzbetrag, dblMWSTSatz, dblAnzahl As Double
        Dim intMWSTId1, intWaehrungId, intMWSTCodeId As Integer
        Dim strProjekteCode As String
        Dim strKonto, strKostenstelle, strKostenart, strFibuKonto As String
        Dim dblFakturenBetrag, dblFakturenBetragFW As Double
        Dim sngTotalLeistung, sngMWSt1, sngMWSt2, sngMWSt3 As Double

        Dim dteRapportDatum, dteCodeGilt, dteCodeGilt2 As Date

        Dim strMWSTExportCode As String = ""
        Dim strMwStExportCode1 As String
        Dim strMWSTExportCodeHeute As String = branevo.SIEMI2023.Common.ModuleTools.LesenMWSTExportCode(Date.Today(), 8)
        Dim sngFaktBetragMwSt, sngMWSTBetrag As Double
        Dim strAbsatz As String = ""

        Dim dblSaldobetrag As Double
        Dim strUpdatedDate As String
        Dim strNullTransfer As String
        Dim chrSollHaben As Char
        Dim chrFakturenArt As Char
        ' These are literal texts written into the file, not control characters: "<CR>" ends a
        ' field and "<F2>" ends a record.
        Dim strSpaltenTrenner As String = "<F2>"
        Dim strZeilenTrenner As String = "<CR>"

        ' Today's date as text in the current culture. Each UPDATE passes it to a DateTime
        ' parameter as the transfer date.
        strUpdatedDate = CStr(Date.Today)
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()
        bolSaldosatz = False

        ' "0" is the placeholder that PopulateFakNr adds when nothing is open. Together with an
        ' empty selection it means there is nothing to do, and nothing is written.
        If CmbVonFakNr.Text = "0" And strAuswahlFakturen.Trim.Length = 0 Then
            RichTextBox1.Text = "Keine Fakturen zu transferieren!" & vbLf & vbLf
            Exit Sub
        Else
            Try
                ' Text that cannot be converted, such as letters typed into a combo, makes CInt
                ' throw. Both bounds then become 0, the range query finds nothing and the "Keine
                ' zu transferierende Rechnungen" message follows.
                intVonRechnung = CInt(CmbVonFakNr.Text)
                intBisRechnung = CInt(CmbBisFakNr.Text)
            Catch ex As InvalidCastException
                intVonRechnung = 0
                intBisRechnung = 0
            End Try
        End If

        '30.11.2021
        sqlconn = New SqlConnection
        sqlcmd = New SqlCommand

        ' In selection mode the dialog's comma list is used as it is, without checking it against
        ' BuchungFibu or the firm; only range mode applies those filters through the query.
        If strAuswahlFakturen.Trim.Length > 0 Then
            strAbsatz = strAuswahlFakturen
        Else

            strSqlCommand = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
            strSqlCommand = strSqlCommand & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
            strSqlCommand = strSqlCommand & " where mProjekte.FirmaId=@FirmaId1 and mProjekte.Gesperrt = '0'"
            strSqlCommand = strSqlCommand & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
            strSqlCommand = strSqlCommand & " and mRechnung.BuchungFibu = '0' "
            ' The range is inclusive at both ends and otherwise uses the same filter as
            ' PopulateFakNr. For open invoices 101, 102 and 105 and the range 101 to 105,
            ' strAbsatz becomes "101,102,105".
            strSqlCommand = strSqlCommand & " and (mRechnung.FakturenNummer >= @vonFaktura1 and mRechnung.FakturenNummer <= @bisFaktura1) "
            strSqlCommand = strSqlCommand & " order by FakturenNummer ASC "
            sqlconn.ConnectionString = myConnectionString
            sqlconn.Open()
            Try
                sqlcmd.Connection = sqlconn
                sqlcmd.CommandText = strSqlCommand
                sqlcmd.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                sqlcmd.Parameters.Add("@vonFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intVonRechnung
                sqlcmd.Parameters.Add("@bisFaktura1", SqlDbType.Int, 4, "FakturenNummer").Value = intBisRechnung
                sqlrdr = sqlcmd.ExecuteReader()
                intAnzahlFakturen = 0
                strAbsatz = ""
                While sqlrdr.Read()
                    If sqlrdr.IsDBNull(0) = False Then
                        strAbsatz = strAbsatz & CStr(sqlrdr.GetValue(0)) & ","
                        intAnzahlFakturen = intAnzahlFakturen + 1
                    End If
                    ' More than 1000 invoices leave the whole export without writing anything. A
                    ' range must therefore yield at most 1000 open invoices.
                    If intAnzahlFakturen > 1000 Then
                        MsgBox("Es werden nur 1000 Fakturen pro Mal transferiert!", MsgBoxStyle.Information, "SIEMI")
                        sqlrdr.Close()
                        sqlconn.Close()
                        Exit Sub
                    End If
                End While
                sqlrdr.Close()
                sqlcmd.Dispose()
                sqlconn.Close()
                If strAbsatz.Length > 0 Then
                    ' Removes the trailing comma left by the loop, for example turning "101,102,"
                    ' into "101,102".
                    strAbsatz = Mid(strAbsatz, 1, strAbsatz.Length - 1)
                End If
            Catch Myerror As SqlException
                MsgBox("Fehler beim Einlesen der gewählten Fakturen: " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                sqlconn.Close()
                Exit Sub
            End Try
        End If

        ' Split of an empty string returns one empty element, so the length is 1 even when nothing
        ' was found. That is why the check below also tests the length of strAbsatz.
        Dim strFakNr() As String = Split(strAbsatz, ",")
        intAnzahlFakturen = strFakNr.Length

        If intAnzahlFakturen = 0 Or strAbsatz.Trim.Length = 0 Then
            MsgBox("Keine zu transferierende Rechnungen mit den gewählten Kriterien gefunden!", MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End If

        ' Payment term 1 is mandatory because it is written into every address record; term 2 may
        ' stay blank.
        If TxtZahlBed1.Text.Trim.Length = 0 Then
            RichTextBox1.Text = RichTextBox1.Text & "ACHTUNG: Zahlungsbedingungen müssen erfasst werden! Export wird abgebrochen" & vbLf & vbLf
            Exit Sub
        End If

        ' The file name is appended directly to the folder text, so the folder must end with a
        ' path separator. BtnOrdner_Click adds one; a typed path needs it too.
        If TxtOrdner.Text = "" Or FncText(TxtOrdner.Text) = "" Then
            MsgBox("Bitte Speicherort und Dateiname angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        Else
            strFileName = TxtOrdner.Text & "ExportSIEMI_Buspro.txt"
        End If

        If strAuswahlFakturen.Trim.Length > 0 Then
            strMessage = "Wollen Sie die Fakturen " & strAuswahlFakturen & " an Buspro übergeben?"
        Else
            strMessage = "Wollen Sie die Fakturen " & intVonRechnung & " bis " & intBisRechnung & " an Buspro übergeben?"
        End If
        ' Answering No skips the export entirely and falls through to PopulateFakNr, which
        ' refreshes the combos.
        If MsgBox(strMessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim bolAnhaengen As Boolean = False

            ' For an existing file, Yes to the first question appends to it. No leads to a second
            ' question: Yes deletes the file so it is written fresh, No cancels. A delete that
            ' fails with an IOException, for example because another program holds the file, also
            ' cancels.
            If IO.File.Exists(strFileName) = True Then
                strMessage = "Wollen Sie die Daten der vorhandenen Exportdatei '" & strFileName & "' anhägen?"
                If MsgBox(strMessage, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                    strMessage = "Wollen Sie die vorhandene Exportdatei '" & strFileName & "' überschreiben?"
                    If MsgBox(strMessage, MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Try
                            IO.File.Delete(strFileName)
                        Catch Myerror As IO.IOException
                            MsgBox("Die Datei " & strFileName & " ist offen. Bitte SIEMI verlassen und neu starten! ", MsgBoxStyle.Information, "SIEMI")
                            Exit Sub
                        End Try
                    End If
                Else
                    bolAnhaengen = True
                End If
            End If
            Cursor.Current = Cursors.AppStarting

            Try
                sqlconn.ConnectionString = myConnectionString
                sqlconn.Open()

                Try
                    Try
                        ' The second argument selects append mode. When bolAnhaengen is False the
                        ' file has just been deleted, so a new file is created.
                        objWriter = New IO.StreamWriter(strFileName, bolAnhaengen, sprache)
                    Catch Myerror As IO.IOException
                        MsgBox("Die Datei " & strFileName & " ist offen. Bitte SIEMI verlassen und neu starten! ", MsgBoxStyle.Information, "SIEMI")
                        sqlconn.Close()
                        Exit Sub
                    End Try

                    '06.12.2021
                    Dim sqlconn1 = New SqlConnection
                    Dim sqlcmd1 = New SqlCommand

                    For intIndex As Integer = 0 To UBound(strFakNr)
                        ' Each element must be numeric, which holds for range mode and is assumed
                        ' of the dialog's list. Numbers of 0 or below are skipped without output.
                        intFakNr = CInt(strFakNr(intIndex))

                        If intFakNr > 0 Then
                            '18.05.2021
                            strAdresseCode = AdressenLesenZuFakNr(intFakNr, "R")

                            'Daten der Adresse einlesen
                            Try
                                '08.12.2021
                                strSqlCommand = "Select mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2, "
                                strSqlCommand += "mAdressen.Postfach,"
                                strSqlCommand += "mAdressen.Strasse, mAdressen.Land, mAdressen.plz,mAdressen.Ort,"
                                strSqlCommand += "mAdressen.Tel1B, mAdressen.Tel1,mAdressen.Tel2B, mAdressen.Tel2,mAdressen.Tel3B, "
                                strSqlCommand += "mAdressen.Tel3,mAdressen.Tel4B, mAdressen.Tel4,mAdressen.FAdressenId, "
                                strSqlCommand += "mAdressen.Briefanrede1, mSprache.SpracheName, mAdressen.EMail1, mAdressen.Homepage, mAdressen.Hausnummer "
                                strSqlCommand += "From mAdressen Left outer Join mSprache ON mAdressen.SpracheId=mSprache.SpracheId "
                                ' The parameter name carries the loop index, for example
                                ' "@Suchschluessel0" and then "@Suchschluessel1". sqlcmd1 keeps
                                ' the parameters of earlier invoices, so each name must differ
                                ' from the ones already in its collection.
                                strSqlCommand += "where mAdressen.Suchschluessel = @Suchschluessel" & intIndex
                                sqlconn1.ConnectionString = myConnectionString
                                sqlconn1.Open()
                                sqlcmd1.Connection = sqlconn1
                                sqlcmd1.CommandText = strSqlCommand
                                sqlcmd1.Parameters.Add("@Suchschluessel" & intIndex, SqlDbType.VarChar, 50, "Suchschluessel").Value = strAdresseCode
                                sqlrdr1 = sqlcmd1.ExecuteReader()

                                ' One address record is written for each matching address row. If
                                ' the key matches no row, the invoice is still exported, only
                                ' without an address record.
                                While sqlrdr1.Read()
                                    If sqlrdr1.IsDBNull(0) = False Then
                                        strAnrede1 = sqlrdr1.GetString(0)
                                    Else
                                        strAnrede1 = ""
                                    End If

                                    If sqlrdr1.IsDBNull(1) = False Then
                                        strName1 = sqlrdr1.GetString(1)
                                    Else
                                        strName1 = ""
                                    End If

                                    If sqlrdr1.IsDBNull(2) = False Then
                                        strVorname1 = sqlrdr1.GetString(2)
                                    Else
                                        strVorname1 = ""
                                    End If

                                    If sqlrdr1.IsDBNull(3) = False Then
                                        strZusatz1 = sqlrdr1.GetString(3)
                                    End If

                                    If sqlrdr1.IsDBNull(4) = False Then
                                        strZusatz2 = sqlrdr1.GetString(4)
                                    Else
                                        strZusatz2 = ""
                                    End If

                                    If sqlrdr1.IsDBNull(5) = False Then
                                        strPostfach = sqlrdr1.GetString(5)
                                    Else
                                        strPostfach = ""
                                    End If

                                    If sqlrdr1.IsDBNull(6) = False Then
                                        strStrasse = sqlrdr1.GetString(6)
                                        If strStrasse.Trim.Length > 0 Then
                                            ' The house number (column 23) is appended only when a
                                            ' street exists, so "Hauptstrasse" and "12" become
                                            ' "Hauptstrasse 12" while an empty street stays empty.
                                            If sqlrdr1.IsDBNull(23) = False Then
                                                strStrasse = strStrasse & " " & sqlrdr1.GetString(23)
                                            End If
                                        End If
                                    Else
                                        strStrasse = ""
                                    End If

                                    If sqlrdr1.IsDBNull(7) = False Then
                                        strLand = sqlrdr1.GetString(7)
                                    End If
                                    If sqlrdr1.IsDBNull(8) = False Then
                                        strPLZ = sqlrdr1.GetString(8)
                                    Else
                                        strPLZ = ""
                                    End If
                                    If sqlrdr1.IsDBNull(9) = False Then
                                        strOrt = sqlrdr1.GetString(9)
                                    Else
                                        strOrt = ""
                                    End If
                                    If sqlrdr1.IsDBNull(10) = False Then
                                        strTel1B = sqlrdr1.GetString(10)
                                    Else
                                        strTel1B = ""
                                    End If
                                    If sqlrdr1.IsDBNull(11) = False Then
                                        strTel1 = sqlrdr1.GetString(11)
                                    Else
                                        strTel1 = ""
                                    End If
                                    If sqlrdr1.IsDBNull(12) = False Then
                                        strTel2B = sqlrdr1.GetString(12)
                                    Else
                                        strTel2B = ""
                                    End If
                                    If sqlrdr1.IsDBNull(13) = False Then
                                        strTel2 = sqlrdr1.GetString(13)
                                    Else
                                        strTel2 = ""
                                    End If
                                    If sqlrdr1.IsDBNull(14) = False Then
                                        strTel3B = sqlrdr1.GetString(14)
                                    Else
                                        strTel3B = ""
                                    End If
                                    If sqlrdr1.IsDBNull(15) = False Then
                                        strTel3 = sqlrdr1.GetString(15)
                                    Else
                                        strTel3 = ""
                                    End If
                                    If sqlrdr1.IsDBNull(16) = False Then
                                        strTel4B = sqlrdr1.GetString(16)
                                    Else
                                        strTel4B = ""
                                    End If
                                    If sqlrdr1.IsDBNull(17) = False Then
                                        strTel4 = sqlrdr1.GetString(17)
                                    Else
                                        strTel4 = ""
                                    End If
                                    ' FAdressenId is kept both as text and as a number. Text that
                                    ' is not numeric keeps its text form but gives the number 0,
                                    ' which matters for the validation below.
                                    If sqlrdr1.IsDBNull(18) = False Then
                                        strFAdressenId = sqlrdr1.GetString(18)
                                        If IsNumeric(sqlrdr1.GetString(18)) = True Then
                                            intFAdressenId = CInt(sqlrdr1.GetString(18))
                                        Else
                                            intFAdressenId = 0
                                        End If
                                    Else
                                        intFAdressenId = 0
                                        strFAdressenId = ""
                                    End If
                                    If sqlrdr1.IsDBNull(19) = False Then
                                        strBriefanrede = sqlrdr1.GetString(19)
                                        ' The salutation, homepage and first e-mail are each cut
                                        ' to 40 characters before being written.
                                        strBriefanrede = Mid(strBriefanrede, 1, 40)
                                    Else
                                        strBriefanrede = ""
                                    End If
                                    If sqlrdr1.IsDBNull(20) = False Then
                                        ' Keeps only the first letter in upper case. The appended
                                        ' "D" means an empty language name yields "D", while
                                        ' "Französisch" yields "F".
                                        strSprache = Mid(sqlrdr1.GetString(20) & "D", 1, 1).ToUpper
                                    End If
                                    If sqlrdr1.IsDBNull(21) = False Then
                                        strEmail = sqlrdr1.GetString(21)
                                    Else
                                        strEmail = ""
                                    End If
                                    If sqlrdr1.IsDBNull(22) = False Then
                                        strHomepage = sqlrdr1.GetString(22)
                                        strHomepage = Mid(strHomepage, 1, 40)
                                    Else
                                        strHomepage = ""
                                    End If

                                    ' A row is skipped with a log line when its FAdressenId text
                                    ' is empty. Text that is not numeric passes, because its
                                    ' length is above 0. A postcode that is not numeric also leads
                                    ' to a skip; that includes an empty one, since IsNumeric("")
                                    ' is False. A skipped row writes no address record, but the
                                    ' invoice itself is still exported.
                                    If intFAdressenId = 0 And strFAdressenId.Length = 0 Then
                                        RichTextBox1.Text = RichTextBox1.Text & "Adress-Nr. fehlt für: " & strAdresseCode & vbLf
                                    ElseIf IsNumeric(strPLZ) = False Then
                                        RichTextBox1.Text = RichTextBox1.Text & "Bitte PLZ bereinigen für: " & strAdresseCode & vbLf
                                    Else
                                        'Telefon Geschäft
                                        If strTel1B.ToUpper = "G" Then
                                            strTelGeschaeft = strTel1
                                        ElseIf strTel2B.ToUpper = "G" Then
                                            strTelGeschaeft = strTel2
                                        ElseIf strTel3B.ToUpper = "G" Then
                                            strTelGeschaeft = strTel3
                                        ElseIf strTel4B.ToUpper = "G" Then
                                            strTelGeschaeft = strTel4
                                        Else
                                            strTelGeschaeft = ""
                                        End If

                                        'Telefon privat
                                        If strTel1B.ToUpper = "P" Then
                                        ElseIf strTel2B.ToUpper = "P" Then
                                        ElseIf strTel3B.ToUpper = "P" Then
                                        ElseIf strTel4B.ToUpper = "P" Then
                                        End If

                                        'Fax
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

                                        '08.12.2021, 
                                        'Natel
                                        If strTel1B.ToUpper = "N" Or strTel1B.ToUpper = "M" Then
                                            strNatel = strTel1
                                        ElseIf strTel2B.ToUpper = "N" Or strTel2B.ToUpper = "M" Then
                                            strNatel = strTel2
                                        ElseIf strTel3B.ToUpper = "N" Or strTel3B.ToUpper = "M" Then
                                            strNatel = strTel3
                                        ElseIf strTel4B.ToUpper = "N" Or strTel4B.ToUpper = "M" Then
                                            strNatel = strTel4
                                        Else
                                            strNatel = ""
                                        End If

                                        'E-Mail splitten
                                        Dim strEmails As String() = Split(strEmail, ";")
                                        If strEmails.Length > 0 Then
                                            strEmail = Mid(strEmails(0), 1, 40)
                                        Else
                                            strEmail = ""
                                        End If

                                        ' Address record field order: address number, salutation,
                                        ' full name, Zusatz2, street, PO box, "PLZ Ort", business
                                        ' phone, mobile, fax, e-mail, homepage and letter
                                        ' salutation. Seven empty fields follow, then payment term
                                        ' 1, discount and payment term 2. The full name is
                                        ' "Vorname Name", or only the name when there is no first
                                        ' name.
                                        strMessage = strFAdressenId & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strAnrede1 & strZeilenTrenner & vbCr
                                        If strVorname1.Trim.Length > 0 Then
                                            strMessage = strMessage & strVorname1 & " " & strName1 & strZeilenTrenner & vbCr
                                        Else
                                            strMessage = strMessage & strName1 & strZeilenTrenner & vbCr
                                        End If
                                        strMessage = strMessage & strZusatz2 & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strStrasse & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strPostfach & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strPLZ & " " & strOrt & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strTelGeschaeft & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strNatel & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strFax & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strEmail & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strHomepage & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strBriefanrede & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & vbCr
                                        strMessage = strMessage & TxtZahlBed1.Text & strZeilenTrenner & vbCr
                                        ' CStr formats the discount in the current culture, so the
                                        ' decimal separator in the file follows the machine's
                                        ' regional settings.
                                        strMessage = strMessage & CStr(TxtSkonto.Value) & strZeilenTrenner & vbCr
                                        strMessage = strMessage & TxtZahlBed2.Text & strZeilenTrenner & strSpaltenTrenner & strZeilenTrenner
                                        objWriter.WriteLine(strMessage)
                                        strMessage = ""

                                    End If
                                End While
                                sqlrdr1.Close()
                                sqlcmd1.Dispose()

                                'Exportieren von jedem Eintrag (= je eine abzurechnende Leistung)
                                strMessage = ""

                                ' This log entry has no line break; "...OK" or the zero-amount
                                ' note completes it later.
                                RichTextBox1.Text = RichTextBox1.Text & "Start Faktura-Nr. " & intFakNr
                                dblFakturenBetrag = 0.0
                                intWaehrungId = 0
                                strProjekteCode = ""
                                intMWSTCodeId = 0
                                strNullTransfer = CStr(False)

                                'Daten des Rechnungskopfes
                                strSqlCommand = "Select mRechnung.FakturenDatum, mRechnung.FakturenBetrag,  mRechnung.FakturenBetragFW, "
                                strSqlCommand = strSqlCommand & "mRechnung.MWSTB1, mRechnung.MWSTB2, mRechnung.MWSTB3, mRechnung.WaehrungId, dBank.BankCode,"
                                '30.11.2021
                                strSqlCommand = strSqlCommand & "mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.MWSTBerechnen, mProjekte.PersonenKonto, mRechnung.FakturenArt, mProjekte.FibuKonto, mProjekte.ProjekteId "
                                strSqlCommand = strSqlCommand & "From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId INNER JOIN mProjekte ON mRechnung.ProjekteId=mProjekte.ProjekteId "
                                strSqlCommand = strSqlCommand & "where mRechnung.FakturenNummer = @FakturenNummer" & intFakNr & "_" & intMitarbeiterId
                                strSqlCommand = strSqlCommand & " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2' )"

                                sqlcmd.Connection = sqlconn
                                sqlcmd.CommandText = strSqlCommand
                                ' sqlcmd is reused for every invoice, so its Parameters collection
                                ' is cleared here once per invoice. The header name has no
                                ' underscore after "@FakturenNummer" and the service query name has
                                ' one, so both can sit in the same collection.
                                sqlcmd.Parameters.Clear()
                                ' The name embeds intFakNr and intMitarbeiterId, and the Clear
                                ' just above ensures this invoice starts with only this parameter.
                                sqlcmd.Parameters.Add("@FakturenNummer" & intFakNr & "_" & intMitarbeiterId, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                sqlrdr = sqlcmd.ExecuteReader()
                                Try

                                    ' Reads the invoice head joined to its project. A missing
                                    ' invoice date falls back to today. Column 7 is
                                    ' dBank.BankCode, read into intBuchungFibu.
                                    While sqlrdr.Read()
                                        If sqlrdr.IsDBNull(0) = False Then
                                            dteFakturenDatum = sqlrdr.GetDateTime(0)
                                        Else
                                            dteFakturenDatum = Date.Today
                                        End If

                                        If sqlrdr.IsDBNull(1) = False Then
                                            dblFakturenBetrag = sqlrdr.GetDouble(1)
                                        End If
                                        If sqlrdr.IsDBNull(2) = False Then
                                            dblFakturenBetragFW = sqlrdr.GetDouble(2)
                                        End If
                                        If sqlrdr.IsDBNull(3) = False Then
                                            sngMWSt1 = sqlrdr.GetDouble(3)
                                        End If
                                        If sqlrdr.IsDBNull(4) = False Then
                                            sngMWSt2 = sqlrdr.GetDouble(4)
                                        End If
                                        If sqlrdr.IsDBNull(5) = False Then
                                            sngMWSt3 = sqlrdr.GetDouble(5)
                                        End If
                                        If sqlrdr.IsDBNull(6) = False Then
                                            intWaehrungId = sqlrdr.GetInt32(6)
                                        End If
                                        If sqlrdr.IsDBNull(7) = False Then
                                            intBuchungFibu = sqlrdr.GetInt32(7)
                                        End If
                                        If sqlrdr.IsDBNull(8) = False Then
                                            strProjekteCode = sqlrdr.GetString(8)
                                        End If
                                        If sqlrdr.IsDBNull(9) = False Then
                                            ' The project number is appended in brackets only when
                                            ' both code and number are non-empty, so "ABC" and
                                            ' "2021-01" become "ABC(2021-01)". When there is no
                                            ' code at all, a "not found" text built from
                                            ' gProjektBezeichnungEZ takes its place.
                                            If strProjekteCode.Trim.Length > 0 Then
                                                If sqlrdr.GetString(9).Trim.Length > 0 Then
                                                    strProjekteCode = strProjekteCode & "(" & sqlrdr.GetString(9) & ")"
                                                End If
                                            End If
                                        End If
                                        If strProjekteCode.Trim.Length = 0 Then
                                            strProjekteCode = gProjektBezeichnungEZ & "nicht gefunden!"""
                                        End If
                                        If sqlrdr.IsDBNull(10) = False Then
                                            ' MWSTBerechnen arrives as text and is converted to a
                                            ' number. "0" makes the service loop compute VAT per
                                            ' line; any other value uses the export code for the
                                            ' invoice date and no VAT.
                                            intMWSTCodeId = CInt(sqlrdr.GetString(10))
                                        End If
                                        If sqlrdr.IsDBNull(11) = False Then
                                            intDebitorenKonto = sqlrdr.GetInt32(11)
                                        End If
                                        If sqlrdr.IsDBNull(12) = False Then
                                            ' FakturenArt '2' makes every service line amount be
                                            ' written with an inverted sign.
                                            chrFakturenArt = CChar(sqlrdr.GetString(12))
                                        End If

                                        If sqlrdr.IsDBNull(13) = False Then
                                            If sqlrdr.GetInt32(13) > 0 Then
                                                strFibuKonto = CStr(sqlrdr.GetInt32(13))
                                            End If
                                        End If

                                        If sqlrdr.IsDBNull(14) = False Then
                                            intProjektId = CInt(sqlrdr.GetValue(14))
                                        End If
                                    End While
                                    sqlrdr.Close()
                                    sqlcmd.Dispose()
                                Catch Myerror As SqlException
                                    MsgBox("Fehler beim Lesen des Rechnungskopfes! " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                                    ' error1 closes the writer and the main connection and logs a
                                    ' warning. This invoice is not marked, while earlier ones
                                    ' already are.
                                    GoTo error1
                                End Try

                                ' Rounds to the nearest 0.05, then to 2 decimals to remove binary
                                ' noise: 123.47 becomes 2469.4 → 2469 → 123.45. Math.Round rounds
                                ' exact midpoints to even, so 0.125 becomes 2.5 → 2 → 0.10.
                                dblFakturenBetrag = System.Math.Round(dblFakturenBetrag * 20.0R) / 20.0R
                                dblFakturenBetrag = System.Math.Round(dblFakturenBetrag, 2)

                                ' The project code is cut to 28 characters.
                                If strProjekteCode.Trim.Length > 28 Then
                                    strProjekteCode = Mid(strProjekteCode, 1, 28)
                                End If

                                ' After rounding to 0.05, an amount of 0.01 or less in absolute
                                ' value is zero. Such invoices get no header or service lines, but
                                ' the Else branch still marks them transferred.
                                If System.Math.Abs(dblFakturenBetrag) > 0.01 Then
                                    ' Header record: the invoice number, then the invoice date
                                    ' formatted by the current culture, then empty fields, closed
                                    ' by "<F2>".
                                    strMessage = intFakNr & strZeilenTrenner & vbCr
                                    strMessage = strMessage & dteFakturenDatum & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & vbCr
                                    strMessage = strMessage & strZeilenTrenner & strSpaltenTrenner
                                    objWriter.WriteLine(strMessage)
                                    strMessage = ""

                                    'Daten der Leistungen
                                    strSqlCommand = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag,"
                                    strSqlCommand = strSqlCommand & " A.MWSTId, A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2,"
                                    strSqlCommand = strSqlCommand & " dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl,"
                                    strSqlCommand = strSqlCommand & " A.RapporteDatum, A.ProAnzahl, A.Rabatt "
                                    strSqlCommand = strSqlCommand & " FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid"
                                    strSqlCommand = strSqlCommand & " Where A.FakturenNummer = @FakturenNummer_" & intFakNr & "_" & intMitarbeiterId
                                    strSqlCommand = strSqlCommand & " order by dMWST.MWSTCode, mLeistungen.FibuKonto ASC, A.Rapportedatum ASC"

                                    sqlcmd.Connection = sqlconn
                                    sqlcmd.CommandText = strSqlCommand
                                    sqlcmd.Parameters.Add("@FakturenNummer_" & intFakNr & "_" & intMitarbeiterId, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                                    sqlrdr = sqlcmd.ExecuteReader()

                                    Try
                                        Dim intTypCodeNeu As Integer = 0
                                        Dim intTypCodeStart As Integer = 0

                                        Dim dblWaehrungFaktor As Double
                                        Dim dblMWSTSatz1 As Double
                                        Dim dblTotalLeistung As Double
                                        Dim dblTotalMWSt As Double
                                        Dim dblLeistungstotal As Double
                                        Dim dblLeistungstotalFW As Double
                                        Dim sngMWStLeistungen As Double

                                        Dim dblProzent As Double
                                        Dim dblProzentMwst As Double

                                        Dim dblTotalMwstBetrag As Double
                                        Dim sngSaldoBetrag As Double
                                        Dim sngSaldoBetragFW As Double
                                        '04.01.2021
                                        Dim strMwstExportCode2 As String

                                        Dim intLaufnummer As Integer = 0
                                        Dim intMitarbeiterStart1 As Integer = 0
                                        Dim intZeile As Integer

                                        ' The group accumulators restart for each invoice, so no
                                        ' line ever mixes amounts from two invoices.
                                        intKontoStart = 0
                                        intMitarbeiterStart = 0
                                        intLeistungBuchungArt = 0
                                        intKostenstelle = 0
                                        intLeistungenCode = 0

                                        dblTotalLeistung = 0.0
                                        dblSaldobetrag = 0.0
                                        sngSaldoBetrag = 0.0
                                        sngTotalLeistung = 0.0
                                        sngMWStLeistungen = 0.0
                                        dblLeistungstotal = 0.0
                                        dblTotalMwstBetrag = 0.0
                                        sngSaldoBetragFW = 0.0
                                        sngFaktBetragMwSt = 0.0
                                        sngMWSTBetrag = 0.0
                                        dblLeistungstotalFW = 0.0
                                        intZeile = 0

                                        ' Groups consecutive rows by three values: the account,
                                        ' the rate period (1 or 2) and the VAT code. When any of
                                        ' them changes, the amounts gathered so far are written as
                                        ' one service line before the current row is added. For
                                        ' example, rows for account 3400 with code 1, then 3400
                                        ' with code 1, then 3200 with code 1, give one line for
                                        ' the first two rows and one for the third.
                                        While sqlrdr.Read
                                            If sqlrdr.IsDBNull(1) = False Then
                                                ' The account is read before the flush check so it
                                                ' can be compared with the group's account. An
                                                ' account of 0 counts as unset, and the next row's
                                                ' account is then taken over as the group's account.
                                                intKontoStart = sqlrdr.GetInt32(1)
                                                If intMitarbeiterStart = 0 Then
                                                    intMitarbeiterStart = intKontoStart
                                                End If
                                            End If
                                            If sqlrdr.IsDBNull(13) = False Then
                                                Try
                                                    dteCodeGilt = sqlrdr.GetDateTime(13)
                                                Catch Myerror As SqlException
                                                    dteCodeGilt = CDate("01.01.1900")
                                                End Try
                                            Else
                                                ' A missing validity date becomes 01.01.1900, so a
                                                ' row with no second-rate period set falls into rate
                                                ' period 1.
                                                dteCodeGilt = CDate("01.01.1900")
                                            End If
                                            If sqlrdr.IsDBNull(14) = False Then
                                                Try
                                                    dteCodeGilt2 = sqlrdr.GetDateTime(14)
                                                Catch Myerror As SqlException
                                                    dteCodeGilt2 = CDate("01.01.1900")
                                                End Try
                                            Else
                                                dteCodeGilt2 = CDate("01.01.1900")
                                            End If
                                            If sqlrdr.IsDBNull(18) = False Then
                                                Try
                                                    dteRapportDatum = sqlrdr.GetDateTime(18)
                                                Catch Myerror As SqlException
                                                    dteRapportDatum = CDate("01.01.1900")
                                                End Try
                                            Else
                                                dteRapportDatum = CDate("01.01.1900")
                                            End If

                                            If sqlrdr.IsDBNull(10) = False Then
                                                intTypCodeNeu = sqlrdr.GetInt32(10)
                                            Else
                                                intTypCodeNeu = 0
                                            End If

                                            ' Rows whose report date lies inside the second-rate
                                            ' validity period, bounds included, use the second
                                            ' rate and export code (period 2); all others use the
                                            ' first (period 1).
                                            If dteRapportDatum >= dteCodeGilt And dteRapportDatum <= dteCodeGilt2 Then
                                                intLaufnummer = 2
                                            Else
                                                intLaufnummer = 1
                                            End If

                                            ' Period and VAT code are taken from the first row as
                                            ' the group's values. A VAT code of 0 is treated as
                                            ' unset in the same way as the account.
                                            If intMitarbeiterStart1 = 0 Then
                                                intMitarbeiterStart1 = intLaufnummer
                                            End If

                                            If intTypCodeStart = 0 Then
                                                intTypCodeStart = intTypCodeNeu
                                            End If
                                            ' When the flush runs, the current row's columns after
                                            ' the account have not been read yet. So
                                            ' dblWaehrungFaktor, chrSollHaben, strMWSTExportCode
                                            ' and intKostenstelle still hold the values of the
                                            ' last row of the group being written.
                                            If intKontoStart <> intMitarbeiterStart Or intLaufnummer <> intMitarbeiterStart1 Or intTypCodeNeu <> intTypCodeStart Then
                                                ' A group whose net total is zero writes no line,
                                                ' and its accumulators are reset like any other
                                                ' group's.
                                                If Math.Abs(dblSaldobetrag) > 0.0R Then

                                                    ' Uses the same 0.05 rounding as the invoice total,
                                                    ' so group amounts and the total stay on the same
                                                    ' grid.
                                                    dblSaldobetrag = System.Math.Round(dblSaldobetrag * 20.0R) / 20.0R
                                                    sngSaldoBetrag = System.Math.Round(sngSaldoBetrag * 20.0R) / 20.0R
                                                    dblSaldobetrag = System.Math.Round(dblSaldobetrag, 2)
                                                    sngSaldoBetrag = System.Math.Round(sngSaldoBetrag, 2)

                                                    ' FakturenArt 2 inverts the sign of net and VAT
                                                    ' together.
                                                    If chrFakturenArt = "2" Then
                                                        dblSaldobetrag = -dblSaldobetrag
                                                        sngSaldoBetrag = -sngSaldoBetrag
                                                    End If

                                                    ' The running totals of net and VAT over all written
                                                    ' lines are used after the loop to find the rounding
                                                    ' remainder.
                                                    sngTotalLeistung = sngTotalLeistung + dblSaldobetrag
                                                    sngMWStLeistungen = sngMWStLeistungen + sngSaldoBetrag
                                                    '11.01.2017

                                                    dblLeistungstotal = dblLeistungstotal + dblSaldobetrag + sngSaldoBetrag

                                                    '15.05.2021
                                                    If intWaehrungId <> branevo.SIEMI2023.Common.ModuleTools.WaehrungIdLesen(gLeitWaehrung) Or intMWSTCodeId = "1" Then
                                                        dblTotalMwstBetrag = System.Math.Round(dblSaldobetrag * dblWaehrungFaktor, 2)
                                                        sngSaldoBetragFW = System.Math.Round(sngSaldoBetrag * dblWaehrungFaktor, 2)
                                                        sngFaktBetragMwSt = sngFaktBetragMwSt + dblTotalMwstBetrag
                                                        sngMWSTBetrag = sngMWSTBetrag + sngSaldoBetragFW
                                                        dblLeistungstotalFW = dblLeistungstotalFW + dblTotalMwstBetrag + sngSaldoBetragFW
                                                    End If

                                                    '15.05.2021
                                                    strKonto = CStr(intMitarbeiterStart)
                                                    If intKostenstelle > 0 Then
                                                        strKostenstelle = CStr(intKostenstelle)
                                                    End If
                                                    If intLeistungBuchungArt > 0 Then
                                                        strKostenart = CStr(intLeistungBuchungArt)
                                                    End If
                                                    intZeile = intZeile + 1

                                                    ' Service line layout: three empty fields, then the
                                                    ' account, the amount and the first two characters
                                                    ' of the VAT export code. For VAT type "I" the
                                                    ' amount is net plus VAT, so net 100 with VAT 8
                                                    ' writes 108; other types write the net 100 only.
                                                    strMessage = strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & vbCr
                                                    strMessage = strMessage & strKonto & strZeilenTrenner & vbCr
                                                    If chrSollHaben = "I" Then
                                                        strMessage = strMessage & CStr(dblSaldobetrag + sngSaldoBetrag) & strZeilenTrenner & vbCr
                                                    Else
                                                        strMessage = strMessage & CStr(dblSaldobetrag) & strZeilenTrenner & vbCr
                                                    End If
                                                    strMessage = strMessage & Mid(strMWSTExportCode, 1, 2) & strZeilenTrenner & strSpaltenTrenner
                                                    objWriter.WriteLine(strMessage)
                                                    strMessage = ""
                                                End If
                                                ' The accumulators and group values are reset
                                                ' whether or not a line was written, so the current
                                                ' row starts the new group.
                                                dblSaldobetrag = 0.0
                                                sngSaldoBetrag = 0.0

                                                intMitarbeiterStart = intKontoStart
                                                intMitarbeiterStart1 = intLaufnummer
                                                intTypCodeStart = intTypCodeNeu
                                            End If

                                            If sqlrdr.IsDBNull(0) = False Then
                                                intLeistungenCode = sqlrdr.GetInt32(0)
                                            End If

                                            If sqlrdr.IsDBNull(1) = False Then
                                                intKontoStart = sqlrdr.GetInt32(1)
                                            End If
                                            If sqlrdr.IsDBNull(2) = False Then
                                                intLeistungBuchungArt = sqlrdr.GetInt32(2)
                                            End If
                                            If sqlrdr.IsDBNull(3) = False Then
                                                intKostenstelle = sqlrdr.GetInt32(3)
                                            End If

                                            If sqlrdr.IsDBNull(4) = False Then
                                                dblAnzahl = sqlrdr.GetDouble(4)
                                            End If
                                            If sqlrdr.IsDBNull(5) = False Then
                                                dblLeistungsFaktor = sqlrdr.GetDouble(5)
                                            End If
                                            If sqlrdr.IsDBNull(6) = False Then
                                                dblAnsatzbetrag = sqlrdr.GetDouble(6)
                                            End If
                                            If sqlrdr.IsDBNull(7) = False Then
                                                intMWSTId1 = sqlrdr.GetInt32(7)
                                            End If
                                            If sqlrdr.IsDBNull(8) = False Then
                                                intWaehrungId = sqlrdr.GetInt32(8)
                                            End If
                                            If sqlrdr.IsDBNull(9) = False Then
                                                dblWaehrungFaktor = sqlrdr.GetDouble(9)
                                            End If
                                            If sqlrdr.IsDBNull(10) = False Then
                                                intTypCodeNeu = sqlrdr.GetInt32(10)
                                            End If
                                            If sqlrdr.IsDBNull(11) = False Then
                                                dblMWSTSatz = sqlrdr.GetDouble(11)
                                                dblMWSTSatz1 = dblMWSTSatz
                                            Else
                                                dblMWSTSatz = 0.0
                                                dblMWSTSatz1 = 0.0
                                            End If
                                            If sqlrdr.IsDBNull(12) = False Then
                                                sngMWSt2 = sqlrdr.GetDouble(12)
                                            Else
                                                sngMWSt2 = 0.0
                                            End If

                                            If sqlrdr.IsDBNull(13) = False Then
                                                Try
                                                    dteCodeGilt = sqlrdr.GetDateTime(13)
                                                Catch Myerror As SqlException
                                                    dteCodeGilt = CDate("01.01.1900")
                                                End Try
                                            End If
                                            If sqlrdr.IsDBNull(14) = False Then
                                                Try
                                                    dteCodeGilt2 = sqlrdr.GetDateTime(14)
                                                Catch Myerror As SqlException
                                                    dteCodeGilt2 = CDate("01.01.1900")
                                                End Try
                                            End If
                                            If sqlrdr.IsDBNull(15) = False Then
                                                strMWSTExportCode = sqlrdr.GetString(15)
                                                strMwStExportCode1 = strMWSTExportCode
                                            Else
                                                strMWSTExportCode = ""
                                                strMwStExportCode1 = ""
                                            End If
                                            If sqlrdr.IsDBNull(16) = False Then
                                                strMwstExportCode2 = sqlrdr.GetString(16)
                                            Else
                                                strMwstExportCode2 = ""
                                            End If
                                            If sqlrdr.IsDBNull(17) = False Then
                                                chrSollHaben = CChar(sqlrdr.GetString(17).ToUpper)
                                            End If
                                            If sqlrdr.IsDBNull(19) = False Then
                                                dblProzent = sqlrdr.GetDouble(19)
                                            Else
                                                dblProzent = 0.0
                                            End If
                                            If sqlrdr.IsDBNull(20) = False Then
                                                dblProzentMwst = sqlrdr.GetDouble(20)
                                            Else
                                                dblProzentMwst = 0.0
                                            End If

                                            ' Each service code range has its own amount formula.
                                            ' 100000-399999 uses quantity × factor × rate ×
                                            ' ProAnzahl × (100 − Rabatt)/100. 400000-699999 uses
                                            ' the same without the rate. 700000-700199 uses the
                                            ' quantity itself, and 700200-700499 uses the negated
                                            ' quantity. 800000-899999 is the negated rateless
                                            ' form. Every other code gives 0. For example, code
                                            ' 150000 with quantity 2, factor 1, rate 120,
                                            ' ProAnzahl 1 and Rabatt 10 gives 2×1×120×1×90/100 =
                                            ' 216.
                                            Select Case intLeistungenCode
                                                Case 100000 To 399999
                                                    dblTotalLeistung = dblAnzahl * dblLeistungsFaktor * dblAnsatzbetrag * dblProzent * (100 - dblProzentMwst) / 100
                                                Case 400000 To 599999
                                                    dblTotalLeistung = dblAnzahl * dblLeistungsFaktor * dblProzent * (100 - dblProzentMwst) / 100
                                                Case 600000 To 699999
                                                    dblTotalLeistung = dblAnzahl * dblLeistungsFaktor * dblProzent * (100 - dblProzentMwst) / 100
                                                Case 700000 To 700199
                                                    dblTotalLeistung = dblAnzahl
                                                Case 700200 To 700499
                                                    dblTotalLeistung = -dblAnzahl
                                                Case 800000 To 899999
                                                    dblTotalLeistung = -dblAnzahl * dblLeistungsFaktor * dblProzent * (100 - dblProzentMwst) / 100
                                                Case 900000 To 999999
                                                    dblTotalLeistung = 0.0
                                                Case Else
                                                    dblTotalLeistung = 0.0
                                            End Select

                                            ' With MWSTBerechnen "0", VAT uses the rate of the
                                            ' row's period. Type "I" treats the amount as gross
                                            ' and extracts the VAT: 108 at 8 gives 108×8/108 = 8
                                            ' VAT and 100 net. Other types add VAT on top: 100 at
                                            ' 8 gives 8. Otherwise the export code for the invoice
                                            ' date is looked up and the VAT is 0.
                                            If intMWSTCodeId = "0" Then
                                                If intLaufnummer = 2 Then
                                                    dblMWSTSatz = sngMWSt2
                                                    strMWSTExportCode = strMwstExportCode2
                                                Else
                                                    dblMWSTSatz = dblMWSTSatz1
                                                    strMWSTExportCode = strMwStExportCode1
                                                End If
                                                If chrSollHaben = "I" Then
                                                    dblTotalMWSt = dblTotalLeistung * dblMWSTSatz / (100 + dblMWSTSatz)
                                                    dblTotalLeistung = dblTotalLeistung - dblTotalMWSt
                                                Else
                                                    dblTotalMWSt = dblTotalLeistung * dblMWSTSatz / 100
                                                End If
                                            Else
                                                strMWSTExportCode = branevo.SIEMI2023.Common.ModuleTools.LesenMWSTExportCode(dteFakturenDatum, 8)
                                                dblTotalMWSt = 0.0
                                            End If

                                            ' Adds the row to the open group; the group is written
                                            ' when the key changes or after the loop.
                                            dblSaldobetrag = dblSaldobetrag + dblTotalLeistung
                                            sngSaldoBetrag = sngSaldoBetrag + dblTotalMWSt
                                        End While

                                        sqlrdr.Close()
                                        sqlcmd.Dispose()

                                        ' The last group is never flushed inside the loop, so it
                                        ' is rounded, sign-adjusted and written here together with
                                        ' the remainder.
                                        dblSaldobetrag = System.Math.Round(dblSaldobetrag * 20.0R) / 20.0R
                                        sngSaldoBetrag = System.Math.Round(sngSaldoBetrag * 20.0R) / 20.0R
                                        dblSaldobetrag = System.Math.Round(dblSaldobetrag, 2)
                                        sngSaldoBetrag = System.Math.Round(sngSaldoBetrag, 2)

                                        If chrFakturenArt = "2" Then
                                            dblSaldobetrag = -dblSaldobetrag
                                            sngSaldoBetrag = -sngSaldoBetrag
                                        End If
                                        sngTotalLeistung = sngTotalLeistung + dblSaldobetrag
                                        sngMWStLeistungen = sngMWStLeistungen + sngSaldoBetrag

                                        ' The remainder is the invoice total minus all net and VAT
                                        ' amounts already counted. It is added to the last line so
                                        ' the lines sum to the invoice amount. For example, a
                                        ' total of 250.00 against lines of 100+8 and 100+8 leaves
                                        ' 34.00 on the last line. With no service rows the whole
                                        ' total lands on one line with account 0.
                                        dblTotalLeistung = System.Math.Round(dblFakturenBetrag - sngTotalLeistung - sngMWStLeistungen, 2)
                                        dblSaldobetrag = dblSaldobetrag + dblTotalLeistung
                                        dblLeistungstotal = dblLeistungstotal + dblSaldobetrag + sngSaldoBetrag

                                        If intWaehrungId <> branevo.SIEMI2023.Common.ModuleTools.WaehrungIdLesen(gLeitWaehrung) Or intMWSTCodeId = "1" Then
                                            dblTotalMwstBetrag = System.Math.Round(dblSaldobetrag * dblWaehrungFaktor, 2)
                                            sngSaldoBetragFW = System.Math.Round(sngSaldoBetrag * dblWaehrungFaktor, 2)
                                            sngFaktBetragMwSt = sngFaktBetragMwSt + dblTotalMwstBetrag
                                            sngMWSTBetrag = sngMWSTBetrag + sngSaldoBetragFW
                                            dblLeistungstotalFW += dblTotalMwstBetrag + sngSaldoBetragFW
                                        End If

                                        '15.05.2021
                                        strKonto = CStr(intKontoStart)
                                        If intKostenstelle > 0 Then
                                            strKostenstelle = CStr(intKostenstelle)
                                        End If
                                        intZeile = intZeile + 1

                                        ' The final service line uses the same layout as the
                                        ' flushed ones. Two more "<F2>" separators follow it and
                                        ' close the invoice's block.
                                        strMessage = strMessage & strZeilenTrenner & strZeilenTrenner & strZeilenTrenner & vbCr
                                        strMessage = strMessage & strKonto & strZeilenTrenner & vbCr
                                        If chrSollHaben = "I" Then
                                            strMessage = strMessage & CStr(dblSaldobetrag + sngSaldoBetrag) & strZeilenTrenner & vbCr
                                        Else
                                            strMessage = strMessage & CStr(dblSaldobetrag) & strZeilenTrenner & vbCr
                                        End If
                                        strMessage = strMessage & Mid(strMWSTExportCode, 1, 2) & strZeilenTrenner & strSpaltenTrenner & vbCr
                                        strMessage = strMessage & strSpaltenTrenner & strSpaltenTrenner
                                        objWriter.WriteLine(strMessage)

                                        '15.05.2021
                                        strSqlCommand = "UPDATE mRechnung " &
                                                       "Set BuchungFibu = '1', " &
                                                       " UpdatedBy = @UpdatedbyS" & intFakNr & ", " &
                                                       " UpdatedDate = @UpdatedDateS" & intFakNr & " " &
                                                       " Where FakturenNummer = @FakturenNummerS" & intFakNr

                                        Try
                                            sqlcmd.Connection = sqlconn
                                            sqlcmd.CommandText = strSqlCommand
                                            ' sqlcmd still holds this invoice's header and service
                                            ' parameters, which are cleared only for the next
                                            ' invoice. The names here end in "S" plus the invoice
                                            ' number, so they do not collide with those.
                                            sqlcmd.Parameters.Add("@FakturenNummerS" & intFakNr, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                            sqlcmd.Parameters.Add("@UpdatedbyS" & intFakNr, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                            sqlcmd.Parameters.Add("@UpdatedDateS" & intFakNr, SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
                                            sqlcmd.ExecuteNonQuery()
                                            sqlcmd.Dispose()
                                        Catch Myerror As SqlException
                                            MsgBox("Fehler beim Setzen der Rechnung als in Fibu transferiert! " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                                            GoTo error1
                                        End Try
                                        RichTextBox1.Text = RichTextBox1.Text & "...OK" & vbLf
                                    Catch Myerror As SqlException
                                        MsgBox("Fehler beim Exportieren der einzelnen Leistungen in OP: " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo error1
                                    End Try

                                Else
                                    ' Zero-amount invoices get the same marking without writing
                                    ' anything, so they also leave the list of open invoices.
                                    strSqlCommand = "UPDATE mRechnung " &
                                                   "Set BuchungFibu = '1', " &
                                                   " UpdatedBy = @UpdatedbyS" & intFakNr & ", " &
                                                   " UpdatedDate = @UpdatedDateS" & intFakNr & " " &
                                                   " Where FakturenNummer = @FakturenNummerS" & intFakNr

                                    Try
                                        sqlcmd.Connection = sqlconn
                                        sqlcmd.CommandText = strSqlCommand
                                        sqlcmd.Parameters.Add("@FakturenNummerS" & intFakNr, SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                                        sqlcmd.Parameters.Add("@UpdatedbyS" & intFakNr, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                                        sqlcmd.Parameters.Add("@UpdatedDateS" & intFakNr, SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
                                        sqlcmd.ExecuteNonQuery()
                                        sqlcmd.Dispose()
                                    Catch Myerror As SqlException
                                        MsgBox("Fehler beim Setzen der Rechnung als in Debi transferiert! " & Myerror.Message, MsgBoxStyle.Critical, "SIEMI")
                                        GoTo error1
                                    End Try

                                    RichTextBox1.Text = RichTextBox1.Text & "......Betrag Null, nicht transferiert " & intFakNr & vbLf
                                End If

                                ' Closed here so the Open on the next invoice works.
                                sqlconn1.Close()
                            Catch Myerror As SqlException
                                ' The code shown is looked up from the last address number read,
                                ' which may come from an earlier row or invoice.
                                strAdresseCode = AdressenCodeLesen(intFAdressenId)
                                MsgBox("Fehler beim Einlesen der Adresse: " & strAdresseCode, MsgBoxStyle.Information, "SIEMI")
                                If sqlconn1.State = ConnectionState.Open Then
                                    sqlconn1.Close()
                                End If
                                GoTo error1
                            End Try
                        End If
                    Next

                    ' Closing the writer flushes buffered text to the file; only the normal path
                    ' and error1 close it.
                    sqlconn.Close()
                    objWriter.Close()
                    objWriter.Dispose()
                    '01.12.2021

                Catch Myerror As SqlException
                    MsgBox("Fehler beim Öffnen der Exportdatei! Die Datei ist geöffnet. Bitte Exportdatei schliessen (falls geöffnet) und SIEMI neu starten.", MsgBoxStyle.Critical, "SIEMI")
                    If sqlconn.State = ConnectionState.Open Then
                        sqlconn.Close()
                    End If
                End Try
            Catch Myerror As SqlException
                MsgBox("Fehler beim Export in Exportdatei für Buspro!", MsgBoxStyle.Critical, "SIEMI")
                RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf
            End Try

            ' Written after both the normal and the caught-error paths, so the log ends with this
            ' line either way.
            RichTextBox1.Text = RichTextBox1.Text & vbLf & "Transfer abgeschlossen" & vbLf

            intAnzahlFakturen = RichTextBox1.MaxLength
            RichTextBox1.Select((intAnzahlFakturen - 1), 1)
            ' Clearing the selection and re-enabling the combos returns the form to range mode for
            ' the next run.
            strAuswahlFakturen = ""
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If

        ' Refreshes the combos so invoices marked in this run no longer appear.
        PopulateFakNr()
        Exit Sub

' Reached only through GoTo from inside the invoice loop, after the writer was created. It closes
' the writer and the main connection but does not refresh the combos.
error1:
        objWriter.Close()
        objWriter.Dispose()
        sqlconn.Close()


        RichTextBox1.Text = RichTextBox1.Text & vbLf & vbLf & "ACHTUNG: Im Transfer sind Fehler aufgetreten!" & vbLf

    End Sub

    ''' <summary>
    ''' Opens the export file with the program associated with its extension. ".TXT" here names the
    ''' same file as ".txt" in BtnOK_Click, because Windows file names are case-insensitive.
    ''' </summary>
    Private Sub BtnDatei_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDatei.Click
        Dim strFileName As String
        strFileName = TxtOrdner.Text & "ExportSIEMI_Buspro.TXT"
        If IO.File.Exists(strFileName) = True Then
            Dim str As System.Diagnostics.Process = Process.Start(strFileName)
        Else
            MsgBox("Datei " & strFileName & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
        End If
    End Sub

    Private Sub CmbVonFakNr_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVonFakNr.AfterEnterEditMode, CmbBisFakNr.AfterEnterEditMode
        ' Late-bound call on sender; both combos support selectall, so entering edit mode
        ' highlights the whole number for retyping.
        sender.selectall
    End Sub

    ''' <summary>
    ''' Accepts only a number that exists in the list. Typed text matching no item triggers a
    ''' message, falls back to the first item and takes focus back. A match is replaced by the
    ''' item's display text; empty text passes unchecked.
    ''' </summary>
    Private Sub CmbVonFakNr_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVonFakNr.Leave
        If CmbVonFakNr.Text <> "" Then
            If CmbVonFakNr.SelectedIndex < 0 Then 'An existing item is not selected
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
        End If
    End Sub

    ''' <summary>
    ''' Same check for the To combo. An unknown number falls back to the first item, not the last
    ''' one that PopulateFakNr selects.
    ''' </summary>
    Private Sub CmbBisFakNr_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbBisFakNr.Leave
        If CmbBisFakNr.Text <> "" Then
            If CmbBisFakNr.SelectedIndex < 0 Then 'An existing item is not selected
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
        End If
    End Sub

    ''' <summary>
    ''' Keeps the project label next to each combo in step with the chosen invoice number; empty
    ''' text leaves the label as it is.
    ''' </summary>
    Private Sub CmbVonFakNr_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVonFakNr.ValueChanged
        If CmbVonFakNr.Text.Trim.Length > 0 Then
            LblVonProjekt.Text = LesenProjektZuFakturaNr(CmbVonFakNr.Text)
        End If

    End Sub

    Private Sub CmbBisFakNr_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbBisFakNr.ValueChanged
        If CmbBisFakNr.Text.Trim.Length > 0 Then
            LblBisProjekt.Text = LesenProjektZuFakturaNr(CmbBisFakNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Builds a reference number with a trailing check digit. It starts from the ESR prefix of the
    ''' dBank row whose BankCode equals intBankId, padded on the right with zeros to 12 characters.
    ''' The invoice number left-padded to 8 digits and the project id left-padded to 6 follow.
    ''' Prefix "123456", invoice 4711 and project 42 give "123456000000" "00004711" "000042", 26
    ''' digits plus the check digit. Longer parts are appended unpadded, because a negative pad
    ''' count skips the loop.
    ''' </summary>
    Private Function LesenESR(ByVal intBankId As Integer, ByVal intFakNr As Integer, ByVal intProjektId As Integer) As String
        Dim strError As String
        Dim strTemp As String = ""
        Dim strResult As String
        Dim strESR As String
        Dim intIndex As Short
        Dim intIndexMax As Short
        Dim strZeich, strTemp1, strCheck, strESRNummerNeu As String

        If intBankId > 0 Then
            Dim sqlconn As New SqlConnection
            Dim sqlcmd As New SqlCommand
            Dim sqlrdr As SqlDataReader

            strError = "SELECT ESR,ESR1 from dBank Where BankCode = @BankCode "

            sqlconn.ConnectionString = myConnectionString
            sqlconn.Open()
            Try
                sqlcmd.Connection = sqlconn
                sqlcmd.CommandText = strError
                sqlcmd.Parameters.Add("@BankCode", SqlDbType.Int, 4, "BankCode").Value = intBankId

                sqlrdr = sqlcmd.ExecuteReader()
                ' If several rows match, the last one's ESR wins; ESR1 is selected but not read.
                While sqlrdr.Read
                    If sqlrdr.IsDBNull(0) = False Then
                        strTemp = sqlrdr.GetString(0)
                        strTemp = strTemp.Trim
                    End If
                End While

                sqlrdr.Close()
            Catch Myerror As SqlException
                ' On an SQL error the prefix stays empty, so the reference starts with 12 zeros.
                MsgBox(Myerror.Message)
            End Try
            sqlconn.Close()
        Else
            strTemp = ""
        End If

        ' A prefix of 12 characters or more is kept as it is, without cutting.
        If strTemp.Length < 12 Then
            strResult = strTemp
            intIndexMax = CShort(12 - strTemp.Length)
            For intIndex = 1 To intIndexMax
                strResult = strResult & "0"
            Next
        Else
            strResult = strTemp
        End If

        strTemp = CStr(intFakNr) 'als 8-stellig ausfüllen
        intIndexMax = CShort(8 - strTemp.Length)
        For intIndex = 1 To intIndexMax
            strResult = strResult & "0"
        Next

        strResult = strResult & strTemp

        strTemp = CStr(intProjektId) 'als 6-stellig ausfüllen
        intIndexMax = CShort(6 - strTemp.Length)
        For intIndex = 1 To intIndexMax
            strResult = strResult & "0"
        Next

        strResult = strResult & strTemp

        strESR = "0"
        strESRNummerNeu = ""

        ' Every character must be a digit, or CInt throws. The carry digit and the next digit are
        ' read as a two-digit number from 0 to 99, and the table maps it to the new carry.
        ' Example: for "12", "0" and "1" give 1 → carry "9", then "9" and "2" give 92 → carry "9".
        For intIndex = 1 To CShort(strResult.Length)
            strTemp1 = CInt(strESR & Mid(strResult, intIndex, 1)).ToString

            Select Case strTemp1
                Case 0
                    strESR = "0"
                Case 1
                    strESR = "9"
                Case 2
                    strESR = "4"
                Case 3
                    strESR = "6"
                Case 4
                    strESR = "8"
                Case 5
                    strESR = "2"
                Case 6
                    strESR = "7"
                Case 7
                    strESR = "1"
                Case 8
                    strESR = "3"
                Case 9
                    strESR = "5"

                Case 10
                    strESR = "9"
                Case 11
                    strESR = "4"
                Case 12
                    strESR = "6"
                Case 13
                    strESR = "8"
                Case 14
                    strESR = "2"
                Case 15
                    strESR = "7"
                Case 16
                    strESR = "1"
                Case 17
                    strESR = "3"
                Case 18
                    strESR = "5"
                Case 19
                    strESR = "0"

                Case 20
                    strESR = "4"
                Case 21
                    strESR = "6"
                Case 22
                    strESR = "8"
                Case 23
                    strESR = "2"
                Case 24
                    strESR = "7"
                Case 25
                    strESR = "1"
                Case 26
                    strESR = "3"
                Case 27
                    strESR = "5"
                Case 28
                    strESR = "0"
                Case 29
                    strESR = "9"

                Case 30
                    strESR = "6"
                Case 31
                    strESR = "8"
                Case 32
                    strESR = "2"
                Case 33
                    strESR = "7"
                Case 34
                    strESR = "1"
                Case 35
                    strESR = "3"
                Case 36
                    strESR = "5"
                Case 37
                    strESR = "0"
                Case 38
                    strESR = "9"
                Case 39
                    strESR = "4"

                Case 40
                    strESR = "8"
                Case 41
                    strESR = "2"
                Case 42
                    strESR = "7"
                Case 43
                    strESR = "1"
                Case 44
                    strESR = "3"
                Case 45
                    strESR = "5"
                Case 46
                    strESR = "0"
                Case 47
                    strESR = "9"
                Case 48
                    strESR = "4"
                Case 49
                    strESR = "6"

                Case 50
                    strESR = "2"
                Case 51
                    strESR = "7"
                Case 52
                    strESR = "1"
                Case 53
                    strESR = "3"
                Case 54
                    strESR = "5"
                Case 55
                    strESR = "0"
                Case 56
                    strESR = "9"
                Case 57
                    strESR = "4"
                Case 58
                    strESR = "6"
                Case 59
                    strESR = "8"

                Case 60
                    strESR = "7"
                Case 61
                    strESR = "1"
                Case 62
                    strESR = "3"
                Case 63
                    strESR = "5"
                Case 64
                    strESR = "0"
                Case 65
                    strESR = "9"
                Case 66
                    strESR = "4"
                Case 67
                    strESR = "6"
                Case 68
                    strESR = "8"
                Case 69
                    strESR = "2"

                Case 70
                    strESR = "1"
                Case 71
                    strESR = "3"
                Case 72
                    strESR = "5"
                Case 73
                    strESR = "0"
                Case 74
                    strESR = "9"
                Case 75
                    strESR = "4"
                Case 76
                    strESR = "6"
                Case 77
                    strESR = "8"
                Case 78
                    strESR = "2"
                Case 79
                    strESR = "7"

                Case 80
                    strESR = "3"
                Case 81
                    strESR = "5"
                Case 82
                    strESR = "0"
                Case 83
                    strESR = "9"
                Case 84
                    strESR = "4"
                Case 85
                    strESR = "6"
                Case 86
                    strESR = "8"
                Case 87
                    strESR = "2"
                Case 88
                    strESR = "7"
                Case 89
                    strESR = "1"

                Case 90
                    strESR = "5"
                Case 91
                    strESR = "0"
                Case 92
                    strESR = "9"
                Case 93
                    strESR = "4"
                Case 94
                    strESR = "6"
                Case 95
                    strESR = "8"
                Case 96
                    strESR = "2"
                Case 97
                    strESR = "7"
                Case 98
                    strESR = "1"
                Case 99
                    strESR = "3"
            End Select
        Next

        strZeich = CStr(CInt(strESR))

        ' Maps the final carry to the appended check digit; for the "12" example the carry 9
        ' yields "1".
        Select Case strZeich
            Case 0
                strCheck = "0"
            Case 1
                strCheck = "9"
            Case 2
                strCheck = "8"
            Case 3
                strCheck = "7"
            Case 4
                strCheck = "6"
            Case 5
                strCheck = "5"
            Case 6
                strCheck = "4"
            Case 7
                strCheck = "3"
            Case 8
                strCheck = "2"
            Case 9
                strCheck = "1"
        End Select

        strResult = strResult & strCheck

        LesenESR = strResult
    End Function

    ''' <summary>
    ''' The trailing backslash is required because the export file name is appended directly to this
    ''' folder text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOrdner.Click
        Dim folder As New FolderBrowserDialog

        folder.RootFolder = Environment.SpecialFolder.Desktop
        If folder.ShowDialog() = DialogResult.OK Then
            TxtOrdner.Text = folder.SelectedPath & "\"
        End If
    End Sub

    ''' <summary>
    ''' Returns the trimmed text between double quotes, so " ab " becomes "\"ab\"".
    ''' </summary>
    Private Function ToText(ByVal strText As String) As String
        ToText = ChrW(34) & strText.Trim & ChrW(34)
    End Function

    ''' <summary>
    ''' Follows the chain from invoice to address search key, from key to address id, and from id to
    ''' that address's FAdressenId detail. A detail that is empty or not numeric yields 0.
    ''' </summary>
    Private Function FAdressenIdLesen(ByVal intFakNr As Integer) As Integer
        Dim strFadrId As String
        Dim intFAdressenId As Integer
        Dim intAdresseId As Integer
        Dim strAdressenCode As String

        strAdressenCode = AdressenLesenZuFakNr(intFakNr, "R")
        intAdresseId = AdressenIdLesen(strAdressenCode)
        strFadrId = AdressenDetailLesen(intAdresseId, "FAdressenId")
        If IsNumeric(strFadrId) Then
            intFAdressenId = CInt(strFadrId)
        Else
            intFAdressenId = 0
        End If
        FAdressenIdLesen = intFAdressenId
    End Function

    ''' <summary>
    ''' Tells the MDI container found by GetMIDParent that this window closed. A
    ''' NotImplementedException from it is shown as information instead of failing the close.
    ''' </summary>
    Private Sub FrmFakturenExportDebiBusproTAF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            GetMIDParent(MdiParent).MdiFensterDarstellen(Me.Text)
        Catch exNotImplemented As NotImplementedException
            MsgBox(exNotImplemented.Message, MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Opens the invoice selection dialog with an empty preselection. On OK its comma list becomes
    ''' strAuswahlFakturen; Cancel leaves it empty, since it was cleared first. The combos are
    ''' disabled while a selection is active and re-enabled otherwise.
    ''' </summary>
    Private Sub BtnAuswahl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAuswahl.Click
        Cursor.Current = Cursors.AppStarting
        strAuswahlFakturen = ""

        Dim frm As New FrmFakturenUeFakturen

        frm.TopMost = True
        frm.strRechnungenGewaehlt = ""
        frm.bolRechnungen = True
        Cursor.Current = Cursors.Default

        If frm.ShowDialog(Me) = DialogResult.OK Then
            strAuswahlFakturen = frm.strRechnungenGewaehlt
        End If

        If strAuswahlFakturen.Trim.Length > 0 Then
            CmbVonFakNr.Enabled = False
            CmbBisFakNr.Enabled = False
        Else
            CmbVonFakNr.Enabled = True
            CmbBisFakNr.Enabled = True
        End If

        frm.Dispose()
    End Sub

    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtZahlBed1.AfterEnterEditMode, TxtZahlBed2.AfterEnterEditMode, TxtSkonto.AfterEnterEditMode
        ' Late-bound call; entering edit mode in the payment term or discount fields selects their
        ' whole content.
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Walks up the parent chain recursively. Whenever a control has a parent, the recursive result
    ''' replaces its own match, so the answer is decided by the outermost ancestor. It is that
    ''' control cast to IFormAction if it implements it, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim res As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            res = CType(ctrl, IFormAction)
        End If
        If ctrl.Parent IsNot Nothing Then
            res = GetMIDParent(ctrl.Parent)
        End If
        Return res
    End Function

End Class
