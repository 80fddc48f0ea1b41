Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen


Public Class FrmAusFakMahn
    ''' <summary>
    ''' Payment term as text, carried from the registry read in Load to the numeric editor; an empty
    ''' or non-numeric value ends up as 30 days.
    ''' </summary>
    Private strZZiel As String
    ''' <summary>
    ''' Tab index of the control most recently left, or 4 after a click in the date field; the click
    ''' handlers compare against it so that a click selects text only on the first click after
    ''' arriving from another field.
    ''' </summary>
    Private intLastField As Integer = 0
    ''' <summary>
    ''' Holds the encoded project-group position string while the group dialog runs; BtnOK later
    ''' overwrites it with the readable group list used in the criteria text.
    ''' </summary>
    Private strProGru As String
    ''' <summary>
    ''' Same role as strProGru for address groups: a position string for the dialog, then readable
    ''' text for the criteria line.
    ''' </summary>
    Private strAdrGru As String

#Region "Form - Events"
    ''' <summary>
    ''' Order matters: printers first, then the registry settings, the position check, the export
    ''' list, the colour, the departments and finally the payment term taken from strZZiel.
    ''' </summary>
    Private Sub FrmAusFakMahn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iTop As Int16
        Dim iLeft As Int16
        Dim strExport As String
        Dim mySoftware As String
        Dim myPfadReg As String

        'Tastaturdrucker
        PopulateInstalledPrintersCombo()

        strZZiel = ""
        'registry lesen
        mySoftware = gSoftware
        myPfadReg = gPfadReg
        ' A runtime error from here on jumps to L0, which applies the default settings instead of
        ' the stored ones.
        On Error GoTo L0
        ' If no settings exist under the current software name, they are read from the alternative
        ' software name and registry path instead; Closing always writes under gPfadReg, so the
        ' next start finds them under the current path.
        If FuncRegistry("CurrentUser", "AuswertungenFakturenMahnliste", "Kommentar", "SIEMI2023") = False Then
            mySoftware = gSoftwareVV
            myPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenFakturenMahnliste", "Kommentar", mySoftware) = True Then
            Dim objRegistry As RegistryKey
            objRegistry = Registry.CurrentUser.OpenSubKey(myPfadReg + "AuswertungenFakturenMahnliste", True)
            On Error GoTo L0
            iLeft = CType(objRegistry.GetValue("Left"), Int16)
            iTop = CType(objRegistry.GetValue("Top"), Int16)
            ' Kommentar holds 1 or 0 as written by the Closing handler.
            If objRegistry.GetValue("Kommentar") = 1 Then
                Me.CbKommentar.Checked = True
            Else
                Me.CbKommentar.Checked = False
            End If
            ' Zahlungsziel is stored as text; the late-bound comparison treats it as a number, and
            ' zero or a negative value leaves strZZiel empty, which becomes 30 days further down.
            If objRegistry.GetValue("Zahlungsziel") > 0 Then
                strZZiel = CType(objRegistry.GetValue("Zahlungsziel"), String)
            Else
                strZZiel = ""
            End If
            ' A missing Export value yields an empty string, meaning no export format.
            strExport = CType(objRegistry.GetValue("Export", ""), String)
            objRegistry.Close()
        Else
L0:
            ' Defaults: top-left corner, no comments, 30 days, no export.
            iLeft = 0
            iTop = 0
            Me.CbKommentar.Checked = False
            strZZiel = "30"
            strExport = ""
        End If
        ' A stored position above or left of the container, or within 100 pixels of its far edge,
        ' is reset to 0 so the form cannot open out of reach; for example Top 900 in a parent 950
        ' high exceeds 850 and becomes 0.
        If (iTop < 0) Or (iTop > Me.Parent.Height - 100) Then
            iTop = 0
        End If
        If (iLeft < 0) Or (iLeft > Me.Parent.Width - 100) Then
            iLeft = 0
        End If
        Me.Left = CType(iLeft, Integer)
        Me.Top = CType(iTop, Integer)

        Me.CmbExport.Items.Clear()
        ' The first entry is empty and stands for no export; the loop adds gaExport entries from
        ' index 0 up to one below its upper bound.
        Me.CmbExport.Items.Add("")
        For i As Int16 = 0 To UBound(gaExport) - 1 Step 1
            Me.CmbExport.Items.Add(gaExport(i))
        Next
        Me.CmbExport.Text = strExport
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateAbteilungen()

        If IsNumeric(strZZiel) Then
            Me.UneZahlungsziel.Value = CType(strZZiel, Integer)
        Else
            Me.UneZahlungsziel.Value = 30
        End If

        ' The cutoff date always starts as today, independent of the stored settings.
        Me.DtpVonDat.Value = DateTime.Today
        Me.DtpVonDat.Focus()
    End Sub

    ''' <summary>
    ''' Stores the comment flag as 1 or 0 and the payment term as text, which the numeric comparison
    ''' and IsNumeric check in Load read back.
    ''' </summary>
    Private Sub FrmAusFakMahn_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim objRegistry As RegistryKey
        Dim strZahlungsZiel As String
        Dim intkommentar As Integer

        If Me.CbKommentar.Checked Then
            intkommentar = 1
        Else
            intkommentar = 0
        End If
        strZahlungsZiel = CType(Me.UneZahlungsziel.Value, String)
        objRegistry = Registry.CurrentUser.OpenSubKey(gPfadReg + "AuswertungenFakturenMahnliste", True)
        objRegistry.SetValue("Top", Me.Top)
        objRegistry.SetValue("Left", Me.Left)
        objRegistry.SetValue("Kommentar", intkommentar)
        objRegistry.SetValue("Zahlungsziel", strZahlungsZiel)
        objRegistry.SetValue("Export", Me.CmbExport.Text)
        objRegistry.Close()
    End Sub

#End Region 'Form - Events


    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        'Beenden der Auswertung
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        'Drucken
        Dim blnDesign As Boolean

        ' Holding Ctrl while clicking OK sets design mode, which is passed as blnDesign to the
        ' report call further down.
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            blnDesign = True
        Else
            blnDesign = False
        End If

        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim strStichDat As String
        Dim mydataadapter As New SqlClient.SqlDataAdapter()
        Dim myDataSet As New DataSet()
        Dim myConnection As New SqlClient.SqlConnection()
        Dim strLZWBetrag As String
        Dim strB As Integer
        Dim AbteilungsId As Integer
        Dim strProGruProjekte As String
        Dim strAdrGruAdressen As String

        strLZWBetrag = ""
        ' strStichDat collects the readable selection criteria handed to the report as the
        ' variable Kriterien; each later section appends its part after a comma.
        strStichDat = "Stichdatum: " & CType(Me.DtpVonDat.Value, String)
        If Me.CmbAbteilung.Text.Trim.Length > 0 Then
            ' The chosen department name is resolved to its id; 0 means no department filter in
            ' the detail query.
            AbteilungsId = AbteilungIdLesen(Me.CmbAbteilung.Text)
            If strStichDat.Length > 0 Then
                strStichDat = strStichDat & ", Abteilung = " & Me.CmbAbteilung.Text
            Else
                strStichDat = "Auswahl: Abteilung = " & Me.CmbAbteilung.Text
            End If
        Else
            AbteilungsId = 0
        End If
        myConnection.ConnectionString = myConnectionString
        ' This connection serves the group lookups and both invoice queries; the normal path, the
        ' handled error paths and the empty-result branch below each close it again.
        myConnection.Open()

        strProGru = ""
        strProGruProjekte = ""
        If LbProjektGruppen.Items.Count > 0 Then
            ' strProGru is replaced by the readable list of the selected groups, used only in the
            ' criteria line.
            strProGru = ProjektGruppenAnzeige()
            Dim ProGru As Integer()
            Dim ProGruBez As String()
            Dim ProjektGruppen As String
            Dim dbReader As SqlDataReader
            Dim myCommand2 As New SqlCommand()
            Dim i As Integer

            ' Loads every project id with its group string into two parallel arrays.
            strSQL = "Select distinct ProjekteId,ProjekteGruppen From mProjekte"
            myCommand2.CommandText = strSQL
            myCommand2.Connection = myConnection
            myCommand2.CommandType = CommandType.Text
            dbReader = myCommand2.ExecuteReader

            ' The arrays grow by one slot per row, so after n rows they hold n+1 entries with the
            ' last one unset; for 3 projects both have length 4.
            ReDim Preserve ProGru(0)
            ReDim Preserve ProGruBez(0)

            While dbReader.Read
                ProGru(i) = CType(dbReader("ProjekteId"), Integer)
                ProGruBez(i) = CType(dbReader("ProjekteGruppen"), String)

                i += 1
                ReDim Preserve ProGru(i)
                ReDim Preserve ProGruBez(i)

            End While

            ' The reader is closed before the connection runs another command, as a SqlConnection
            ' allows only one open reader without multiple active result sets.
            myCommand2.Dispose()
            dbReader.Close()
            ' The list box is encoded into a position string and combined with the arrays by
            ' GruppenText; its result, when not empty, becomes the ProjekteId IN list of the
            ' detail query.
            ProjektGruppen = ProjektGruppenZuString()
            If Not ProGru Is Nothing And Not ProGruBez Is Nothing And ProjektGruppen <> Nothing Then
                strProGruProjekte = GruppenText(ProGru, ProGruBez, ProjektGruppen, False)
            End If
            If strStichDat.Length > 0 Then
                strStichDat = strStichDat & ", " & gProjektBezeichnungEW & "gruppen: " & strProGru
            Else
                strStichDat = "Auswahl: " & gProjektBezeichnungEW & "gruppen: " & strProGru
            End If
        End If
        strAdrGru = ""
        strAdrGruAdressen = ""
        If LLbAdressgruppen.Items.Count > 0 Then
            strAdrGru = AdressGruppenAnzeige()
            Dim AdrGru As Integer()
            Dim AdrGruBez As String()
            Dim myCommand2 As New SqlCommand()
            Dim dbReader As SqlDataReader
            Dim AdressenGruppen As String
            Dim i As Integer

            ' The join limits the lookup to addresses that own at least one project, the only ones
            ' the detail query's AdressenId filter can match.
            strSQL = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen,mProjekte where mAdressen.AdressenId = mProjekte.AdressenId"
            myCommand2.CommandText = strSQL
            myCommand2.Connection = myConnection
            myCommand2.CommandType = CommandType.Text
            dbReader = myCommand2.ExecuteReader

            ReDim Preserve AdrGru(0)
            ReDim Preserve AdrGruBez(0)
            While dbReader.Read
                AdrGru(i) = dbReader.GetInt32(0)
                AdrGruBez(i) = dbReader.GetString(1)
                i += 1
                ReDim Preserve AdrGru(i)
                ReDim Preserve AdrGruBez(i)
            End While

            myCommand2.Dispose()
            dbReader.Close()
            ' GruppenText turns the arrays and the encoded address groups into the AdressenId IN
            ' list of the detail query.
            AdressenGruppen = AdressGruppenZuString()
            strAdrGruAdressen = ""
            If Not AdrGru Is Nothing And Not AdrGruBez Is Nothing And AdressenGruppen <> Nothing Then
                strAdrGruAdressen = GruppenText(AdrGru, AdrGruBez, AdressenGruppen, False)
            End If
            If strStichDat.Length > 0 Then
                strStichDat = strStichDat & ", Adressgruppen: " & strAdrGru
            Else
                strStichDat = "Auswahl: Adressgruppen: " & strAdrGru
            End If
        End If

        ' First pass: one row per invoice number with the sums of each entry type, used only to
        ' find invoices whose balance is not zero.
        strSQL = "SELECT A.FakturenNummer,"
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt in ('1','2') ) as Bill,"
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '3' and FakturenBetrag < 0) as neg3,"
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenBetrag > 0 and FakturenArt ='3' ) as pos3,"
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '4') as pay4, "
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '5') as pay5, "
        strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '6') as pay6 "
        strSQL = strSQL & " FROM mRechnung A "
        ' The cutoff date limits every row of types 1 to 6 that enters the grouping. The
        ' subselects above sum all rows of an invoice number with no date limit at all.
        strSQL = strSQL & " Where A.FakturenDatum <= @FakturenDatum and (FakturenArt in ('1','2') "
        strSQL = strSQL & " OR FakturenArt in ('3','4','5','6')) "
        strSQL = strSQL & " Group by A.FakturenNummer"
        strSQL = strSQL & " Order by A.FakturenNummer"
        Dim cmd As New SqlCommand With {
            .CommandText = strSQL,
            .Connection = myConnection,
            .CommandType = CommandType.Text
        }
        ' The cutoff is bound as a DateTime parameter; the detail query reuses the same parameter
        ' for its DaysLeft column.
        cmd.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = Me.DtpVonDat.Value

        Dim myReader As SqlDataReader = cmd.ExecuteReader()
        Dim dblBetrag As Double

        ' Each sum is rounded to cents before adding, and positive type-3 sums are subtracted
        ' while negative ones are added, so both lower the balance: Bill 1000.00, neg3 -50.00,
        ' pos3 30.00, pay4 -920.00 gives 1000 - 50 - 30 - 920 = 0, and that invoice is dropped.
        While myReader.Read()
            dblBetrag = 0
            If myReader("Bill") IsNot DBNull.Value Then
                dblBetrag = dblBetrag + (Math.Round(100 * myReader("Bill"), 0) / 100)
            End If
            If myReader("neg3") IsNot DBNull.Value Then
                dblBetrag = dblBetrag + (Math.Round(100 * myReader("neg3"), 0) / 100)
            End If
            If myReader("pos3") IsNot DBNull.Value Then
                dblBetrag = dblBetrag - (Math.Round(100 * myReader("pos3"), 0) / 100)
            End If
            If myReader("pay4") IsNot DBNull.Value Then
                dblBetrag = dblBetrag + (Math.Round(100 * myReader("pay4"), 0) / 100)
            End If
            If myReader("pay5") IsNot DBNull.Value Then
                dblBetrag = dblBetrag + (Math.Round(100 * myReader("pay5"), 0) / 100)
            End If
            If myReader("pay6") IsNot DBNull.Value Then
                dblBetrag = dblBetrag + (Math.Round(100 * myReader("pay6"), 0) / 100)
            End If
            ' Only a remaining amount of more than one cent either way keeps the invoice; its
            ' number is appended with a trailing comma, e.g. 1001,1004, after two open invoices.
            If Math.Abs(dblBetrag) > 0.01 Then
                If myReader("FakturenNummer") IsNot DBNull.Value Then strLZWBetrag = strLZWBetrag & CStr(myReader("FakturenNummer")) & ","
            End If
        End While

        cmd.Dispose()
        myReader.Close()

        ' An empty list means no invoice is open at the cutoff, which leads to the message in the
        ' Else branch.
        If strLZWBetrag IsNot "" Then
            ' Drops the trailing comma, so 1001,1004, becomes 1001,1004 for the IN list below.
            strLZWBetrag = Strings.Left(strLZWBetrag, Len(strLZWBetrag) - 1)
            ' Second pass: every entry of the open invoices with its project, the same per-invoice
            ' sums and the days since the invoice date; unlike the first pass it puts no date
            ' limit on the entries themselves.
            strSQL = "SELECT A.FakturenNummer, A.FakturenBetrag, A.Kommentar, A.FakturenText, A.FakturenDatum, A.FakturenArt,"
            strSQL = strSQL & " B.ProjekteCode, B.ProjekteNummer,"
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt in ('1','2')) as Bill,"
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and (FakturenArt = '3' and FakturenBetrag <= 0)) as neg3,"
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and (FakturenBetrag > 0 and FakturenArt ='3'))as pos3,"
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '4') as pay4, "
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '5') as pay5, "
            strSQL = strSQL & " (select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '6') as pay6, "
            ' DaysLeft counts days from the date of the invoice's type 1 or 2 entry to the cutoff;
            ' this subselect must yield at most one row, otherwise SQL Server raises an error that
            ' ends in the SqlException handler below.
            strSQL = strSQL & " DateDiff(D, ( Select FakturenDatum From mRechnung where ((FakturenNummer = A.FakturenNummer) and (FakturenArt in ('1','2')))) ,@FakturenDatum) as DaysLeft, "
            ' Saldo is a placeholder column filled per row in the loop after the fill.
            strSQL = strSQL & " 0.00 as Saldo "
            strSQL = strSQL & " FROM mRechnung A Inner Join mProjekte B On a.ProjekteId = B.ProjekteId "
            ' The filters that follow apply only to this pass, so an invoice found open can still
            ' drop out here when its project lies outside the chosen department or groups.
            strSQL = strSQL & " where A.FakturenNummer in (" & strLZWBetrag & ")"
            If AbteilungsId > 0 Then
                strSQL = strSQL & " AND B.AbteilungId = " & AbteilungsId & " "
            End If
            If strProGruProjekte.Length > 0 Then
                strSQL = strSQL & " AND B.ProjekteId in ( " & strProGruProjekte & ") "

            End If
            If strAdrGruAdressen.Length > 0 Then
                strSQL = strSQL & " AND B.AdressenId in (" & strAdrGruAdressen & ")"
            End If
            strSQL = strSQL & " Order by A.FakturenNummer,A.FakturenArt,A.FakturenDatum "

            cmd.CommandText = strSQL
            cmd.Connection = myConnection
            cmd.CommandType = CommandType.Text

            ' Both handled exception types close the connection and leave without a report.
            Try
                mydataadapter.SelectCommand = cmd
                mydataadapter.Fill(myDataSet, "Auswertung")
            Catch myError As System.Data.DataException
                MsgBox("Fehler beim Einlesen der Rechnungen :" & myError.Message)
                myConnection.Close()
                Exit Sub
            Catch myError As SqlException
                MsgBox("Fehler beim Einlesen der Rechnungen :" & myError.Message)
                myConnection.Close()
                Exit Sub
            End Try
            mydataadapter.Dispose()
            cmd.Dispose()
            myConnection.Close()

            ' strB is a 1-based row counter, hence the strB - 1 indexes below.
            strB = 1
            Dim iAnz As Integer = myDataSet.Tables(0).Rows.Count

            ' The connection is already closed at this point, so the method can simply leave.
            If iAnz = 0 Then
                MsgBox("Keine Daten zu den gewählten Kriterien vorhanden!")
                Exit Sub
            End If

            ' Repeats the first-pass arithmetic for each detail row; since the sums are per
            ' invoice, every row of one invoice gets the same Saldo.
            While (strB <= iAnz)
                dblBetrag = 0
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("Bill") Is DBNull.Value Then
                    dblBetrag = dblBetrag + (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("Bill"), 0) / 100)
                End If
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("neg3") Is DBNull.Value Then
                    dblBetrag = dblBetrag + (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("neg3"), 0) / 100)
                End If
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("pos3") Is DBNull.Value Then
                    dblBetrag = dblBetrag - (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("pos3"), 0) / 100)
                End If
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("pay4") Is DBNull.Value Then
                    dblBetrag = dblBetrag + (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("pay4"), 0) / 100)
                End If
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("pay5") Is DBNull.Value Then
                    dblBetrag = dblBetrag + (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("pay5"), 0) / 100)
                End If
                If Not myDataSet.Tables(0).Rows(strB - 1).Item("pay6") Is DBNull.Value Then
                    dblBetrag = dblBetrag + (Math.Round(100 * myDataSet.Tables(0).Rows(strB - 1).Item("pay6"), 0) / 100)
                End If
                myDataSet.Tables(0).Rows(strB - 1).Item("Saldo") = dblBetrag
                strB = strB + 1
            End While
            Dim strkommentar As String
            Dim strEingabeInt As String()
            Dim strRueckgabeInt As String()
            Dim strRPT As String

            If Me.CbKommentar.Checked Then
                strkommentar = "1"
            Else
                strkommentar = "0"
            End If
            ' The two arrays are parallel: strEingabeInt(i) names a report variable and
            ' strRueckgabeInt(i) holds its value, ten pairs at indexes 0 to 9.
            ReDim strEingabeInt(9)
            ReDim strRueckgabeInt(9)
            ' The resolved report name also identifies the viewer window when it is announced to
            ' the MDI parent below.
            strRPT = GetAuswertung("Fakturen_Mahnungen.lst", False)
            strEingabeInt(0) = "strZeile1"
            strRueckgabeInt(0) = gFirmaName
            strEingabeInt(1) = "strZeile2"
            strRueckgabeInt(1) = "Fakturen - Mahnliste"
            strEingabeInt(2) = "strZeile3"
            strRueckgabeInt(2) = "Zahlungsziel : " & CType(Me.UneZahlungsziel.Value, String) & " Tage"
            ' TextZeigen and mitKommentar both carry the comment checkbox as 1 or 0.
            strEingabeInt(3) = "TextZeigen"
            strRueckgabeInt(3) = strkommentar
            strEingabeInt(4) = "Zahlungsziel"
            strRueckgabeInt(4) = CType(Me.UneZahlungsziel.Value, String)
            strEingabeInt(5) = "Projekt"
            strRueckgabeInt(5) = gProjektBezeichnungEZ
            strEingabeInt(6) = "ProjektNummer"
            strRueckgabeInt(6) = gProjektBezeichnungEW & "-Nr."
            strEingabeInt(7) = "mitProjektNummer"
            ' gProjektNrAktiv is passed as text like all other values.
            strRueckgabeInt(7) = CType(gProjektNrAktiv, String)
            strEingabeInt(8) = "Kriterien"
            strRueckgabeInt(8) = strStichDat
            strEingabeInt(9) = "mitKommentar"
            If Me.CbKommentar.Checked Then
                strRueckgabeInt(9) = CType(1, String)
            Else
                strRueckgabeInt(9) = CType(0, String)
            End If
            ' In design mode the report routine is called directly with the data set; otherwise a
            ' viewer child form is created in the same MDI parent.
            If blnDesign Then
                AuswertungLLGo(strRPT, myDataSet, strEingabeInt, strRueckgabeInt, blnDesign, Me.CbDirekt.Checked, "List", Nothing, "", "")
            Else
                ' The window state is stored in a global before the viewer form is constructed.
                gWindowsStateParent = CType(Me.WindowState, Int16)
                Dim mdiChild As New FrmViewControlLL(strRPT, myDataSet, strEingabeInt, strRueckgabeInt, blnDesign, Me.CbDirekt.Checked, Me.Text, "", Me.CmbExport.Text, "") With {
                    .MdiParent = Me.MdiParent
                }
                ' With direct output or an export format chosen, the viewer is closed right after
                ' construction instead of being shown, so no window stays open.
                If Me.CbDirekt.Checked Or Me.CmbExport.Text <> "" Then
                    mdiChild.Close()
                Else
                    mdiChild.Show()
                    Try
                        ' Passes the report name to MdiFensterDarstellen on the IFormAction found
                        ' above this form; an AccessViolationException from that call is shown as
                        ' a message instead of ending the method.
                        GetMIDParent(Me.Parent).MdiFensterDarstellen(strRPT)
                    Catch ex1 As System.AccessViolationException
                        MsgBox(ex1.Message, MsgBoxStyle.Information, "SIEMI")
                    End Try
                End If
            End If
        Else
            myConnection.Close()
            ' Reached when no invoice had an open balance at the cutoff; the department and group
            ' filters have not been applied yet at this stage.
            MsgBox("Keine Fakturen mit diesen Kriterien vorhanden!", MsgBoxStyle.Information, "SIEMI")
        End If

    End Sub

    ''' <summary>
    ''' Selects the printer stored in gDruckerSIEMI, falls back to the system default when the
    ''' stored one is empty or not installed, and to the first entry as a last resort.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()

        ' Add list of installed printers found to the combo box.
        ' The pkInstalledPrinters string will be used to provide the display string.


        Dim i As Integer
        Dim pkInstalledPrinters As String
        Dim tmpPrinter As New System.Drawing.Printing.PrintDocument
        ' An empty global is filled with the default printer name of a fresh PrintDocument.
        If gDruckerSIEMI Is "" Then gDruckerSIEMI = tmpPrinter.PrinterSettings.PrinterName

        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
            Me.ComboInstalledPrinters.Items.Add(pkInstalledPrinters)
            If pkInstalledPrinters = gDruckerSIEMI Then
                Me.ComboInstalledPrinters.SelectedIndex = i
            End If
        Next i
        ' No match: reset the global to the default printer and search again.
        If Me.ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = tmpPrinter.PrinterSettings.PrinterName
            For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
                pkInstalledPrinters = PrinterSettings.InstalledPrinters.Item(i)
                If pkInstalledPrinters = gDruckerSIEMI Then
                    Me.ComboInstalledPrinters.SelectedIndex = i
                End If
            Next i
            ' Only if even the default is missing is the first printer taken; an empty list leaves
            ' nothing selected.
            If Me.ComboInstalledPrinters.SelectedIndex < 0 AndAlso Me.ComboInstalledPrinters.Items.Count > 0 Then
                Me.ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
        tmpPrinter.Dispose()

    End Sub

    ''' <summary>
    ''' Every change of selection writes the trimmed printer name to the global gDruckerSIEMI, so
    ''' the choice outlives this form.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        Dim SelectedPrinter As [String]
        SelectedPrinter = Me.ComboInstalledPrinters.Text.Trim()
        gDruckerSIEMI = SelectedPrinter
        Exit Sub
    End Sub
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneZahlungsziel.Enter
        ' The call is resolved at run time on the sender and selects the whole payment term when
        ' the field gains focus.
        sender.selectAll()
    End Sub
    ''' <summary>
    ''' The date handlers treat the text as a two-digit day at 0, a two-digit month at 3 and a
    ''' four-digit year at 6, with separators at 2 and 5; entering selects the day.
    ''' </summary>
    Private Sub DtpVonDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Enter

        Me.DtpVonDat.SelectionStart = 0
        Me.DtpVonDat.SelectionLength = 2

    End Sub

    Private Sub DtpVonDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpVonDat.Leave

        ' An invalid date is replaced by gBeginnGeschaeftsJahr, and focus is pulled back with a
        ' beep.
        If Not IsDate(Me.DtpVonDat.Value) Then
            Me.DtpVonDat.Value = gBeginnGeschaeftsJahr
            Me.DtpVonDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Moves the selection between day, month and year: Left at the start wraps to the year, Right
    ''' at position 10 wraps to the day, and other keys advance once a part is typed, e.g. the caret
    ''' at 2 with a digit in the first place jumps to the month.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Left Then
            If Me.DtpVonDat.SelectionStart = 0 Then
                Me.DtpVonDat.SelectionStart = 6
                Me.DtpVonDat.SelectionLength = 10
            End If
        Else
            If e.KeyCode = System.Windows.Forms.Keys.Right Then
                If Me.DtpVonDat.SelectionStart = 10 Then
                    Me.DtpVonDat.SelectionStart = 0
                    Me.DtpVonDat.SelectionLength = 2
                ElseIf Me.DtpVonDat.SelectionStart = 3 Then
                    Me.DtpVonDat.SelectionLength = 2
                ElseIf Me.DtpVonDat.SelectionStart = 6 Then
                    Me.DtpVonDat.SelectionLength = 4
                End If
            Else
                If Me.DtpVonDat.SelectionStart = 0 Then
                    Me.DtpVonDat.SelectionLength = 2
                ElseIf Me.DtpVonDat.SelectionStart = 2 Then
                    If IsNumeric(Mid((Me.DtpVonDat.Text), 1, 1)) Then
                        Me.DtpVonDat.SelectionStart = 3
                        Me.DtpVonDat.SelectionLength = 2
                    End If
                ElseIf Me.DtpVonDat.SelectionStart = 3 Then
                    Me.DtpVonDat.SelectionLength = 2
                Else
                    If Me.DtpVonDat.SelectionStart = 5 Then
                        ' The fourth character is the first month digit; a digit there means the
                        ' month is typed and the year is selected next.
                        If IsNumeric(Mid((Me.DtpVonDat.Text), 4, 1)) Then
                            Me.DtpVonDat.SelectionStart = 6
                            Me.DtpVonDat.SelectionLength = 4
                        End If
                    Else
                        If Me.DtpVonDat.SelectionStart = 6 Then
                            Me.DtpVonDat.SelectionStart = 6
                            Me.DtpVonDat.SelectionLength = 4
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DtpVonDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick

        ' After a click has placed the selection, intLastField stays 4 until a Leave handler
        ' records another tab index, so further clicks keep the caret where the user clicked.
        If intLastField = 4 Then Exit Sub

        ' Maps the click position to a date part: 0 to 2 select the day, 3 and 4 the month, 5
        ' onward the year; position 2 is already caught by the first branch.
        If Me.DtpVonDat.SelectionStart = 0 Or Me.DtpVonDat.SelectionStart = 1 Or Me.DtpVonDat.SelectionStart = 2 Then

            Me.DtpVonDat.SelectionStart = 0
            Me.DtpVonDat.SelectionLength = 2
        ElseIf Me.DtpVonDat.SelectionStart = 2 Or Me.DtpVonDat.SelectionStart = 3 Or Me.DtpVonDat.SelectionStart = 4 Then
            Me.DtpVonDat.SelectionStart = 3
            Me.DtpVonDat.SelectionLength = 2
        ElseIf Me.DtpVonDat.SelectionStart >= 5 Then
            Me.DtpVonDat.SelectionStart = 6
            Me.DtpVonDat.SelectionLength = 4
        End If

        intLastField = 4
    End Sub
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.AfterEnterEditMode
        ' Selects the whole printer name when the combo enters edit mode, so typing replaces it.
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    ''' <summary>
    ''' Shared Leave handler: stores the tab index so TextMarkieren and the date click handler know
    ''' where focus came from.
    ''' </summary>
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKommentar.Leave, CbDirekt.Leave, UneZahlungsziel.Leave
        intLastField = sender.tabindex
    End Sub
    Private Sub UneZahlungsziel_MauseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneZahlungsziel.MouseClick
        TextMarkieren(sender)

    End Sub

    ''' <summary>
    ''' Selects all text of the numeric editor only when intLastField differs from its tab index,
    ''' i.e. on the first click after focus came from another field; later clicks place the caret
    ''' normally because intLastField now equals that tab index.
    ''' </summary>
    Private Sub TextMarkieren(ByVal sender As Object)
        Dim ob As Infragistics.Win.UltraWinEditors.UltraNumericEditor
        If intLastField <> sender.tabindex Then
            If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then


                ob = DirectCast(sender, Infragistics.Win.UltraWinEditors.UltraNumericEditor)
                If Not ob Is Nothing Then
                    ob.Editor.SelectionStart = 0
                    ob.Editor.SelectionLength = ob.Editor.TextLength
                End If

            End If
            intLastField = sender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Passes this form's title to MdiFensterDarstellen on the IFormAction found above it; a
    ''' NotImplementedException from that call is shown as a message.
    ''' </summary>
    Private Sub FrmAusFakMahn_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch eX As NotImplementedException
            MsgBox(eX.Message, MsgBoxStyle.Information, "SIEMI")
            Exit Sub
        End Try

    End Sub

    'Diese Funktion benötigt man, um die Eltern vom Formularcontrol zu finden, da
    'die Eigenschaft Me.Parent des Mdi-Childs Nothing ist.
    Private Overloads Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As IFormAction
        ' The result comes from the topmost control of the Parent chain: whenever a parent exists,
        ' res is overwritten with the parent's answer, so the method returns that root if it
        ' implements IFormAction and Nothing otherwise.
        Dim res As IFormAction = Nothing
        If TypeOf ctrl Is IFormAction Then
            res = ctrl
        End If
        If Not ctrl.Parent Is Nothing Then
            res = Me.GetMIDParent(ctrl.Parent)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Fills the department box with the department names of company gFirma after an empty first
    ''' entry meaning all departments; null names are skipped, and BtnOK turns the chosen name back
    ''' into an id.
    ''' </summary>
    Private Sub PopulateAbteilungen()
        Dim mykonnection As New SqlClient.SqlConnection
        Dim mycommand As New SqlClient.SqlCommand()
        Dim myDBreader As SqlDataReader
        Dim strSQL As String

        strSQL = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
        mykonnection.ConnectionString = myConnectionString

        mykonnection.Open()
        Try
            mycommand.Connection = mykonnection
            mycommand.CommandText = strSQL
            mycommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myDBreader = mycommand.ExecuteReader()
            Me.CmbAbteilung.Items.Clear()
            Me.CmbAbteilung.Items.Add("")
            While myDBreader.Read()
                If Not myDBreader.IsDBNull(0) Then Me.CmbAbteilung.Items.Add(myDBreader.GetString(0))
            End While
            myDBreader.Close()
        Catch myerror As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & myerror.Message)
        End Try
        mycommand.Dispose()
        mykonnection.Close()
    End Sub

    'Datenfunktionen
    Private Sub BtnProGru_Click(sender As Object, e As EventArgs) Handles BtnProGru.Click

        ' Encodes the current list into a position string, lets the group dialog edit it and, on
        ' OK, rebuilds the list box from the returned string; on cancel the list stays as it was.
        Cursor.Current = Cursors.AppStarting
        strProGru = ProjektGruppenZuString()
        Dim frmProjGru As New Common.FrmProjektGruppen With {
            .strPProGru = strProGru
        }
        Cursor.Current = Cursors.Default
        If frmProjGru.ShowDialog(Me) = DialogResult.OK Then
            strProGru = frmProjGru.strPProGru
            ProjektGruppenLesen(strProGru)
            Me.LbProjektGruppen.Refresh()
        End If
        frmProjGru.Dispose()
    End Sub

    Private Sub BtnAdrGru_Click(sender As Object, e As EventArgs) Handles BtnAdrGru.Click
        ' Same round trip for address groups; the search key passed to the dialog is empty.
        Cursor.Current = Cursors.AppStarting
        strAdrGru = AdressGruppenZuString()
        Dim frmAdressGru As New Common.FrmAdressgruppen With {
            .strPAdrgru = strAdrGru,
            .strPSuchschluessel = ""
        }
        Cursor.Current = Cursors.Default
        If frmAdressGru.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru = frmAdressGru.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            Me.LLbAdressgruppen.Refresh()
        End If
        frmAdressGru.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the readable address-group list for the criteria line; each entry loses its first
    ''' four characters, the code and tab added by AdressGruppenLesen, so entries 05X(tab)Kunden and
    ''' 07Y(tab)Lieferanten give Adressgruppe(n): Kunden / Lieferanten.
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String

        Dim i As Integer
        Dim strAdressgrp As String
        Dim strZ As String

        strZ = ""
        If Me.LLbAdressgruppen.Items.Count > 0 Then
            For i = 0 To (Me.LLbAdressgruppen.Items.Count - 1)
                strAdressgrp = CType(Me.LLbAdressgruppen.Items.Item(i), String)
                If strZ.Length > 0 Then
                    strZ = strZ & " / " & Mid(strAdressgrp, 5, CType(strAdressgrp.Length - 4, Integer))
                Else
                    strZ = strZ & "Adressgruppe(n): " & Mid(strAdressgrp, 5, CType(strAdressgrp.Length - 4, Integer))
                End If
            Next i
        End If
        Return strZ

    End Function
    ''' <summary>
    ''' Same as AdressGruppenAnzeige for project groups, prefixed with gProjektBezeichnungMZ.
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String

        Dim i As Integer
        Dim strProjektgrp As String
        Dim strZ As String

        strZ = ""
        If Me.LbProjektGruppen.Items.Count > 0 Then
            For i = 0 To (Me.LbProjektGruppen.Items.Count - 1)
                strProjektgrp = CType(Me.LbProjektGruppen.Items.Item(i), String)
                If strZ.Length > 0 Then
                    strZ = strZ & " / " & Mid(strProjektgrp, 5, CType(strProjektgrp.Length - 4, Integer))
                Else
                    strZ = strZ & gProjektBezeichnungMZ & ": " & Mid(strProjektgrp, 5, CType(strProjektgrp.Length - 4, Integer))
                End If
            Next i
        End If
        Return strZ
    End Function

    ''' <summary>
    ''' Rebuilds the project-group list from a position string: ProjektGruppenReturn turns it into
    ''' the code list for the IN clause, and each matching group of the company becomes an entry
    ''' Code(tab)Beschreibung in code order; no codes clears the list.
    ''' </summary>
    Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
        Dim myConnection As New SqlClient.SqlConnection()
        Dim myCommand As New SqlClient.SqlCommand()
        Dim myDBReader As SqlDataReader
        Dim strSQL As String
        Dim strCodes As String
        Dim strProGrp As String

        strCodes = ""
        ' An empty string is replaced by the empty template from LeereProjektgruppe before
        ' conversion.
        If strProjektGruppen Is "" Then strProjektGruppen = LeereProjektgruppe()
        If strProjektGruppen IsNot "" Then
            strCodes = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If
        If strCodes IsNot "" Then
            strSQL = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            strSQL = strSQL & "FirmaID = @FirmaId  and Code In (" & strCodes & ") Order By Code"
            myConnection.ConnectionString = myConnectionString

            myConnection.Open()
            'Daten einlesen

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myDBReader = myCommand.ExecuteReader
                Me.LbProjektGruppen.Items.Clear()
                While myDBReader.Read()
                    strProGrp = myDBReader.GetString(1)
                    strProGrp = strProGrp & Chr(9)
                    strProGrp = strProGrp & myDBReader.GetString(2)
                    Me.LbProjektGruppen.Items.Add(strProGrp)
                End While
                myDBReader.Close()
            Catch myerror As SqlException
                MsgBox(myerror.Message)
            Finally
                myCommand.Dispose()
                myConnection.Close()
            End Try
        Else
            Me.LbProjektGruppen.Items.Clear()
        End If
        ' Dispose and Close run again after the Finally block and also cover the branch that never
        ' opened the connection.
        myCommand.Dispose()
        myConnection.Close()

    End Sub

    ''' <summary>
    ''' Encodes the list box into a position string: each entry starts with its position as two
    ''' digits followed by one marker character, which is written into the template from
    ''' LeereProjektgruppe at that position.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String

        Dim i As Integer
        Dim StringLZW As String
        Dim i2 As Integer
        Dim strStelle As String

        StringLZW = LeereProjektgruppe()
        i2 = 0
        strStelle = ""
        For i = 0 To (Me.LbProjektGruppen.Items.Count - 1)
            If Not Me.LbProjektGruppen.Items.Item(i) = "" Then
                i2 = CInt(Strings.Left(CType(Me.LbProjektGruppen.Items.Item(i), String), 2))
                strStelle = Mid(CType(Me.LbProjektGruppen.Items.Item(i), String), 3, 1)
            End If
            ' Left(i2 - 1) + marker + Right(40 - i2) keeps a 40-character template at 40; for an
            ' entry starting 05X, i2 = 5 gives 4 + 1 + 35 characters with X in place 5. An empty
            ' entry reapplies the previous entry's position and marker.
            StringLZW = Strings.Left(StringLZW, i2 - 1) & strStelle & Strings.Right(StringLZW, 40 - i2)
        Next i
        Return StringLZW
    End Function
    ''' <summary>
    ''' Same encoding as ProjektGruppenZuString for address groups, starting from LeereAdressgruppe.
    ''' </summary>
    Private Function AdressGruppenZuString() As String

        Dim i As Integer
        Dim StringLZW As String
        Dim i2 As Integer
        Dim strStelle As String

        StringLZW = LeereAdressgruppe()
        i2 = 0
        strStelle = ""
        For i = 0 To (Me.LLbAdressgruppen.Items.Count - 1)
            If Not Me.LLbAdressgruppen.Items.Item(i) = "" Then
                'Gruppe Leerzeichen Loeschstatus
                i2 = CInt(Strings.Left(CType(Me.LLbAdressgruppen.Items.Item(i), String), 2))
                strStelle = Mid(CType(Me.LLbAdressgruppen.Items.Item(i), String), 3, 1)
            End If
            ' The right part is cut at 60 - i2, so a 60-character template keeps its length; i2 =
            ' 12 gives 11 + 1 + 48.
            StringLZW = Strings.Left(StringLZW, i2 - 1) & strStelle & Strings.Right(StringLZW, 60 - i2)
        Next i
        Return StringLZW
    End Function
    ''' <summary>
    ''' Rebuilds the address-group list from a position string; it reuses ProjektGruppenReturn for
    ''' the code list and reads mAdressenGruppen of the company, again as Code(tab)Beschreibung
    ''' entries in code order.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)
        Dim myConnection As New SqlClient.SqlConnection()
        Dim myCommand As New SqlClient.SqlCommand()
        Dim myDBReader As SqlDataReader
        Dim strSQL As String
        Dim strCodes As String
        Dim strAdrGrp As String

        strCodes = ""
        If strAdressGruppen Is "" Then strAdressGruppen = LeereAdressgruppe()
        If strAdressGruppen IsNot "" Then
            strCodes = ProjektGruppenReturn(strAdressGruppen.Trim)
        End If
        If strCodes IsNot "" Then
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL = strSQL & "FirmaID = @FirmaId and Code In (" & strCodes & ") Order By Code"
            myConnection.ConnectionString = myConnectionString

            myConnection.Open()
            'Daten einlesen

            Try
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myDBReader = myCommand.ExecuteReader
                Me.LLbAdressgruppen.Items.Clear()
                While myDBReader.Read()
                    strAdrGrp = myDBReader.GetString(1)
                    strAdrGrp = strAdrGrp & Chr(9)
                    strAdrGrp = strAdrGrp & myDBReader.GetString(2)
                    Me.LLbAdressgruppen.Items.Add(strAdrGrp)
                End While
                myDBReader.Close()
            Catch myerror As SqlException
                MsgBox(myerror.Message)
            Finally
                myCommand.Dispose()
                myConnection.Close()
            End Try
        Else
            Me.LLbAdressgruppen.Items.Clear()
        End If
        myCommand.Dispose()
        myConnection.Close()

    End Sub
End Class
