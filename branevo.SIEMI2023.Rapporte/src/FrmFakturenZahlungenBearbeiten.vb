' Edits one row of the mRechnung table whose FakturenArt is 3, 4, 5 or 6, either updating an
' existing row (intFakturenId > 0) or inserting a new one under the number in UneFakNr. A caller
' prepares the form with DatenNeu (blank entry, loads the bank list) or DatenLesen (loads a row),
' and may call TotalLesen to sum the type 1 and 2 rows of the same FakturenNummer into the
' dblFakturen* fields. MWSTBerechnen then scales those summed tax amounts to the amount in
' UneAnzahl. BtnSpeichern_Click reads the controls, turns the checked box into FakturenArt and a
' sign, writes the row, and closes with DialogResult.OK. The remaining handlers keep the check
' boxes exclusive, validate the combo boxes and manage text selection in the input fields.
Imports System
Imports System.Math
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Convert
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools


Public Class FrmFakturenZahlungenBearbeiten
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by the caller before saving: a value above zero makes BtnSpeichern_Click run an UPDATE
    ''' of that row, while zero or less makes it INSERT a new row.
    ''' </summary>
    Public intFakturenId As Integer
    ''' <summary>
    ''' Text that Ctrl+W in the comment box restores; the caller fills it, and nothing in this class
    ''' assigns it.
    ''' </summary>
    Public strKommentarLast As String
    ''' <summary>
    ''' These totals are filled only by TotalLesen, as sums over the type 1 and 2 rows of one
    ''' FakturenNummer. MWSTBerechnen uses them as the base for its ratios, so they stay zero and
    ''' give zero tax until TotalLesen has run.
    ''' </summary>
    Private dblFakturenBetragFW As Double
    Private dblFakturenBetrag As Double
    Private dblFakturenMwst1 As Double
    Private dblFakturenMwst2 As Double
    Private dblFakturenMwst3 As Double
    Private dblFakturenMwst6 As Double
    Private dblFakturenMwst7 As Double
    Private dblFakturenMwst9 As Double
    ''' <summary>
    ''' Holds the type of the last row read by DatenLesen or TotalLesen; when a row's column is
    ''' NULL, the value from the previous row carries over.
    ''' </summary>
    Private chrFakturenArt As Char
    ''' <summary>
    ''' Text of the bank entry whose BankFlag is "1", built by PopulateBanken; DatenNeu puts it into
    ''' CmbBanken as the preselected bank.
    ''' </summary>
    Private strBankDefault As String
    ''' <summary>
    ''' Shared between DatenLesen (read from the row, or today if NULL) and BtnSpeichern_Click
    ''' (taken from DtpFakDat before writing).
    ''' </summary>
    Private dtFakDatum As Date
    ''' <summary>
    ''' Tab index of the control left last. The MouseClick handlers compare against it so that only
    ''' the first click after arriving selects text; DtpFakDat_MouseClick stores the fixed marker 5
    ''' instead.
    ''' </summary>
    Dim intLastField As Integer = 0

    ''' <summary>
    ''' Load sets colours, status bar widths and the currency list. The bank list is loaded only
    ''' through DatenNeu, so the bank lookup in DatenLesen finds a match only if PopulateBanken has
    ''' already filled CmbBanken.
    ''' </summary>
    Private Sub FrmFakturenZahlungenBearbeiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The shared colour array is read as alpha, red, green, blue, in that order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ToolStripStatusLabel1.Width = Me.Width / 6
        ' The middle label gets four sixths of the width less 18, and the outer labels one sixth
        ' each; a 600-pixel form gives 100, 382 and 100.
        ToolStripStatusLabel2.Width = Math.Round((Me.Width / 6) * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6

        PopulateWaehrung()
    End Sub

    Private Sub FrmFakturenZahlungenBearbeiten_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' Cancel leaves the database untouched.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Saving checks the bank, resolves bank and currency ids, recomputes the tax fields, reads all
    ''' amounts, and applies the sign and type from the check boxes. It then writes the row and
    ''' closes with OK. An SQL error shows a message and leaves the form open.
    ''' </summary>
    Private Sub BtnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSpeichern.Click
        Windows.Forms.Cursor.Current = Cursors.AppStarting
        Dim strSQL As String
        ' The current time as text is what is sent as UpdatedDate in both the UPDATE and the
        ' INSERT.
        Dim strDate As String = CStr(Now())
        dtFakDatum = CDate(DtpFakDat.Value)
        Dim intFakNr As Integer = CInt(UneFakNr.Value)
        Dim intWaehrung As Integer
        Dim intGeldKonto As Integer
        Dim strArt As String
        ' A bank is mandatory; with no selected item, nothing is written and the form stays open.
        If CmbBanken.SelectedIndex = -1 Then
            MsgBox("Bitte Geldkonto angeben!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
            Exit Sub
        Else
            ' PopulateBanken starts every entry with BankCode, so the first three characters are
            ' parsed as the code and BankIdLesen turns it into the id stored as BankId.
            intGeldKonto = BankIdLesen(FncInteger(Mid(CmbBanken.Text, 1, 3)))
        End If

        ' Index 0 is always gLeitWaehrung, because PopulateWaehrung adds it first. Empty text,
        ' index 0, or text not in the list (index -1) all store the lead currency's id.
        If CmbWaehrung.Text.Trim.Length = 0 Or CmbWaehrung.SelectedIndex <= 0 Then
            intWaehrung = WaehrungIdLesen(gLeitWaehrung)
        Else
            intWaehrung = WaehrungIdLesen(CmbWaehrung.Text)
        End If
        ' Runs before the amounts are read, so the tax controls are rescaled to the current
        ' UneAnzahl from the totals of TotalLesen. Any tax amount typed by hand is overwritten at
        ' this point.
        MWSTBerechnen()
        ' These locals hide the class fields of the same names, so the sign changes below affect
        ' only the values written, not the totals MWSTBerechnen works from.
        Dim dblFakturenBetrag As Double
        Dim dblFakturenBetragFW As Double
        Dim dblFakturenMwst1 As Double
        Dim dblFakturenMwst2 As Double
        Dim dblFakturenMwst3 As Double
        Dim dblFakturenMwst6 As Double
        Dim dblFakturenMwst7 As Double
        Dim dblFakturenMwst9 As Double

        ' On a NotFiniteNumberException every amount becomes zero and a message is shown. Saving
        ' still continues with those zeros.
        Try
            dblFakturenBetrag = CDbl(UneAnzahl.Value)
            dblFakturenBetragFW = CDbl(UneAnzahlFW.Value)
            dblFakturenMwst1 = CDbl(UneMWST1.Value)
            dblFakturenMwst2 = CDbl(UneMWST2.Value)
            dblFakturenMwst3 = CDbl(UneMWST3.Value)
            dblFakturenMwst6 = CDbl(UneMWST6.Value)
            dblFakturenMwst7 = CDbl(UneMWST7.Value)
            dblFakturenMwst9 = CDbl(UneMWST9.Value)
        Catch ex0 As NotFiniteNumberException
            dblFakturenBetrag = 0
            dblFakturenBetragFW = 0
            dblFakturenMwst1 = 0
            dblFakturenMwst2 = 0
            dblFakturenMwst3 = 0
            dblFakturenMwst6 = 0
            dblFakturenMwst7 = 0
            dblFakturenMwst9 = 0
            MsgBox("Fehler in den Zahlen: " & ex0.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
        End Try

        ' Only a non-zero UneFakNr is required; amounts may be zero.
        If DatenUeberpruefung() Then
            ' Sign rule: types 3 (CbAbzuege) and 6 are stored negative, and 4 and 5 positive.
            ' Entering 100 with CbAbzuege stores -100; DatenLesen later sees type 3 with a
            ' negative amount and shows 100 with CbAbzuege checked again.
            If CbAbzuege.Checked Then
                strArt = "3"
                dblFakturenBetrag = -dblFakturenBetrag
                dblFakturenBetragFW = -dblFakturenBetragFW
                dblFakturenMwst1 = -dblFakturenMwst1
                dblFakturenMwst2 = -dblFakturenMwst2
                dblFakturenMwst3 = -dblFakturenMwst3
                dblFakturenMwst6 = -dblFakturenMwst6
                dblFakturenMwst7 = -dblFakturenMwst7
                dblFakturenMwst9 = -dblFakturenMwst9
            ElseIf CbGutschrift.Checked Then
                strArt = "4"
            ElseIf CbAuszahlung.Checked Then
                strArt = "5"
            ElseIf CbGutschriftKunde.Checked Then
                strArt = "6"
                dblFakturenBetrag = -dblFakturenBetrag
                dblFakturenBetragFW = -dblFakturenBetragFW
                dblFakturenMwst1 = -dblFakturenMwst1
                dblFakturenMwst2 = -dblFakturenMwst2
                dblFakturenMwst3 = -dblFakturenMwst3
                dblFakturenMwst6 = -dblFakturenMwst6
                dblFakturenMwst7 = -dblFakturenMwst7
                dblFakturenMwst9 = -dblFakturenMwst9
            Else
                strArt = "3"
            End If
            ' The UPDATE keeps FakturenNummer and ProjekteId of the existing row and sets MWSTB4
            ' to zero.
            If intFakturenId > 0 Then
                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                strSQL = "UPDATE mRechnung Set FakturenDatum = @FakturenDatum, "
                strSQL = strSQL & " FakturenText = @FakturenText ,"
                strSQL = strSQL & " FakturenBetrag = @FakturenBetrag,"
                strSQL = strSQL & " FakturenBetragFW = @FakturenBetragFW,"
                strSQL = strSQL & " WaehrungId = @WaehrungId,"
                strSQL = strSQL & " MWSTB1 = @MWSTB1,"
                strSQL = strSQL & " MWSTB2 = @MWSTB2,"
                strSQL = strSQL & " MWSTB3 = @MWSTB3,"
                strSQL = strSQL & " MWSTB4 = @MWSTB4,"
                strSQL = strSQL & " MWSTB6 = @MWSTB6,"
                strSQL = strSQL & " MWSTB7 = @MWSTB7,"
                strSQL = strSQL & " MWSTB9 = @MWSTB9,"
                strSQL = strSQL & " BankId = @BankId,"
                strSQL = strSQL & " Kommentar = @Kommentar,"
                strSQL = strSQL & " FakturenArt = @FakturenArt,"
                strSQL = strSQL & " UpdatedBy = @UpdatedBy,"
                strSQL = strSQL & " UpdatedDate = @UpdatedDate "
                strSQL = strSQL & " Where FakturenId = @FakturenId "
                Try
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    ' The source-column names given to each parameter matter only for data
                    ' adapters; for this direct ExecuteNonQuery, just the name, type and value are
                    ' used.
                    myCommand.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = dtFakDatum
                    myCommand.Parameters.Add("@FakturenText", SqlDbType.VarChar, 50, "FakturenText").Value = FncText(TxtBezeichnung.Text.Trim)
                    myCommand.Parameters.Add("@FakturenBetrag", SqlDbType.Float, 8, "FakturenBetrag").Value = dblFakturenBetrag
                    myCommand.Parameters.Add("@FakturenBetragFW", SqlDbType.Float, 8, "FakturenBetragFW").Value = dblFakturenBetragFW
                    myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrung
                    myCommand.Parameters.Add("@MWSTB1", SqlDbType.Float, 8, "MWSTB1").Value = dblFakturenMwst1
                    myCommand.Parameters.Add("@MWSTB2", SqlDbType.Float, 8, "MWSTB2").Value = dblFakturenMwst2
                    myCommand.Parameters.Add("@MWSTB3", SqlDbType.Float, 8, "MWSTB3").Value = dblFakturenMwst3
                    myCommand.Parameters.Add("@MWSTB4", SqlDbType.Float, 8, "MWSTB4").Value = 0
                    myCommand.Parameters.Add("@MWSTB6", SqlDbType.Float, 8, "MWSTB6").Value = dblFakturenMwst6
                    myCommand.Parameters.Add("@MWSTB7", SqlDbType.Float, 8, "MWSTB7").Value = dblFakturenMwst7
                    myCommand.Parameters.Add("@MWSTB9", SqlDbType.Float, 8, "MWSTB9").Value = dblFakturenMwst9
                    myCommand.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intGeldKonto
                    myCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 255, "Kommentar").Value = TxtKommentar.Text.Trim
                    myCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = strArt
                    myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDate
                    myCommand.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").Value = intFakturenId
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Updaten der Leistung: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    myConnection.Close()
                    myConnection.Dispose()
                    Exit Sub
                End Try
                myConnection.Close()
                myConnection.Dispose()
            Else
                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand
                Dim intProjektId As Integer
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                ' A new row takes its ProjekteId from the type 1 or 2 rows of the same
                ' FakturenNummer. With several such rows, the last non-NULL value read wins; with
                ' none, 0 is stored.
                strSQL = "Select ProjekteId "
                strSQL = strSQL & " From mRechnung where FakturenNummer = @FakturenNummer1 "
                strSQL = strSQL & " AND (FakturenArt = '1' or FakturenArt = '2')"
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@FakturenNummer1", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                ' The same command object is reused for the INSERT below, so its parameter list
                ' keeps @FakturenNummer1 next to the new parameters; the names differ, so they do
                ' not clash.
                Dim myReader As SqlDataReader = myCommand.ExecuteReader
                intProjektId = 0
                Try
                    While myReader.Read
                        If Not myReader.IsDBNull(0) Then intProjektId = myReader.GetInt32(0)
                    End While
                    myReader.Close()
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fakturaangaben konnten nicht gelesen werden: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                End Try

                ' The INSERT sets FakturenNummer and ProjekteId, which the UPDATE branch leaves
                ' unchanged.
                strSQL = "Insert Into mRechnung (FakturenNummer, FakturenDatum, FakturenBetrag, ProjekteId, MWSTB1, MWSTB2, MWSTB3,MWSTB6, MWSTB7, MWSTB9, DatumVon, DatumBis, WaehrungId, FakturenBetragFW, FakturenArt, UpdatedBy, UpdatedDate, FakturenText, Kommentar, BankId)"
                strSQL = strSQL & " Values(@FakturenNummer, @FakturenDatum, @FakturenBetrag, @ProjekteId, @MWSTB1, @MWSTB2, @MWSTB3,@MWSTB6, @MWSTB7, @MWSTB9, @DatumVon, @DatumBis, @WaehrungId, @FakturenBetragFW, @FakturenArt, @UpdatedBy, @UpdatedDate, @FakturenText, @Kommentar, @BankId)"
                Try
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = CInt(UneFakNr.Value)
                    myCommand.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = dtFakDatum
                    myCommand.Parameters.Add("@FakturenBetrag", SqlDbType.Float, 8, "FakturenBetrag").Value = dblFakturenBetrag
                    myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjektId
                    myCommand.Parameters.Add("@MWSTB1", SqlDbType.Float, 8, "MWSTB1").Value = dblFakturenMwst1
                    myCommand.Parameters.Add("@MWSTB2", SqlDbType.Float, 8, "MWSTB2").Value = dblFakturenMwst2
                    myCommand.Parameters.Add("@MWSTB3", SqlDbType.Float, 8, "MWSTB3").Value = dblFakturenMwst3
                    myCommand.Parameters.Add("@MWSTB4", SqlDbType.Float, 8, "MWSTB4").Value = 0
                    myCommand.Parameters.Add("@MWSTB6", SqlDbType.Float, 8, "MWSTB6").Value = dblFakturenMwst6
                    myCommand.Parameters.Add("@MWSTB7", SqlDbType.Float, 8, "MWSTB7").Value = dblFakturenMwst7
                    myCommand.Parameters.Add("@MWSTB9", SqlDbType.Float, 8, "MWSTB9").Value = dblFakturenMwst9
                    ' DatumVon and DatumBis both receive the single payment date, formatted as
                    ' text by DatumInTTMMJJ.
                    myCommand.Parameters.Add("@DatumVon", SqlDbType.VarChar, 0, "DatumVon").Value = DatumInTTMMJJ(dtFakDatum)
                    myCommand.Parameters.Add("@DatumBis", SqlDbType.VarChar, 0, "DatumBis").Value = DatumInTTMMJJ(dtFakDatum)
                    myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrung
                    myCommand.Parameters.Add("@FakturenBetragFW", SqlDbType.Float, 8, "FakturenBetragFW").Value = dblFakturenBetragFW
                    myCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = strArt
                    myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strDate
                    myCommand.Parameters.Add("@FakturenText", SqlDbType.VarChar, 50, "FakturenText").Value = FncText(TxtBezeichnung.Text.Trim)
                    myCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 255, "Kommentar").Value = TxtKommentar.Text.Trim
                    myCommand.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intGeldKonto
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Schreiben in Rechnung: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                    myConnection.Close()
                    Exit Sub
                End Try
                myConnection.Close()
            End If
            ' Reached only after a successful write; the caller sees OK and can reload its data.
            Me.Close()
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Prepares a blank entry: reloads the bank list, selects the default bank, clears the amounts
    ''' and check boxes, and sets today's date and the lead currency. UneFakNr and intFakturenId are
    ''' not touched, so the caller sets them.
    ''' </summary>
    Public Sub DatenNeu()
        PopulateBanken()
        UneAnzahl.Value = 0
        UneAnzahlFW.Value = 0
        CbAbzuege.Checked = False
        CbGutschrift.Checked = False
        CbAuszahlung.Checked = False
        CbGutschriftKunde.Checked = False
        TxtBezeichnung.Text = ""
        ' strBankDefault was just set by PopulateBanken; it is empty if no bank has BankFlag "1".
        CmbBanken.Text = strBankDefault
        TxtKommentar.Text = ""
        UneMWST1.Value = 0
        UneMWST2.Value = 0
        UneMWST3.Value = 0
        UneMWST6.Value = 0
        UneMWST7.Value = 0
        UneMWST9.Value = 0
        DtpFakDat.Value = Date.Today
        CmbWaehrung.Text = gLeitWaehrung
    End Sub

    ''' <summary>
    ''' Loads the row with the given FakturenId into the controls, and maps its FakturenArt and sign
    ''' back to the check boxes, undoing the negation done on save. It does not set intFakturenId;
    ''' the caller must do that for the save to become an UPDATE.
    ''' </summary>
    Public Sub DatenLesen(ByVal intFakId As Integer)
        Dim strSQL As String
        Dim intFakuWaehrung As Integer
        Dim intKontoNummer As Integer
        Dim dblAnzahl As Double
        Dim dblAnzahlFW As Double


        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        ' The left outer join keeps rows without a bank: BankCode is then NULL, intKontoNummer
        ' stays 0, and the bank combo is cleared below.
        strSQL = "Select mRechnung.FakturenDatum, mRechnung.FakturenText, dBank.BankCode, mRechnung.FakturenBetrag, mRechnung.WaehrungId, mRechnung.FakturenBetragFW, mRechnung.FakturenArt, mRechnung.Kommentar "
        strSQL = strSQL & " From mRechnung left outer join dBank on mRechnung.Bankid = dBank.BankId"
        strSQL = strSQL & " where FakturenId = @FakturenId "
        myCommand.Connection = myConnection
        myCommand.CommandText = strSQL
        myCommand.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").Value = intFakId
        Dim myReader As SqlDataReader = myCommand.ExecuteReader
        intFakuWaehrung = 0
        intKontoNummer = 0
        dblAnzahl = 0
        dblAnzahlFW = 0
        Try
            While myReader.Read
                ' A NULL date is shown as today.
                If Not myReader.IsDBNull(0) Then
                    dtFakDatum = myReader.GetDateTime(0)
                Else
                    dtFakDatum = Date.Today
                End If
                If Not myReader.IsDBNull(1) Then TxtBezeichnung.Text = myReader.GetString(1)
                If Not myReader.IsDBNull(2) Then
                    intKontoNummer = myReader.GetInt32(2)
                End If
                If Not myReader.IsDBNull(3) Then
                    dblAnzahl = myReader.GetDouble(3)
                End If
                If Not myReader.IsDBNull(4) Then
                    intFakuWaehrung = myReader.GetInt32(4)
                Else
                    intFakuWaehrung = 0
                End If
                If Not myReader.IsDBNull(5) Then
                    dblAnzahlFW = myReader.GetDouble(5)
                End If
                If Not myReader.IsDBNull(6) Then
                    chrFakturenArt = CChar(myReader.GetString(6))
                End If
                If Not myReader.IsDBNull(7) Then
                    TxtKommentar.Text = myReader.GetString(7)
                End If
                ' Only a negative type 3 amount checks CbAbzuege and is shown as its absolute
                ' value. A positive type 3 amount falls into the last branch and is shown
                ' unchanged with no box checked.
                If chrFakturenArt = "3" And dblAnzahl < 0 Then
                    UneAnzahl.Value = -dblAnzahl
                    UneAnzahlFW.Value = -dblAnzahlFW
                    CbAbzuege.Checked = True
                    CbGutschrift.Checked = False
                    CbAuszahlung.Checked = False
                    CbGutschriftKunde.Checked = False
                ElseIf chrFakturenArt = "4" Then
                    UneAnzahl.Value = dblAnzahl
                    UneAnzahlFW.Value = dblAnzahlFW
                    CbGutschrift.Checked = True
                    CbAbzuege.Checked = False
                    CbAuszahlung.Checked = False
                    CbGutschriftKunde.Checked = False
                ElseIf chrFakturenArt = "5" Then
                    UneAnzahl.Value = dblAnzahl
                    UneAnzahlFW.Value = dblAnzahlFW
                    CbAuszahlung.Checked = True
                    CbGutschrift.Checked = False
                    CbAbzuege.Checked = False
                    CbGutschriftKunde.Checked = False
                ElseIf chrFakturenArt = "6" Then
                    ' Type 6 is negated whatever its stored sign, so a stored -80 is shown as 80.
                    UneAnzahl.Value = -dblAnzahl
                    UneAnzahlFW.Value = -dblAnzahlFW
                    CbAuszahlung.Checked = False
                    CbGutschrift.Checked = False
                    CbAbzuege.Checked = False
                    CbGutschriftKunde.Checked = True
                Else
                    UneAnzahl.Value = dblAnzahl
                    UneAnzahlFW.Value = dblAnzahlFW
                    CbAbzuege.Checked = False
                    CbGutschrift.Checked = False
                    CbAuszahlung.Checked = False
                    CbGutschriftKunde.Checked = False
                End If
            End While
            myReader.Close()
            myCommand.Dispose()
            ' Finds the list entry whose leading three characters parse to the stored BankCode and
            ' shows it. If none matches, the combo text is left as it was.
            If intKontoNummer > 0 Then
                Dim intI As Int16
                Dim strText As String
                For intI = 0 To CmbBanken.Items.Count - 1
                    strText = CmbBanken.Items.Item(intI).ToString
                    If FncInteger(Mid(strText, 1, 3)) = intKontoNummer Then
                        CmbBanken.Text = strText
                        Exit For
                    End If
                Next
            Else
                CmbBanken.Text = ""
            End If
            DtpFakDat.Value = dtFakDatum
            If DtpFakDat.Value <> dtFakDatum Then
                DtpFakDat.Value = dtFakDatum
            End If
            ' A missing currency id (0) is shown as the lead currency, the same fallback
            ' BankSpeichern uses when saving.
            If intFakuWaehrung > 0 Then
                CmbWaehrung.Text = WaehrungLesen(intFakuWaehrung)
            Else
                CmbWaehrung.Text = gLeitWaehrung
            End If


        Catch ex As NotFiniteNumberException
            MsgBox(ex.Message)
        End Try
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Sums all rows with the number in UneFakNr. Type 1 and 2 rows add to the dblFakturen* fields
    ''' and to the open amount. Type 3 and 4 rows subtract their stored amount from the open amount
    ''' only. Types 5 and 6 are ignored. With a type 1 row of 1000 and a type 4 row of 150, the open
    ''' amount is 850.
    ''' </summary>
    Public Sub TotalLesen()
        Dim intFakturenNummer As Integer = CInt(UneFakNr.Value)
        Dim dblAnzLeistung As Double
        Dim dblAnzLeistungFW As Double = 0
        Dim dblAnzahl As Double = 0
        Dim dblAnzahlFW As Double = 0
        ' The fields are reset here, so calling TotalLesen twice does not double the totals.
        dblFakturenBetrag = 0
        dblFakturenBetragFW = 0
        dblFakturenMwst1 = 0
        dblFakturenMwst2 = 0
        dblFakturenMwst3 = 0
        dblFakturenMwst6 = 0
        dblFakturenMwst7 = 0
        dblFakturenMwst9 = 0
        Dim dblMwst1, dblMwst2, dblMwst3, dblMwst6, dblMwst7, dblMwst9 As Double
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        strSQL = "Select FakturenNummer, FakturenBetrag, WaehrungId, FakturenBetragFW, FakturenArt, MWSTB1, MWSTB2, MWSTB3, MWSTB6, MWSTB7, MWSTB9 "
        strSQL = strSQL & " From mRechnung "
        strSQL = strSQL & " where FakturenNummer = @FakturenNummer "
        myCommand.Connection = myConnection
        myCommand.CommandText = strSQL
        myCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakturenNummer
        Dim myReader As SqlDataReader = myCommand.ExecuteReader
        Try
            While myReader.Read
                If Not myReader.IsDBNull(1) Then
                    dblAnzLeistung = myReader.GetDouble(1)
                Else
                    dblAnzLeistung = 0
                End If
                If Not myReader.IsDBNull(2) Then myReader.GetInt32(2)
                If Not myReader.IsDBNull(3) Then dblAnzLeistungFW = myReader.GetDouble(3)
                If Not myReader.IsDBNull(4) Then chrFakturenArt = CChar(myReader.GetString(4))
                If Not myReader.IsDBNull(5) Then
                    dblMwst1 = myReader.GetDouble(5)
                Else
                    dblMwst1 = 0
                End If
                If Not myReader.IsDBNull(6) Then
                    dblMwst2 = myReader.GetDouble(6)
                Else
                    dblMwst2 = 0
                End If
                If Not myReader.IsDBNull(7) Then
                    dblMwst3 = myReader.GetDouble(7)
                Else
                    dblMwst3 = 0
                End If
                If Not myReader.IsDBNull(8) Then
                    dblMwst6 = myReader.GetDouble(8)
                Else
                    dblMwst6 = 0
                End If
                If Not myReader.IsDBNull(9) Then
                    dblMwst7 = myReader.GetDouble(9)
                Else
                    dblMwst7 = 0
                End If
                If Not myReader.IsDBNull(10) Then
                    dblMwst9 = myReader.GetDouble(10)
                Else
                    dblMwst9 = 0
                End If
                If chrFakturenArt = "1" Or chrFakturenArt = "2" Then
                    dblFakturenBetrag += dblAnzLeistung
                    dblFakturenBetragFW += dblAnzLeistungFW
                    dblFakturenMwst1 += dblMwst1
                    dblFakturenMwst2 += dblMwst2
                    dblFakturenMwst3 += dblMwst3
                    dblFakturenMwst6 += dblMwst6
                    dblFakturenMwst7 += dblMwst7
                    dblFakturenMwst9 += dblMwst9
                    dblAnzahl += dblAnzLeistung
                    dblAnzahlFW += dblAnzLeistungFW
                ElseIf chrFakturenArt = "3" Or chrFakturenArt = "4" Then
                    dblAnzahl -= dblAnzLeistung
                    dblAnzahlFW -= dblAnzLeistungFW
                End If
            End While
            myReader.Close()
            myCommand.Dispose()
            ' The open amount is offered only when the user has not yet entered an amount; an
            ' existing value is kept.
            If UneAnzahl.Value = 0 Then
                UneAnzahl.Value = dblAnzahl
            End If
            ' Rescales the tax controls to UneAnzahl with the totals just summed.
            MWSTBerechnen()
        Catch myerror As DataException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Only a zero UneFakNr is rejected, with a message; any other number passes.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim blnValide As Boolean = True
        If UneFakNr.Value = 0 Then
            MsgBox("Fakturen-Nr. nicht zugelassen!", MsgBoxStyle.Critical)
            blnValide = False
        End If
        Return blnValide
    End Function
    ''' <summary>
    ''' Rebuilds the bank list for the current firm (gFirma). Each entry reads "BankCode  BankNummer
    ''' Bank" with two spaces between parts, and rows with a NULL BankCode are skipped. If several
    ''' rows have BankFlag "1", the last one read becomes the default.
    ''' </summary>
    Private Sub PopulateBanken()
        CmbBanken.Items.Clear()
        CmbBanken.Text = ""
        strBankDefault = ""
        Dim strSQL As String
        Dim strText As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        strSQL = "SELECT BankCode, BankNummer, Bank, BankFlag from dBank where FirmaId = @FirmaId "
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim myReader As SqlDataReader = myCommand.ExecuteReader
            While myReader.Read
                strText = ""
                If Not myReader.IsDBNull(0) Then
                    strText = CStr(myReader.GetInt32(0))
                    If Not myReader.IsDBNull(1) Then strText = strText & "  " & myReader.GetString(1)
                    If Not myReader.IsDBNull(2) Then strText = strText & "  " & myReader.GetString(2)
                    CmbBanken.Items.Add(strText)
                    If Not myReader.IsDBNull(3) Then If myReader.GetString(3) = "1" Then strBankDefault = strText
                End If
            End While

            myReader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
        myConnection.Close()
    End Sub
    ''' <summary>
    ''' Splits each tax total in the same ratio as the entered amount to the summed amount, rounded
    ''' to two places. With totals of 1000 and a tax of 77, an entry of 500 gives 38.5. If the
    ''' summed amount is zero (no type 1 or 2 rows, or TotalLesen not run), every tax control is set
    ''' to 0, which also avoids dividing by zero.
    ''' </summary>
    Private Sub MWSTBerechnen()
        If Math.Abs(dblFakturenBetrag) > 0 Then
            UneMWST1.Value = Math.Round(dblFakturenMwst1 / dblFakturenBetrag * UneAnzahl.Value, 2)
            UneMWST2.Value = Math.Round(dblFakturenMwst2 / dblFakturenBetrag * UneAnzahl.Value, 2)
            UneMWST3.Value = Math.Round(dblFakturenMwst3 / dblFakturenBetrag * UneAnzahl.Value, 2)
            UneMWST6.Value = Math.Round(dblFakturenMwst6 / dblFakturenBetrag * UneAnzahl.Value, 2)
            UneMWST7.Value = Math.Round(dblFakturenMwst7 / dblFakturenBetrag * UneAnzahl.Value, 2)
            UneMWST9.Value = Math.Round(dblFakturenMwst9 / dblFakturenBetrag * UneAnzahl.Value, 2)
        Else
            UneMWST1.Value = 0
            UneMWST2.Value = 0
            UneMWST3.Value = 0
            UneMWST6.Value = 0
            UneMWST7.Value = 0
            UneMWST9.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the totals and sets DialogResult to None so the form stays open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TotalLesen()
        Me.DialogResult = DialogResult.None
    End Sub

    ''' <summary>
    ''' The four type check boxes act as a group: checking one clears the others. Unchecking does
    ''' not check another, so all four may be off, which saves as a positive type 3.
    ''' </summary>
    Private Sub CbAbzuege_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbAbzuege.CheckedChanged
        If CbAbzuege.Checked Then
            CbGutschrift.Checked = False
            CbAuszahlung.Checked = False
            CbGutschriftKunde.Checked = False
        End If
    End Sub

    Private Sub CbGutschrift_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbGutschrift.CheckedChanged
        If CbGutschrift.Checked Then
            CbAbzuege.Checked = False
            CbAuszahlung.Checked = False
            CbGutschriftKunde.Checked = False
        End If
    End Sub

    Private Sub CbAuszahlung_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbAuszahlung.CheckedChanged
        If CbAuszahlung.Checked Then
            CbAbzuege.Checked = False
            CbGutschrift.Checked = False
            CbGutschriftKunde.Checked = False
        End If
    End Sub

    Private Sub CbGutschriftKunde_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbGutschriftKunde.CheckedChanged
        If CbGutschriftKunde.Checked Then
            CbAuszahlung.Checked = False
            CbAbzuege.Checked = False
            CbGutschrift.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+W replaces the comment with strKommentarLast.
    ''' </summary>
    Private Sub TxtKommentar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtKommentar.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control Then
            TxtKommentar.Clear()
            TxtKommentar.Text =
                strKommentarLast
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is always gLeitWaehrung; the codes of the firm's currencies with WaehrungFlag 0
    ''' follow. BtnSpeichern_Click and the Leave handler rely on index 0 being the lead currency.
    ''' </summary>
    Private Sub PopulateWaehrung()
        CmbWaehrung.Items.Clear()
        CmbWaehrung.Items.Add(gLeitWaehrung)
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        strSQL = "SELECT WaehrungId,Code,WaehrungFlag,Faktor from mWaehrung where FirmaId = @FirmaId "
        strSQL = strSQL & " AND WaehrungFlag = 0"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            Dim myReader As SqlDataReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(1) Then
                    CmbWaehrung.Items.Add(myReader.GetString(1))
                End If
            Loop
            myReader.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Leaving an amount field recomputes the tax split, so the tax controls follow the amount as
    ''' it changes.
    ''' </summary>
    Private Sub On_leaveBe(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahlFW.Leave, UneAnzahl.Leave
        MWSTBerechnen()
        intLastField = sender.tabindex

    End Sub
    Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbAuszahlung.Leave,
        CbAbzuege.Leave, TxtBezeichnung.Leave, TxtKommentar.Leave
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Entering these fields selects their whole content, so typing replaces the old value.
    ''' </summary>
    Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKommentar.Enter,
        UneAnzahlFW.Enter, UneAnzahl.Enter
        sender.SelectAll()

    End Sub

    ''' <summary>
    ''' Same width split as in Load, repeated so the status bar follows the form size.
    ''' </summary>
    Private Sub FrmFakturenZahlungenBearbeiten_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ToolStripStatusLabel1.Width = Me.Width / 6
        ToolStripStatusLabel2.Width = Math.Round((Me.Width / 6) * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6
    End Sub

    ''' <summary>
    ''' Empty text selects the first entry (the lead currency) and returns focus. Text not found in
    ''' the list keeps focus in the combo. A valid selection has its text replaced by the item's
    ''' DisplayText.
    ''' </summary>
    Private Sub CmbWaehrung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbWaehrung.Leave
        If CmbWaehrung.Text Is "" Then
            If CmbWaehrung.Items.Count > 0 Then
                MsgBox("Bitte Währung wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbWaehrung.SelectedIndex = 0
                CmbWaehrung.Focus()
            End If
        Else
            If CmbWaehrung.SelectedIndex < 0 Then
                MsgBox("Währung nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbWaehrung.Focus()
            Else
                CmbWaehrung.Text = CmbWaehrung.Items.Item(CmbWaehrung.SelectedIndex).DisplayText
                CmbWaehrung.Refresh()
            End If
        End If
        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' Same checks as for the currency: empty text selects the first bank, and unknown text keeps
    ''' focus. Saving still needs a selected index.
    ''' </summary>
    Private Sub CmbBanken_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBanken.Leave
        If CmbBanken.Text Is "" Then
            If CmbBanken.Items.Count > 0 Then
                MsgBox("Bitte Bank wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbBanken.SelectedIndex = 0
                CmbBanken.Focus()
            End If
        Else
            If CmbBanken.SelectedIndex < 0 Then
                MsgBox("Bank nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbBanken.Focus()
            Else
                CmbBanken.Text = CmbBanken.Items.Item(CmbBanken.SelectedIndex).DisplayText
                CmbBanken.Refresh()
            End If
        End If
        intLastField = sender.tabindex


    End Sub

    ''' <summary>
    ''' Entering edit mode in these controls selects their full text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBanken.AfterEnterEditMode,
    CmbWaehrung.AfterEnterEditMode, TxtBezeichnung.AfterEnterEditMode, DtpFakDat.AfterEnterEditMode
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Text is selected only on the first click after arriving from another field. Later clicks in
    ''' the same field, where intLastField already equals its tab index, can place the cursor
    ''' normally.
    ''' </summary>
    Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahlFW.MouseClick, UneAnzahl.MouseClick, TxtKommentar.MouseClick
        If intLastField <> sender.tabindex Then
            sender.selectAll()
            intLastField = sender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Entering the date field selects its first segment: two characters at offset 0.
    ''' </summary>
    Private Sub DtpFakDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Enter
        DtpFakDat.SelectionStart = 0
        DtpFakDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' If the value is not a valid date, it is reset to gBeginnGeschaeftsJahr and focus returns
    ''' with a beep.
    ''' </summary>
    Private Sub DtpFakDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFakDat.Leave
        If Not IsDate(DtpFakDat.Value) Then
            DtpFakDat.Value = gBeginnGeschaeftsJahr
            DtpFakDat.Focus()
            Beep()
        End If
        intLastField = sender.tabindex

    End Sub

    Private Sub FrmFakturenZahlungenBearbeiten_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    ''' <summary>
    ''' Treats the ten-character date text as three segments at offsets 0, 3 and 6, of lengths 2, 2
    ''' and 4. Left at the start jumps to the last segment, and Right at offset 10 wraps to the
    ''' first. After typing, a cursor at offset 2 or 5 moves on to the next segment once the
    ''' preceding character is a digit.
    ''' </summary>
    Private Sub DtpFakDat_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpFakDat.KeyUp
        If e.KeyCode = Keys.Left Then
            If DtpFakDat.SelectionStart = 0 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpFakDat.SelectionStart = 10 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 3 Then
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 6 Then
                DtpFakDat.SelectionLength = 4
            End If
        Else
            If DtpFakDat.SelectionStart = 0 Then
                DtpFakDat.SelectionLength = 2
            Else
                If DtpFakDat.SelectionStart = 2 Then
                    If IsNumeric(Mid(DtpFakDat.Text, 1, 1)) Then
                        DtpFakDat.SelectionStart = 3
                        DtpFakDat.SelectionLength = 2
                    End If
                ElseIf DtpFakDat.SelectionStart = 3 Then
                    DtpFakDat.SelectionLength = 2
                ElseIf DtpFakDat.SelectionStart = 5 Then
                    If IsNumeric(Mid(DtpFakDat.Text, 4, 1)) Then
                        DtpFakDat.SelectionStart = 6
                        DtpFakDat.SelectionLength = 4
                    End If
                ElseIf DtpFakDat.SelectionStart = 6 Then
                    DtpFakDat.SelectionStart = 6
                    DtpFakDat.SelectionLength = 4
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first click after entering snaps the selection to the segment under the cursor: offsets
    ''' 0 to 2 give the first, 3 to 4 the second, and 5 or more the third. intLastField is then set
    ''' to 5, so later clicks are left alone until another field is left.
    ''' </summary>
    Private Sub DtpFakDat_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DtpFakDat.MouseClick
        If intLastField <> 5 Then
            If DtpFakDat.SelectionStart = 0 Or DtpFakDat.SelectionStart = 1 Or DtpFakDat.SelectionStart = 2 Then
                DtpFakDat.SelectionStart = 0
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart = 2 Or DtpFakDat.SelectionStart = 3 Or DtpFakDat.SelectionStart = 4 Then
                DtpFakDat.SelectionStart = 3
                DtpFakDat.SelectionLength = 2
            ElseIf DtpFakDat.SelectionStart >= 5 Then
                DtpFakDat.SelectionStart = 6
                DtpFakDat.SelectionLength = 4
            End If
            intLastField = 5
        End If
    End Sub

    ''' <summary>
    ''' Opens the help topic named after the form's Name plus ".htm" in the file HilfeDatei.
    ''' </summary>
    Private Sub FrmFakturenZahlungenBearbeiten_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        Dim strHelp As String = Me.Name & ".htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHelp)

    End Sub
End Class
