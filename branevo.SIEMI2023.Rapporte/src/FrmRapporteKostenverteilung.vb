' Distributes the unbilled service costs of source projects onto target projects, as set out in a
' semicolon-separated file, and can also reverse such a distribution. The Load and FormClosing
' handlers keep the window placement and the chosen file path in the current user's registry.
' BtnOK_Click reads each file line and sums the source project's unbilled records through
' Verteilung_Summe_Del_Back. It then writes one percentage share per target through
' RapportSchreiben and marks the source records as billed. BtnDelUmlage_Click reads the same file,
' deletes the generated records by their comment and remark texts, and resets the billing mark on
' the source records. To undo a run, the booking date and period pickers must hold the same values
' as when the distribution was created.
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Math
Imports branevo.SIEMI2023.Common

Public Class FrmRapporteKostenverteilung
    ''' <summary>
    ''' Number of semicolon-separated fields per project group in a data line: project code, service
    ''' code and percentage, plus a fourth field that is not read.
    ''' </summary>
    Const intSpalten As Int16 = 4


    ''' <summary>
    ''' Restores the saved window placement and file path, falling back to defaults when the
    ''' registry entry is missing or any read fails. It then sets the booking date, report number
    ''' and reporting period.
    ''' </summary>
    Private Sub FrmRapporteKostenverteilung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intWindowState As Integer
        Dim gPfadTemp As String
        Dim regDeskRight As RegistryKey
        Dim myReg As RegistryKey
        Dim gSW As String = gSoftware
        Dim gPR As String = gPfadReg

        '##########################################################################
        'Teste ob die Software im HKCU oder HKLM registriert ist

        On Error GoTo L0
        ' When the check under the SIEMI2023 name fails, the alternative software name and
        ' registry path are used for the second check and for opening the key.
        If FuncRegistry("CurrentUser", "RapporteKostenverteilung", "Left", "SIEMI2023") = False Then
            gSW = gSoftwareVV
            gPR = gPfadRegVV

        End If
        ' Any error while opening or reading the key jumps to L0, so a partly read placement is
        ' replaced by the defaults as a whole.
        If FuncRegistry("CurrentUser", "RapporteKostenverteilung", "Left", gSW) = True Then
            myReg = Registry.CurrentUser.OpenSubKey(gPR & "RapporteKostenverteilung", True)
            On Error GoTo L0
            intLeft = myReg.GetValue("Left")
            intTop = myReg.GetValue("Top")
            intWidth = myReg.GetValue("Width")
            intHeight = myReg.GetValue("Height")
            intWindowState = myReg.GetValue("WindowState")
            TxtVerzDateiImport.Text = myReg.GetValue("Datei")
            myReg.Close()
            myReg = Nothing
            GoTo L1
        End If

        '##########################################################################

L0:
        ' Defaults are an 800 by 600 window in state 2, which the Select below treats as Normal,
        ' with the current working directory as the file path.
        intLeft = 0
        intTop = 0
        intWidth = 800
        intHeight = 600
        intWindowState = 2

        TxtVerzDateiImport.Text = Directory.GetCurrentDirectory
L1:

        ' The stored codes match those written in FormClosing: 0 Maximized, 1 Minimized, 2 Normal.
        ' Any other value is treated like 2, so the saved bounds are applied.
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

        ' The four entries of myArrColorBackColor are passed as alpha, red, green and blue.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        ' Verteilung_Summe_Del_Back selects the source records by exactly these period pickers,
        ' and the booking date becomes the date of every generated record and part of its texts.
        DtpUmbuchung.Value = Date.Today
        UneRapNr.Value = RapportNummerSetzen("")
        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today

    End Sub
    ''' <summary>
    ''' Saves placement and file path under the key that Load reads when the primary software name
    ''' is registered. The key is opened with write access.
    ''' </summary>
    Private Sub FrmRapporteKostenverteilung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim regPos As RegistryKey

        regPos = Registry.CurrentUser.OpenSubKey(gPfadReg & "RapporteKostenverteilung", True)

        ' For maximized or minimized windows only the state code matters, so fixed bounds of 740
        ' by 500 at the origin are stored instead of the current ones.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            regPos.SetValue("WindowState", 0)
            regPos.SetValue("Top", 0)
            regPos.SetValue("Left", 0)
            regPos.SetValue("Width", 740)
            regPos.SetValue("Height", 500)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            regPos.SetValue("WindowState", 1)
            regPos.SetValue("Top", 0)
            regPos.SetValue("Left", 0)
            regPos.SetValue("Width", 740)
            regPos.SetValue("Height", 500)
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            regPos.SetValue("WindowState", 2)
            regPos.SetValue("Top", Me.Top)
            regPos.SetValue("Left", Me.Left)
            regPos.SetValue("Width", Me.Width)
            regPos.SetValue("Height", Me.Height)
        End If
        ' The file path is stored in every window state, so the next Load fills it in again.
        regPos.SetValue("Datei", TxtVerzDateiImport.Text)
        regPos.Close()

    End Sub
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Lets the user pick an existing distribution file, starting in the temporary folder. A
    ''' cancelled dialog leaves the current path unchanged.
    ''' </summary>
    Private Sub BtnSicherungsDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSicherungsDatei.Click
        Dim myFileDlg As New OpenFileDialog()
        Dim myVerzTemp As String

        myVerzTemp = Path.GetTempPath
        With myFileDlg
            .CheckFileExists = True
            .DefaultExt = "CSV"
            .InitialDirectory = myVerzTemp & "\"
            .Multiselect = False

            If .ShowDialog = DialogResult.OK Then
                TxtVerzDateiImport.Text = .FileName
            End If
        End With
    End Sub
    ''' <summary>
    ''' Creates the cost distribution. Each data line holds groups of four fields: group 0 names the
    ''' source project and service code, and groups 1 onward name the target projects, service codes
    ''' and percentages. For a valid line, the unbilled source amount is split by percentage into
    ''' new records on the targets. The source records are then marked as billed, so a repeated run
    ''' finds nothing left to distribute.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim gMitId As String = "VERDO"
        Dim strDateiText As String
        Dim strDatei As String
        Dim intZaehlZeile As Integer = 0
        Dim intZaehlSpesen As Integer
        Dim strTextZeile() As String
        Dim intAZ As Int16
        Dim strProCode As String
        Dim intProId As Integer
        Dim intIn As Integer
        Dim i As Integer, j As Integer, Anzahl As Integer
        Dim bolVerteilungOK As Boolean
        Dim intProjekteId() As Integer
        Dim intLeistungenId() As Integer
        Dim dblPro() As Double
        Dim intLstCode As Integer
        Dim intLstId As Integer
        Dim intMitId As Integer
        Dim strTextUmlage As String
        Dim strBemerkung As String
        Dim dblLohnStd As Double
        Dim intAnsatzNr As Integer
        Dim dblRabatt As Double
        Dim dblProAnzahl As Double
        Dim dblAnzahl As Double
        Dim dblBetrag As Double
        Dim dblSumTotal As Double
        Dim dblSum As Double

        ' The user must confirm. The booking date shown here is stamped into every generated
        ' record and its texts.
        If MsgBox("Wollen Sie die Kostenverteilung für den " & DtpUmbuchung.Value & " erstellen?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        strDatei = TxtVerzDateiImport.Text.Trim
        If File.Exists(strDatei) = False Then
            MsgBox("Die Kostenverteilungsdatei " & strDatei & " kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        ' Generated records are booked to the employee with the code VERDO. A returned id of 0
        ' means that employee does not exist, and nothing is processed.
        intMitId = MitarbeiterIdLesen(gMitId)
        If intMitId = 0 Then
            MsgBox("Bitte Mitarbeiter " & gMitId & " für die Kostenverteilung erfassen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        Dim sr As StreamReader
        Dim enc As System.Text.Encoding
        'Get the default encoding.
        enc = System.Text.Encoding.Default
        sr = New StreamReader(strDatei, enc)
        ' The Finally block closes the reader on every exit after this point, including the early
        ' Exit Sub paths, which also close it themselves.
        Try
        strDateiText = sr.ReadLine()


        ' The first line must start with the marker text; otherwise the file is rejected before
        ' anything is written.
        If Mid(strDateiText, 1, 25) <> "Zu verteilende Leistungen" Then
            MsgBox("Die Kostenverteilungsdatei " & strDatei & " hat das falsche Format und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI")
            sr.Close()
            Exit Sub
        End If
        ' The second line is read and discarded, so data starts on the third line.
        strDateiText = sr.ReadLine()
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()
        RichTextBox1.Text &= "Protokoll Kostenverteilung " & DtpUmbuchung.Value & vbLf
        RichTextBox1.Text &= "------------------------------------------------------------------------------------------------------------------------" & vbLf

        intZaehlSpesen = 0

        ' One pass per data line. The loop ends after the read that returns Nothing at the end of
        ' the file.
        Do
            strDateiText = sr.ReadLine
            Erase strTextZeile
            strTextZeile = Split(strDateiText, ";")
            intAZ = strTextZeile.Length()
            ' Only lines with at least five fields and a non-blank first field are processed.
            ' Shorter lines, such as blank ones, are skipped and not counted.
            If intAZ > 4 And strTextZeile(0).Trim.Length > 0 Then
                intZaehlZeile = intZaehlZeile + 1
                bolVerteilungOK = True

                ' Each target group takes intSpalten fields. The +1 lets a line whose last group
                ' lacks its trailing separator still count in full. Example: 11 fields give (11 +
                ' 1) / 4 = 3 groups, with group 0 as the source and groups 1 and 2 as the targets.
                ' The integer division drops the remainder, so 12 fields give 13 \ 4 = 3, and an
                ' incomplete last group does not count.
                Anzahl = (intAZ + 1) \ intSpalten

                ' The arrays are rebuilt for every line with upper bound Anzahl, one slot more
                ' than there are groups, so no values from the previous line remain.
                Erase intProjekteId
                Erase intLeistungenId
                Erase dblPro
                ReDim Preserve intProjekteId(Anzahl)
                ReDim Preserve intLeistungenId(Anzahl)
                ReDim Preserve dblPro(Anzahl)

                ' Fields 4i, 4i+1 and 4i+2 hold the project code, service code and percentage of
                ' group i.
                For i = 0 To Anzahl - 1
                    Try
                        strProCode = strTextZeile(0 + i * 4)
                        Dim strText As String = ""

                        ' Since strText is empty, a group is only resolved when its project code
                        ' is non-blank. A blank group gets ids and a percentage of 0 and is later
                        ' skipped.
                        If strText.Trim.Length > 0 Or strProCode.Trim.Length > 0 Then
                            ' A non-numeric service code becomes 0, which leaves the service id at
                            ' 0 without logging an error.
                            If IsNumeric(strTextZeile(1 + i * 4)) = True Then
                                intLstCode = CInt(strTextZeile(1 + i * 4))
                            Else
                                intLstCode = 0
                            End If
                            ' A non-numeric percentage counts as 0. In group 0 this value only
                            ' decides whether the line is distributed at all.
                            If IsNumeric(strTextZeile(2 + i * 4)) = True Then
                                If IsNumeric(strTextZeile(2 + i * 4)) = True Then
                                    dblPro(i) = CDbl(strTextZeile(2 + i * 4))
                                Else
                                    dblPro(i) = CDbl(0)
                                End If
                            Else
                                dblPro(i) = CDbl(0)
                            End If

                            intProId = ProjekteIdLesen(strProCode, False)
                            If intProId = 0 And Not strText.Trim = "" Then
                                intProId = ProjekteIdLesen(strText, True)
                            End If

                            ' An unknown project or service code is logged and marks the line as
                            ' invalid. All groups are still checked, so every error of the line is
                            ' reported.
                            If intProId = 0 Then
                                intProjekteId(i) = 0
                                RichTextBox1.Text &= ">> " & gProjektBezeichnungEZ & " <" & strProCode & "> nicht vorhanden! Zeile " & i & vbLf
                                bolVerteilungOK = False
                            Else
                                intProjekteId(i) = intProId
                            End If
                            If intLstCode > 0 Then
                                intIn = LeistungenIdLesen(intLstCode)
                                If intIn = 0 Then
                                    intLeistungenId(i) = 0
                                    RichTextBox1.Text &= ">> Leistungscode " & intLstCode & " nicht vorhanden! Zeile " & i & vbLf
                                    bolVerteilungOK = False
                                Else
                                    intLeistungenId(i) = intIn
                                End If
                            Else
                                intLeistungenId(i) = 0
                            End If

                        Else
                            intProjekteId(i) = 0
                            intLeistungenId(i) = 0
                            dblPro(i) = 0
                        End If
                    Catch formExc As System.FormatException
                        ' A conversion failure is logged and invalidates the line, but the
                        ' remaining groups are still read.
                        RichTextBox1.Text &= "Fehler für die Verteilung der Zeile " & i & vbLf
                        bolVerteilungOK = False

                    End Try
                Next

                ' The total covers the target groups only: j starts at 1, and UBound(dblPro) - 1
                ' equals Anzahl - 1, the last group.
                dblSumTotal = 0
                For j = 0 To UBound(dblPro) - 1
                    If j > 0 Then
                        dblSumTotal = dblSumTotal + dblPro(j)
                    End If
                Next
                ' The targets must add up to 100 percent, or to 0 when there are none, after
                ' rounding to one decimal; otherwise the whole run stops. Example: 33.33 + 33.33 +
                ' 33.33 = 99.99 rounds to 100.0 and passes, while 60 + 30 = 90 aborts. Records
                ' already written for earlier lines remain.
                If Round(dblSumTotal, 1) <> 100 And Round(dblSumTotal, 1) <> 0 Then
                    strProCode = ProjekteCodeLesenVonId((intProjekteId(0)))
                    MsgBox("Die Kostenverteilung für " & strProCode & " geht nicht auf! Total " & dblSumTotal & "% für Verteilung.", MsgBoxStyle.Critical, "SIEMI")
                    RichTextBox1.Text &= "Die Kostenverteilung für " & strProCode & " geht nicht auf! Total " & dblSumTotal & "% für Verteilung." & vbLf
                    RichTextBox1.Text &= vbLf & "Kostenverteilung abgebrochen!" & vbLf
                    sr.Close()
                    Exit Sub
                End If

                ' intZaehlSpesen counts only the records written for this line and is reported
                ' after the line.
                intZaehlSpesen = 0
                If bolVerteilungOK = True Then

                    strProCode = ProjekteCodeLesenVonId(intProjekteId(0))
                    intLstCode = LeistungenCodeLesen(intLeistungenId(0))
                    ' The source group's percentage acts as a switch. A value of 0 or a
                    ' non-numeric entry leaves the line undistributed without any message.
                    If dblPro(0) > 0 Then

                        RichTextBox1.Text &= vbLf & "Start Kostenverteilung für " & gProjektBezeichnungEZ & " " & strProCode & " Leistungscode " & intLstCode & "er" & vbLf

                        ' These two texts become Kommentar and Bemerkung of every generated
                        ' record. BtnDelUmlage_Click rebuilds them from the same file line and
                        ' booking date to find the records again, so their format must stay
                        ' identical in both places.
                        Dim strDateiTextZeile1 As String = "Umlage " & strProCode & " Leistungen " & intLstCode & "er am " & DtpUmbuchung.Value
                        Dim strTextZeile2 As String = "Umlage " & DtpUmbuchung.Value

                        ' Sums the source project's unbilled records in the service code range and
                        ' selected period. Only a positive total is distributed.
                        dblBetrag = Verteilung_Summe_Del_Back(intProjekteId(0), intLstCode, False, False)

                        If dblBetrag > 0 Then

                            intZaehlSpesen = 0
                            ' Group 0 is the source and is skipped; the targets are groups 1 to
                            ' Anzahl - 1.
                            For i = 1 To Anzahl - 1
                                intProId = intProjekteId(i)
                                intLstId = intLeistungenId(i)

                                dblLohnStd = 0
                                intAnsatzNr = 1
                                dblProAnzahl = 1
                                dblRabatt = 0

                                ' A target is only booked when project, service and employee were
                                ' resolved and its share exceeds 0.001 percent.
                                If intProId > 0 And intLstId > 0 And intMitId > 0 And dblPro(i) > 0.001 Then

                                    If Abs(dblBetrag) > 0 Then

                                        ' The share is rounded to five decimals. Example: a total
                                        ' of 1250 at 40 percent gives 1250 / 100 * 40 = 500.
                                        dblAnzahl = Round(dblBetrag / 100 * dblPro(i), 5)

                                        If Abs(dblAnzahl) > 0 Then
                                            dblSum = dblSum + dblAnzahl
                                            ' The share is written as the quantity, with rate 0,
                                            ' rate number 1, quantity factor 1 and no discount. A
                                            ' failed insert marks the line as failed, but the
                                            ' remaining targets are still written.
                                            If RapportSchreiben(intProId, intLstId, intMitId, dblAnzahl, dblLohnStd, intAnsatzNr, dblProAnzahl, dblRabatt, strDateiTextZeile1, strTextZeile2) = True Then
                                                intZaehlSpesen = intZaehlSpesen + 1
                                            Else
                                                bolVerteilungOK = False
                                            End If
                                        End If

                                    End If
                                End If

                            Next i
                            ' The source records are marked as billed only when every insert
                            ' succeeded. After a failure they stay unbilled, while records already
                            ' written remain.
                            If bolVerteilungOK = True Then
                                dblBetrag = Verteilung_Summe_Del_Back(intProjekteId(0), intLstCode, True, False)
                            End If
                        Else
                            RichTextBox1.Text &= ">> Summen für Kostenverteilung = 0, keine Verteilung vorgenommen!" & vbLf
                        End If
                    End If
                End If

            End If
            ' The count is reported per line, then reset so that the next line starts at 0.
            If intZaehlSpesen > 0 Then
                RichTextBox1.Text &= ">> Total " & intZaehlSpesen & " Verteilungen erstellt." & vbLf
                intZaehlSpesen = 0
            End If

        Loop Until strDateiText Is Nothing
        Finally
            sr.Close()
        End Try

        ' intZaehlZeile counts every processed line, including lines that failed validation or had
        ' nothing to distribute.
        RichTextBox1.Text &= vbLf & ">> Total " & intZaehlZeile & " Kostenträger verteilt." & vbLf

    End Sub
    ''' <summary>
    ''' Runs one of three statements over the records of a project, a service code range and the
    ''' DtpVonDat to DtpBisDat period. With bolFakturieren the unbilled records are marked as billed
    ''' with number 999999 and the booking date. With bolDelFakturierung the billed records are
    ''' reset to unbilled. Otherwise the unbilled amount is summed and returned, while the two
    ''' update modes return 0. bolFakturieren is checked first, so it takes precedence if both flags
    ''' are set.
    ''' </summary>
    Private Function Verteilung_Summe_Del_Back(ByVal intProjekteId As Integer, ByVal intLstCode As Integer, ByVal bolFakturieren As Boolean, ByVal bolDelFakturierung As Boolean) As Double
        Dim dblSumLeistung As Double = 0
        Dim intMitId As Integer = 0
        Dim strSQL As String
        Dim myConn As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim datVon As Date = DtpVonDat.Value
        Dim datBis As Date = DtpBisDat.Value
        Dim intLstCodeBis As Integer

        ' The range runs from the given code to the end of its block. Example: code 310000 covers
        ' 310000 to 399999, and code 420000 covers 420000 to 499999. Any code below 400000 also
        ' ends at 399999.
        If intLstCode < 400000 Then
            intLstCodeBis = 399999
        Else
            intLstCodeBis = 499999
        End If
        If bolFakturieren = True Then
            strSQL = "Update R SET FakturenArt= 1, FakturenNummer = 999999, FakturenDatum = @FakturenDatum "
            strSQL &= "From mRapporte As R inner Join mLeistungen As L On R.LeistungenId=L.LeistungenId "
        ElseIf bolDelFakturierung = True Then
            strSQL = "Update R SET FakturenArt= 0, FakturenNummer = NULL, FakturenDatum =NULL "
            strSQL &= "From mRapporte As R inner Join mLeistungen As L On R.LeistungenId=L.LeistungenId "
        Else
            ' Codes below 400000 are valued with the record's rate AnsatzBetrag; from 400000 on
            ' the rate is left out of the product. Both forms apply quantity, service factor,
            ' quantity factor and the percentage discount, e.g. 10 * 50 * 1 * 1 * (100 - 10) / 100
            ' = 450.
            If intLstCode < 400000 Then
                strSQL = "SELECT sum(R.Anzahl * R.AnsatzBetrag * R.LeistungenFaktor * R.ProAnzahl * (100-R.Rabatt)/100) As Betrag "
            Else
                strSQL = "SELECT sum(R.Anzahl * R.LeistungenFaktor * R.ProAnzahl * (100-R.Rabatt)/100) As Betrag "
            End If
            strSQL &= " from mRapporte As R "
            strSQL &= " inner Join mLeistungen As L On R.LeistungenId=L.LeistungenId "
        End If

        ' All three modes share this filter, so marking as billed affects exactly the records that
        ' were summed, as long as the period pickers were not changed in between.
        strSQL &= " Where "
        strSQL &= " ProjekteId = @ProjekteId "
        strSQL &= " AND (L.LeistungenCode >= @CodeVon and L.LeistungenCode <= @CodeBis) "
        strSQL &= " AND (R.RapporteDatum>= @vonDatum AND R.RapporteDatum <= @bisDatum) "

        ' Resetting only touches records currently marked as billed; summing and marking only
        ' touch unbilled ones.
        If bolDelFakturierung = True Then
            strSQL &= " AND R.FakturenArt= '1' "
        Else
            strSQL &= " AND R.FakturenArt= '0' "
        End If

        myConn.ConnectionString = myConnectionString
        myConn.Open()
        Try
            ' The update modes ignore the number of affected rows.
            If bolFakturieren = True Or bolDelFakturierung = True Then
                myCommand.Connection = myConn
                myCommand.CommandText = strSQL
                myCommand.CommandTimeout = 3000
                If bolFakturieren = True Then
                    myCommand.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 4, "FakturenDatum").Value = DtpUmbuchung.Value
                End If
                myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                myCommand.Parameters.Add("@CodeVon", SqlDbType.Int, 4, "CodeVon").Value = intLstCode
                myCommand.Parameters.Add("@CodeBis", SqlDbType.Int, 4, "CodeBis").Value = intLstCodeBis
                myCommand.Parameters.Add("@vonDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datVon
                myCommand.Parameters.Add("@bisDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datBis
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()

            Else
                myCommand.Connection = myConn
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                myCommand.Parameters.Add("@CodeVon", SqlDbType.Int, 4, "CodeVon").Value = intLstCode
                myCommand.Parameters.Add("@CodeBis", SqlDbType.Int, 4, "CodeBis").Value = intLstCodeBis
                myCommand.Parameters.Add("@vonDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datVon
                myCommand.Parameters.Add("@bisDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datBis

                ' SUM returns a single row, which is NULL when no record matches; that case leaves
                ' the result at 0.
                myReader = myCommand.ExecuteReader()
                While (myReader.Read())
                    If myReader.IsDBNull(0) = False Then
                        dblSumLeistung = dblSumLeistung + myReader.GetDouble(0)
                    End If
                End While
                myReader.Close()
                myCommand.Dispose()
            End If
        Catch objDbEx As DataException
            ' A DataException is shown in a message box, and whatever has been summed up to then
            ' is returned.
            MsgBox(objDbEx.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            myConn.Close()
        End Try
        Return dblSumLeistung
    End Function
    ''' <summary>
    ''' Inserts one generated record for a target project, booked to the given employee on the
    ''' booking date with report number UneRapNr. Returns True only when the insert ran without a
    ''' SqlException; on failure a message box is shown and False is returned.
    ''' </summary>
    Private Function RapportSchreiben(ByVal intProId As Integer, ByVal intLstId As Integer, ByVal intMitId As Integer, ByVal dblAnzahl As Double, ByVal dblAnsatz As Double, ByVal intAnsatzNr As Integer, ByVal dblProAnzahl As Double, ByVal dblRabatt As Double, ByVal strTextUmlage As String, ByVal strBemerkung As String) As Boolean
        Dim bolRapportOK As Boolean = False
        Dim intDel As Integer = 0

        Dim myConn As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim strSQL As String
        Dim intWhg As Integer
        Dim intMwSt As Integer
        Dim datUpdate As String
        Dim datRapport As Date = DtpUmbuchung.Value
        Dim strLstCode As String
        Dim intLstCode As Integer
        Dim ProCode As String
        Dim strProNummer As String
        Dim dblLohnStd As Double = 0

        ' The record uses the currency of gLeitWaehrung with factor 1, plus the VAT id and service
        ' factor that belong to the service's code.
        datUpdate = Date.Today
        intWhg = WaehrungIdLesen(gLeitWaehrung)
        intMwSt = LeistungenMWSTIdLesen((LeistungenCodeLesen(intLstId)))

        intLstCode = LeistungenCodeLesen(intLstId)
        If intDel = 0 Then
            dblLohnStd = LeistungenFaktorLesen(intLstCode)
        End If

        strLstCode = LeistungenCodeLesen(intLstId)
        ProCode = ProjekteCodeLesenVonId(intProId)
        strProNummer = ProjekteNummerLesen("", intProId)

        If intDel = 0 Then
            myConn.ConnectionString = myConnectionString
            myConn.Open()
            strSQL = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,"
            strSQL &= "LeistungenId,LeistungenFlag,LeistungenFaktor,"
            strSQL &= "Jahr,Anzahl,AnzahlFW,WaehrungId,WaehrungFaktor,"
            strSQL &= "        Kommentar,ZeitIn,ZeitOut,"
            strSQL &= "   MWSTId, FixSpesen, FakturenArt, SternFak,Visum1,Visum2,ProAnzahl,Rabatt,SessionId,Completed,UpdatedBy,UpdatedDate,Bemerkung,LohnFlag)"
            strSQL &= " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId,@AnsatzNummer,@AnsatzBetrag,@LeistungenId,@LeistungenFlag,@LeistungenFaktor,"
            strSQL &= " @Jahr,@Anzahl,@AnzahlFW,@WaehrungId,@WaehrungFaktor,@Kommentar,@ZeitIn,@ZeitOut,@MWSTId,@FixSpesen,@FakturenArt,@SternFak,@Visum1,@Visum2,@ProAnzahl,@Rabatt,@SessionId,@Completed,@UpdatedBy,@UpdatedDate,@Bemerkung,@LohnFlag) "
            Try
                myCommand.Connection = myConn
                myCommand.CommandText = strSQL
                myCommand.CommandTimeout = 3000
                ' The report number comes from the form's control, so all records of one run share
                ' it.
                myCommand.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 6, "RapporteNummer").Value = CStr(UneRapNr.Value)
                myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
                myCommand.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datRapport
                myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
                myCommand.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = intAnsatzNr
                myCommand.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = dblAnsatz
                myCommand.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = intLstId
                myCommand.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = "1"
                myCommand.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dblLohnStd
                myCommand.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = ""
                myCommand.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dblAnzahl
                myCommand.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = 0
                myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWhg
                myCommand.Parameters.Add("@WaehrungFaktor", SqlDbType.Float, 6, "WaehrungFaktor").Value = 1
                myCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = strTextUmlage
                myCommand.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = ""
                myCommand.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = ""
                myCommand.Parameters.Add("@MWSTId", SqlDbType.Int, 4, "MWSTId").Value = intMwSt
                myCommand.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
                ' Generated records are unbilled, approved in both visa fields, completed, and
                ' carry the session marker Umlage. FakturenArt 0 is what lets BtnDelUmlage_Click
                ' delete them later.
                myCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = 0
                myCommand.Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 0
                myCommand.Parameters.Add("@Visum1", SqlDbType.Bit, 1, "Visum1").Value = 1
                myCommand.Parameters.Add("@Visum2", SqlDbType.Bit, 1, "Visum2").Value = 1
                myCommand.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = dblProAnzahl
                myCommand.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = dblRabatt
                myCommand.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = "Umlage"
                myCommand.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1
                myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = datUpdate
                myCommand.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = strBemerkung
                myCommand.Parameters.Add("@LohnFlag", SqlDbType.Bit, 1, "LohnFlag").Value = 0
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()
                bolRapportOK = True
            Catch objSQLEx As SqlException
                MsgBox("Fehler beim Speichern der neuen Leistung: " & objSQLEx.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            ' The command is disposed and the connection closed on both the success and the error
            ' path.
            myCommand.Dispose()
            myConn.Close()
        End If
        Return bolRapportOK
    End Function

    ''' <summary>
    ''' Reverses a distribution using only the source group of each data line. The records generated
    ''' for it on the current booking date are deleted while still unbilled. The source records in
    ''' the period are then reset to unbilled, so a new distribution can pick them up.
    ''' </summary>
    Private Sub BtnDelUmlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelUmlage.Click


        Dim gMitId As String = "VERDO"
        Dim strDateiText As String
        Dim strDatei As String
        Dim intZaehlZeile As Integer = 0
        Dim strTextZeile() As String
        Dim intAZ As Int16
        Dim strProCode As String
        Dim intProId As Integer
        Dim intIn, intJn As Integer
        Dim i As Integer, Anzahl As Integer
        Dim bolVerteilungOK As Boolean
        Dim intProjekteId() As Integer
        Dim intLeistungenId() As Integer
        Dim dblPro() As Double
        Dim intMitId As Integer
        Dim strTextUmlage As String
        Dim strBemerkung As String
        Dim strSQL As String
        Dim intDel, intCnt As Integer
        Dim myConn As New SqlConnection
        Dim myCommand As New SqlCommand



        If MsgBox("Wollen Sie die Kostenverteilung vom " & DtpUmbuchung.Value & " löschen/rückgängig machen?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        strDatei = TxtVerzDateiImport.Text.Trim
        If File.Exists(strDatei) = False Then
            MsgBox("Die Kostenverteilungsdatei " & strDatei & " kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        Dim sr As StreamReader
        Dim enc As System.Text.Encoding
        'Get the default encoding.
        enc = System.Text.Encoding.Default
        sr = New StreamReader(strDatei, enc)
        strDateiText = sr.ReadLine()


        ' This is the same header check as in BtnOK_Click, and the second line is again skipped.
        If Mid(strDateiText, 1, 25) <> "Zu verteilende Leistungen" Then
            MsgBox("Kostenverteilungsdatei " & strDatei & " hat das falsche Format und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI")
            sr.Close()
            Exit Sub
        End If
        strDateiText = sr.ReadLine()
        RichTextBox1.SelectAll()
        RichTextBox1.Clear()
        RichTextBox1.Text &= "Protokoll Kostenverteilung vom " & DtpUmbuchung.Value & " löschen / rückgängig machen" & vbLf
        RichTextBox1.Text &= "------------------------------------------------------------------------------------------------------------------------" & vbLf

        intZaehlZeile = 0

        ' intZaehlZeile rises with every read, including skipped lines, and serves only to give
        ' each line's SQL parameters distinct names.
        Do
            intZaehlZeile += 1
            strDateiText = sr.ReadLine
            strTextZeile = Split(strDateiText, ";")
            intAZ = strTextZeile.Length()
            If intAZ > 4 And strTextZeile(0).Trim.Length > 0 Then
                bolVerteilungOK = True

                ' Only group 0 is read here, so Anzahl merely sizes the arrays.
                Anzahl = intAZ / intSpalten
                Erase intProjekteId
                Erase intLeistungenId
                Erase dblPro
                ReDim Preserve intProjekteId(Anzahl)
                ReDim Preserve intLeistungenId(Anzahl)
                ReDim Preserve dblPro(Anzahl)

                Try
                    strProCode = strTextZeile(0)
                    Dim strText As String = ""

                    If strText.Trim.Length > 0 Or strProCode.Trim.Length > 0 Then
                        If IsNumeric(strTextZeile(1)) = True Then
                            intIn = CInt(strTextZeile(1))
                        Else
                            intIn = 0
                        End If

                        ' The source project is resolved by its code. A missing project or service
                        ' code is logged, and nothing is deleted for this line.
                        intProId = ProjekteIdLesen(strProCode, False)
                        If intProId = 0 Then
                            intProId = ProjekteIdLesen(strText, True)
                        End If

                        If intProId = 0 Then
                            intProjekteId(i) = 0
                            RichTextBox1.Text &= ">> " & gProjektBezeichnungEZ & " <" & strProCode & "> nicht vorhanden! Zeile " & i & vbLf
                            bolVerteilungOK = False
                        Else
                            intProjekteId(i) = intProId
                        End If
                        If intIn > 0 Then
                            intJn = LeistungenIdLesen(intIn)
                            If intJn = 0 Then
                                intLeistungenId(i) = 0
                                RichTextBox1.Text &= ">> Leistungscode " & intIn & " nicht vorhanden! Zeile " & i & vbLf
                                bolVerteilungOK = False
                            Else
                                intLeistungenId(i) = intJn
                            End If
                        Else
                            intLeistungenId(i) = 0
                        End If
                        ' Deletion needs both ids and a line without errors.
                        If intProId > 0 And intIn > 0 And bolVerteilungOK = True Then

                            myConn.ConnectionString = myConnectionString
                            myConn.Open()

                            strTextUmlage = "Umlage " & strProCode & " Leistungen " & intIn & "er am " & DtpUmbuchung.Value
                            strBemerkung = "Umlage " & DtpUmbuchung.Value
                            ' Matches the records written by BtnOK_Click through the exact
                            ' Kommentar and Bemerkung texts built from project code, service code
                            ' and booking date. Records billed in the meantime have a FakturenArt
                            ' other than 0 and are kept. Example: with a booking date different
                            ' from the one used at creation, nothing matches.
                            strSQL = "Delete from mRapporte where Bemerkung = @Bemerkung" & intZaehlZeile & " AND Kommentar = @Kommentar" & intZaehlZeile & " AND FakturenArt = '0' "
                            Try
                                myCommand.Connection = myConn
                                myCommand.CommandText = strSQL
                                myCommand.CommandTimeout = 3000
                                ' The same command object is reused for every line and its
                                ' parameters are never cleared. The names therefore carry the line
                                ' counter to stay distinct from those added for earlier lines.
                                myCommand.Parameters.Add("@Kommentar" & intZaehlZeile, SqlDbType.VarChar, 3000, "Kommentar").Value = strTextUmlage
                                myCommand.Parameters.Add("@Bemerkung" & intZaehlZeile, SqlDbType.VarChar, 3000, "Bemerkung").Value = strBemerkung
                                intCnt = myCommand.ExecuteNonQuery()

                                If intCnt > 0 Then
                                    RichTextBox1.Text &= ">> Kostenverteilung <" & strProCode & "> gelöscht/zurückgestellt!" & vbLf
                                Else
                                    RichTextBox1.Text &= ">> Keine Kostenverteilung für <" & strProCode & "> vorhanden!" & vbLf
                                End If
                                myCommand.Dispose()
                                bolVerteilungOK = True
                            Catch objSQLEx As SqlException
                                RichTextBox1.Text &= ">> Fehler beim Löschen der Kostenverteilung <" & strProCode & ">!" & vbLf
                                bolVerteilungOK = False
                            End Try
                            myConn.Close()

                            ' The billing mark is reset whenever the delete statement ran without
                            ' error, even if it removed no records. The reset covers all billed
                            ' source records in the service code range and the selected period.
                            If bolVerteilungOK = True Then
                                intDel = Verteilung_Summe_Del_Back(intProId, intIn, False, True)
                            End If
                        End If

                    Else
                        intProjekteId(i) = 0
                        intLeistungenId(i) = 0
                        dblPro(i) = 0
                    End If
                Catch formExc As System.FormatException
                    RichTextBox1.Text &= "Fehler für Kostenverteilung Zeile " & i & vbLf
                    bolVerteilungOK = False

                End Try
            End If


        Loop Until strDateiText Is Nothing
        ' The reader is closed once the end of the file has been reached.
        sr.Close()

    End Sub

    ''' <summary>
    ''' Selects the whole content when one of the date or number controls gets focus. The call is
    ''' late-bound, so each hooked control must provide a SelectAll method.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneRapNr.Enter, DtpBisDat.Enter, DtpVonDat.Enter, DtpUmbuchung.Enter
        '================================================================================================================
        '== Allgemein Subs, on_enter  -> selectAll bei onEnter Ereignis
        '================================================================================================================
        sender.selectAll()
    End Sub


End Class
