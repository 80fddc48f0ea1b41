' Handles three maintenance buttons on the admin form, all working on the mRechnung table, where
' invoice rows (FakturenArt 1 or 2) and payment rows (3 or 4) share one FakturenNummer.
' BtnDBMwst_Click recalculates the VAT amounts of existing payment rows from their invoice.
' BtnREausbuchen_Click books out open invoices by calling RechnungAusbuchen, which inserts one
' balancing payment row per invoice row. BtnDebiNr_Click sets one ledger account on the firm's
' projects. Every method opens its own SqlConnection from myConnectionString and reports progress
' in TxtInfo or TxtInfo2; both booking methods read DtpDatumAusbuchen, and the firm filter comes
' from gFirma.
Imports branevo.SIEMI2023.Common
Imports System
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Partial Public Class FrmAdmin
    Inherits Form



    ''' <summary>
    ''' Walks invoice rows dated between UDTmwst1 and UDTmwst2 together with all their payment rows,
    ''' and rewrites each type 3 payment's MWSTB1, MWSTB2, MWSTB6, MWSTB7 and MWSTB9 as the
    ''' payment's share of the invoice's VAT. It carries state from row to row, so it depends on the
    ''' query order that puts an invoice row before its payments.
    ''' </summary>
    Private Sub BtnDBMwst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDBMwst.Click


        Dim MyCommand As New SqlCommand
        Dim MyCommand1 As New SqlCommand
        Dim strSQL As String
        Dim MyReader As SqlDataReader
        Dim MyConnection As New SqlConnection
        Dim MyConnection1 As New SqlConnection
        ' FakturenId of the current type 3 payment row, which is the key of the update; 0 for any
        ' other row.
        Dim lngKorrektur As Integer
        Dim i As Integer

        ' FakturenNummer of the most recent invoice row read; a payment row is only corrected when
        ' its number matches this.
        Dim intRE1 As Integer
        ' FakturenNummer of the current type 3 payment row, 0 otherwise.
        Dim intRE As Integer
        Dim strArt As String
        ' Invoice total of the last invoice row, kept across the following payment rows as the
        ' divisor of the proration.
        Dim dblRE As Double
        ' Holds the FakturenBetrag of the current type 3 payment row; invoice rows and other types
        ' reset it to 0, which keeps them out of the correction.
        Dim dblREFW As Double
        Dim dblMWST1 As Double
        Dim dblMWST2 As Double
        Dim dblMWST3 As Double
        Dim dblMWST6 As Double
        Dim dblMWST7 As Double
        Dim dblMWST9 As Double
        Dim dblMWST1t As Double
        Dim dblMWST2t As Double
        Dim dblMWSt6t As Double
        Dim dblMWST7t As Double
        Dim dblMWST9t As Double

        Cursor.Current = Cursors.AppStarting
        Me.TxtInfo.Text = "Start Prüfung MWST-Zahlungen im Zeitbereich " & CStr(UDTmwst1.Value) & "-" & CStr(UDTmwst2.Value) & vbCrLf
        Me.TxtInfo.Text += " " & vbCrLf

        ' Empty or invalid dates fall back to the current date; the start line above has already
        ' been written with the raw values.
        If IsDate(UDTmwst1.Value) = False Then
            UDTmwst1.Value = Date.Now
        End If
        If IsDate(UDTmwst2.Value) = False Then
            UDTmwst2.Value = Date.Now
        End If

        MyConnection.ConnectionString = myConnectionString
        MyConnection.Open()

        ' The subquery picks numbers that have an invoice in the date range, and the outer query
        ' returns every row of those numbers, so payments dated outside the range are corrected
        ' too. Sorting by FakturenArt within a number puts type 1 and 2 before type 3, which is
        ' what lets the invoice values be remembered before its payments arrive.
        strSQL = "select FakturenId, FakturenNummer, FakturenBetrag, FakturenArt, MWSTB1, MWSTB2, MWSTB3, MWSTB4, MWSTB6, MWSTB7, MWSTB9 "
        strSQL &= " from mRechnung where FakturenNummer in (Select FakturenNummer from mRechnung where (FakturenDatum >= @FakturenDatum1 and FakturenDatum <= @FakturenDatum2) and (FakturenArt='1' or FakturenArt='2')) order by FakturenNummer, FakturenArt "
        intRE1 = 0

        Try
            MyCommand.CommandText = strSQL
            MyCommand.Connection = MyConnection
            MyCommand.CommandType = CommandType.Text

            MyCommand.Parameters.Add("@FakturenDatum1", SqlDbType.DateTime, 8, "FakturenDatum").Value = UDTmwst1.Value
            MyCommand.Parameters.Add("@FakturenDatum2", SqlDbType.DateTime, 8, "FakturenDatum").Value = UDTmwst2.Value

            MyReader = MyCommand.ExecuteReader()

            If MyReader.HasRows = True Then
                ' Starts at -1 so the first row gets index 0; the index only serves as the
                ' parameter name suffix.
                i = -1
                Do While MyReader.Read()      ' Den gesamten Reader durchlaufen
                    i += 1

                    ' Das Ergebnis zeilenweise weiterverarbeiten.
                    If Not MyReader.Item("FakturenArt") Is System.DBNull.Value Then
                        strArt = CStr(MyReader.Item("FakturenArt"))
                    Else
                        ' A null type becomes "0", so the row is treated as neither invoice nor
                        ' payment.
                        strArt = "0"
                    End If


                    ' A payment row takes its number and id but leaves intRE1 alone, so it still
                    ' refers to the invoice row read before it. An invoice row starts a new group,
                    ' and any other type clears intRE1 so no further payment matches until the
                    ' next invoice row.
                    If Not MyReader.Item("FakturenNummer") Is System.DBNull.Value Then
                        If strArt = "3" Then
                            intRE = CInt(MyReader.Item("FakturenNummer"))
                            lngKorrektur = CInt(MyReader.Item("FakturenId"))
                        ElseIf strArt = "1" Or strArt = "2" Then
                            intRE1 = CInt(MyReader.Item("FakturenNummer"))
                            intRE = 0
                            lngKorrektur = 0
                        Else
                            intRE1 = 0
                            intRE = 0
                            lngKorrektur = 0
                        End If
                    Else
                        intRE1 = 0
                        intRE = 0
                        lngKorrektur = 0
                    End If

                    ' The invoice row's amount becomes the divisor dblRE; a payment row's amount
                    ' goes to dblREFW instead and dblRE keeps the invoice value.
                    If strArt = "1" Or strArt = "2" Then
                        If Not MyReader.Item("FakturenBetrag") Is System.DBNull.Value Then
                            dblRE = CDbl(MyReader.Item("FakturenBetrag"))
                            dblREFW = 0
                        Else
                            dblRE = 0
                            dblREFW = 0
                        End If
                    ElseIf strArt = "3" Then
                        If Not MyReader.Item("FakturenBetrag") Is System.DBNull.Value Then
                            dblREFW = CDbl(MyReader.Item("FakturenBetrag"))
                        Else
                            dblREFW = 0
                        End If
                    Else
                        dblREFW = 0
                    End If
                    ' VAT amounts are captured only from invoice rows and stay in these variables
                    ' for the payment rows that follow.
                    If strArt = "1" Or strArt = "2" Then
                        If Not MyReader.Item("MWSTB1") Is System.DBNull.Value Then
                            dblMWST1 = CDbl(MyReader.Item("MWSTB1"))
                        Else
                            dblMWST1 = 0
                        End If
                        If Not MyReader.Item("MWSTB2") Is System.DBNull.Value Then
                            dblMWST2 = CDbl(MyReader.Item("MWSTB2"))
                        Else
                            dblMWST2 = 0
                        End If
                        If Not MyReader.Item("MWSTB3") Is System.DBNull.Value Then
                            dblMWST3 = CDbl(MyReader.Item("MWSTB3"))
                        End If
                        If Not MyReader.Item("MWSTB6") Is System.DBNull.Value Then
                            dblMWST6 = CDbl(MyReader.Item("MWSTB6"))
                        Else
                            dblMWST6 = 0
                        End If
                        If Not MyReader.Item("MWSTB7") Is System.DBNull.Value Then
                            dblMWST7 = CDbl(MyReader.Item("MWSTB7"))
                        Else
                            dblMWST7 = 0
                        End If
                        If Not MyReader.Item("MWSTB9") Is System.DBNull.Value Then
                            dblMWST9 = CDbl(MyReader.Item("MWSTB9"))
                        Else
                            dblMWST9 = 0
                        End If
                    ElseIf intRE > 0 And intRE = intRE1 And Math.Abs(dblREFW) > 0 Then
                        'MWST Anteile berechnen und eintragen
                        If Math.Abs(dblREFW) > 0 Then
                            ' Each VAT amount is scaled by payment over invoice total, e.g.
                            ' invoice 1000 with MWSTB1 77 and a payment of 333 gives 333 * 77 /
                            ' 1000 = 25.641.
                            dblMWST1t = dblREFW * dblMWST1 / dblRE
                            dblMWST2t = (dblREFW * dblMWST2 / dblRE)
                            dblMWSt6t = (dblREFW * dblMWST6 / dblRE)
                            dblMWST7t = (dblREFW * dblMWST7 / dblRE)
                            dblMWST9t = (dblREFW * dblMWST9 / dblRE)
                        Else
                            dblMWST1t = 0
                            dblMWST2t = 0
                            dblMWSt6t = 0
                            dblMWST7t = 0
                            dblMWST9t = 0
                        End If

                        ' Rounds to the nearest 0.05 by rounding twentieths: 25.641 * 20 = 512.82,
                        ' rounded to 513, divided by 20 gives 25.65.
                        dblMWST1t = Math.Round(dblMWST1t * 20, 0) / 20
                        dblMWST2t = Math.Round(dblMWST2t * 20, 0) / 20
                        dblMWSt6t = Math.Round(dblMWSt6t * 20, 0) / 20
                        dblMWST7t = Math.Round(dblMWST7t * 20, 0) / 20
                        dblMWST9t = Math.Round(dblMWST9t * 20, 0) / 20

                        ' MWSTB3 is not part of this update, so its stored payment value stays
                        ' unchanged; the FakturenArt='3' condition restricts the write to payment
                        ' rows.
                        strSQL = "Update mRechnung Set "
                        ' The row index suffix keeps the parameter names distinct. MyCommand1 is
                        ' reused for every payment row, and its parameters are cleared before the
                        ' row's own are added.
                        strSQL &= " MWSTB1=@MWSTB1" & i & ", "
                        strSQL &= " MWSTB2=@MWSTB2" & i & ", "
                        strSQL &= " MWSTB6=@MWSTB6" & i & ", "
                        strSQL &= " MWSTB7=@MWSTB7" & i & ", "
                        strSQL &= " MWSTB9=@MWSTB9" & i
                        strSQL &= " where FakturenId = @FakturenId" & i
                        strSQL &= " AND FakturenArt ='3' "

                        Try
                            ' A second connection is needed because MyConnection is still busy
                            ' with the open reader, and ADO.NET does not run another command on a
                            ' connection while its data reader is open unless multiple active
                            ' result sets are enabled.
                            MyConnection1.ConnectionString = myConnectionString
                            MyConnection1.Open()

                            MyCommand1.Connection = MyConnection1
                            MyCommand1.CommandText = strSQL
                            MyCommand1.Parameters.Clear()

                            MyCommand1.Parameters.Add("@MWSTB1" & i, SqlDbType.Float, 8, "MWSTB1").Value = dblMWST1t
                            MyCommand1.Parameters.Add("@MWSTB2" & i, SqlDbType.Float, 8, "MWSTB2").Value = dblMWST2t
                            MyCommand1.Parameters.Add("@MWSTB6" & i, SqlDbType.Float, 8, "MWSTB6").Value = dblMWSt6t
                            MyCommand1.Parameters.Add("@MWSTB7" & i, SqlDbType.Float, 8, "MWSTB7").Value = dblMWST7t
                            MyCommand1.Parameters.Add("@MWSTB9" & i, SqlDbType.Float, 8, "MWSTB9").Value = dblMWST9t
                            MyCommand1.Parameters.Add("@FakturenId" & i, SqlDbType.Int, 4, "FakturenId").Value = lngKorrektur

                            'Ausführen
                            MyCommand1.ExecuteNonQuery()

                            Me.TxtInfo.Text += "- MWST zur Zahlung " & intRE & " korrigiert! " & vbCrLf
                        Catch myerror As SqlException
                            ' A failed update only shows a message; the loop goes on with the next
                            ' row and no info line is written for this payment.
                            MsgBox("Fehler beim Ändern der MWST: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                        End Try

                        ' Command and connection are released after each payment and opened again
                        ' for the next match.
                        MyCommand1.Dispose()
                        MyConnection1.Close()
                    End If


                Loop

                MyReader.Close()
            End If
            ' Also written when no rows were found, since the reader branch is simply skipped.
            Me.TxtInfo.Text += "- MWST Zahlungseingänge überprüft/angepasst " & vbCrLf
        Catch myexception As Exception

            ' Any other error, including a failure while reading, stops the whole check: it is
            ' logged in TxtInfo, shown in a message box, and the method leaves early after closing
            ' the main connection.
            Me.TxtInfo.Text += "> Fehler beim Prüfen der MWST der Zahlungseingänge: " & myexception.Message & vbCrLf
            Me.TxtInfo.Text += vbCrLf
            Me.TxtInfo.Text += "Überprüfung der Datenintegrität MWST mit Fehler abgebrochen!" & vbCrLf

            MsgBox("Fehler beim Prüfen der MWST für die Zahlungseingänge: " & myexception.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            MyConnection.Close()
            Exit Sub
        End Try

        MyCommand.Dispose()
        MyConnection.Close()

    End Sub

    ''' <summary>
    ''' After confirmation, lists every invoice row of the current firm dated up to
    ''' DtpDatumAusbuchen, gets its balance from SaldoFaktura and passes that balance to
    ''' RechnungAusbuchen, which books it out as a payment. One result line per invoice goes to
    ''' TxtInfo2.
    ''' </summary>
    Private Sub BtnREausbuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnREausbuchen.Click


        Dim MyConnection As SqlConnection = New SqlConnection()
        Dim MyReader As SqlDataReader
        Dim MyCommand As New SqlCommand()


        Dim lngReNr As Long
        Dim strSQL As String
        Dim dblOffenerBetrag As Double

        MyConnection.ConnectionString = myConnectionString
        ' The connection is opened before the question; answering No leads straight to the Close
        ' at the end.
        MyConnection.Open()

        If MsgBox("Wollen Sie alle offenen Rechnungen bis und mit dem  " & CStr(DtpDatumAusbuchen.Value) & " ausbuchen?" & vbCr & "Es wird für jede offene Rechnung eine Zahlung über den offenen Betrag erfasst.", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

            Me.TxtInfo2.Text = "Start Rechnungen bis " & CStr(DtpDatumAusbuchen.Value) & vbCrLf
            Me.TxtInfo2.Text += "------------------------------------------------------------------------------------------------------------------------" & vbCrLf

            ' Only invoice rows (type 1 or 2) of this firm's projects are listed. Payments are
            ' type 3 or 4 rows with the same number.
            strSQL = "SELECT FakturenNummer From mRechnung " &
                     "where (FakturenArt='1' or FakturenArt='2') and FakturenDatum <= @FakDatum " &
                     "and ProjekteId IN (SELECT ProjekteId FROM mProjekte WHERE FirmaId = @FirmaId) " &
                     "Order by FakturenNummer "

            Try
                'Reader
                MyCommand.Connection = MyConnection
                MyCommand.CommandText = strSQL
                MyCommand.Parameters.Add("@FakDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = DtpDatumAusbuchen.Value
                MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                ' The reader keeps MyConnection busy for the whole loop; SaldoFaktura is called
                ' while it is open, and RechnungAusbuchen works over its own connections, so it is
                ' not blocked by it.
                MyReader = MyCommand.ExecuteReader()      'Reader mit Resultset öffnen

                'Reader durchgehen
                Do While MyReader.Read()      ' Den gesamten Reader durchlaufen

                    ' Das Ergebnis zeilenweise weiterverarbeiten.
                    If Not MyReader.Item("FakturenNummer") Is System.DBNull.Value Then
                        lngReNr = CLng(MyReader.Item("FakturenNummer"))
                        ' The value printed as the balance is the same value passed on as the
                        ' payment amount, including 0 and negative values.
                        dblOffenerBetrag = SaldoFaktura(lngReNr)
                        Me.TxtInfo2.Text += "RE-Nr. " & lngReNr & "  Saldo " & FormatNumber(dblOffenerBetrag, 2)
                        ' RechnungAusbuchen returns an Object holding a Boolean, hence CBool. A
                        ' balance of 0 inserts nothing but still returns True, which prints "ok"
                        ' instead of "ausgebucht".
                        If CBool(RechnungAusbuchen(lngReNr, dblOffenerBetrag)) Then
                            If dblOffenerBetrag = 0 Then
                                Me.TxtInfo2.Text += ".... ok! " & vbCrLf
                            Else
                                Me.TxtInfo2.Text += ".... ausgebucht! " & vbCrLf
                            End If

                        Else
                            Me.TxtInfo2.Text += ".... FEHLER beim Ausbuchen! " & vbCrLf
                        End If
                    End If
                Loop

                'Reader schließen.
                MyReader.Close()
                MyCommand.Dispose()

            Catch myerror As SqlException
                ' Only SqlException is caught here; other exceptions leave the handler.
                MsgBox("Fehler beim Einlesen der offenen Rechnungen: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

            End Try
        End If
        MyConnection.Close()

    End Sub

    ''' <summary>
    ''' Inserts a payment row for each invoice row of lngReNr whose amount is dblBetragZA, with VAT
    ''' amounts and foreign currency amount prorated from that invoice row. Declared without a
    ''' return type, so it returns an Object; the value is the Boolean RetVal, False when no invoice
    ''' row was found or the first insert failed.
    ''' </summary>
    Private Function RechnungAusbuchen(ByVal lngReNr As Long, ByVal dblBetragZA As Double)

        Dim RetVal As Boolean = False
        Dim MyConnection As SqlConnection = New SqlConnection()
        Dim MyConn As SqlConnection = New SqlConnection()
        Dim MyReader As SqlDataReader
        Dim MyCommand As New SqlCommand()
        Dim MyCommand2 As New SqlCommand()


        Dim i As Integer

        Dim dblBetrag As Double
        Dim dblBetragFW As Double
        Dim dblMWST1 As Double
        Dim dblMWST2 As Double
        Dim dblMWST3 As Double
        Dim dblMWST4 As Double
        Dim dblMWST4DB As Double
        Dim dblMWST6 As Double
        Dim dblMWST7 As Double
        Dim dblMWST9 As Double

        Dim dblMWST1t As Double
        Dim dblMWST2t As Double
        Dim dblMWST3t As Double
        Dim dblMWST6t As Double
        Dim dblMWST7t As Double
        Dim dblMWST9t As Double

        Dim intBankId As Integer
        Dim strSQLInsert As String
        Dim strArt As Short
        Dim intProjekteId As Integer
        Dim intWaehrungId As Integer

        ' The current time as text; it is written to UpdatedDate, while the payment itself is
        ' dated with DtpDatumAusbuchen.
        Dim dtmDatum As String = CStr(Date.Now)

        Cursor.Current = Cursors.AppStarting
        MyConnection.ConnectionString = myConnectionString
        ' MyConnection carries the reader and MyConn the inserts, because a connection with an
        ' open reader cannot run the insert.
        MyConn.ConnectionString = myConnectionString
        MyConnection.Open()

        dblMWST3 = 0
        dblMWST4 = 0
        i = 0

        ' Only invoice rows of the requested number are read, so one payment is inserted per
        ' invoice row found.
        strSQL = "SELECT FakturenBetrag, FakturenBetragFW, MWSTB1, MWSTB2, MWSTB3, MWSTB4, MWSTB6, MWSTB7, MWSTB9, BankId, ProjekteId, WaehrungId "
        strSQL += " From mRechnung  Where (FakturenArt='1' or FakturenArt='2') and FakturenNummer = @FakturenNummer "


        strSQL += " Order by FakturenNummer "

        Try
            'Reader
            MyCommand.Connection = MyConnection
            MyCommand.CommandText = strSQL
            MyCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = lngReNr


            MyReader = MyCommand.ExecuteReader()      'Reader mit Resultset öffnen

            'Reader durchgehen
            Do While MyReader.Read()      ' Den gesamten Reader durchlaufen


                ' Das Ergebnis zeilenweise weiterverarbeiten.
                If MyReader.IsDBNull(0) Then
                    ' A null invoice amount becomes 0, and that 0 is the divisor of the proration
                    ' below.
                    dblBetrag = 0
                Else
                    dblBetrag = CDbl(MyReader.GetValue(0))
                End If
                If MyReader.IsDBNull(1) Then
                    ' A missing foreign currency amount becomes 1 before it is prorated to the
                    ' payment.
                    dblBetragFW = 1
                Else
                    dblBetragFW = CDbl(MyReader.GetValue(1))
                End If

                If MyReader.IsDBNull(2) Then
                    dblMWST1 = 0
                Else
                    dblMWST1 = CDbl(MyReader.GetValue(2))
                End If
                If MyReader.IsDBNull(3) Then
                    dblMWST2 = 0
                Else
                    dblMWST2 = CDbl(MyReader.GetValue(3))
                End If
                If MyReader.IsDBNull(4) Then
                    dblMWST3 = 0
                Else
                    dblMWST3 = CDbl(MyReader.GetValue(4))
                End If
                If Not MyReader.IsDBNull(5) Then
                    dblMWST4DB = CDbl(MyReader.GetValue(5))
                End If
                If MyReader.IsDBNull(6) Then
                    dblMWST6 = 0
                Else
                    dblMWST6 = CDbl(MyReader.GetValue(6))
                End If
                If MyReader.IsDBNull(7) Then
                    dblMWST7 = 0
                Else
                    dblMWST7 = CDbl(MyReader.GetValue(7))
                End If
                If MyReader.IsDBNull(8) Then
                    dblMWST9 = 0
                Else
                    dblMWST9 = CDbl(MyReader.GetValue(8))
                End If

                If MyReader.IsDBNull(9) Then
                    ' Without a stored bank the payment gets the bank returned by BankIdLesen(1).
                    intBankId = BankIdLesen(1)
                Else
                    intBankId = CInt(MyReader.GetValue(9))
                End If
                If MyReader.IsDBNull(10) Then
                    intProjekteId = 0
                Else
                    intProjekteId = CInt(MyReader.GetValue(10))
                End If
                If MyReader.IsDBNull(11) Then
                    ' A missing currency becomes WaehrungId 1.
                    intWaehrungId = 1
                Else
                    intWaehrungId = CInt(MyReader.GetValue(11))
                End If
                ' An invoice row without a project stops the loop before RetVal is set for it, so
                ' the caller reports an error unless an earlier row already succeeded.
                If intProjekteId = 0 Then
                    MsgBox("Fehler beim Lesen des Projektes!", MsgBoxStyle.Critical, gSoftwareText)
                    Exit Do
                End If

                ' A zero amount inserts nothing; the row still counts as success below.
                If Math.Abs(dblBetragZA) > 0 Then
                    'MWST Anteile berechnen und eintragen
                    dblMWST1t = dblBetragZA * dblMWST1 / dblBetrag
                    dblMWST2t = dblBetragZA * dblMWST2 / dblBetrag
                    ' MWSTB3 is copied whole from the invoice row rather than scaled to the
                    ' payment.
                    dblMWST3t = dblMWST3
                    dblMWST6t = dblBetragZA * dblMWST6 / dblBetrag
                    dblMWST7t = dblBetragZA * dblMWST7 / dblBetrag
                    dblMWST9t = dblBetragZA * dblMWST9 / dblBetrag
                    ' The foreign currency amount is scaled by the same ratio but, unlike the VAT
                    ' amounts, not rounded to 0.05.
                    dblBetragFW = dblBetragZA * dblBetragFW / dblBetrag

                    ' Round to the nearest 0.05 (for example 25.641 becomes 25.65).
                    dblMWST1t = Math.Round(dblMWST1t * 20, 0) / 20
                    dblMWST2t = Math.Round(dblMWST2t * 20, 0) / 20
                    dblMWST6t = Math.Round(dblMWST6t * 20, 0) / 20
                    dblMWST7t = Math.Round(dblMWST7t * 20, 0) / 20
                    dblMWST9t = Math.Round(dblMWST9t * 20, 0) / 20

                    ' A negative amount becomes a type 4 row with every amount negated. For
                    ' example -200 on invoice 1000 with MWSTB1 77 gives -15.4, which is stored as
                    ' 15.4. MWSTB3, copied unscaled, is stored negated.
                    If dblBetragZA < 0 Then
                        strArt = 4
                        dblBetragZA = -dblBetragZA
                        dblBetragFW = -dblBetragFW
                        dblMWST1t = -dblMWST1t
                        dblMWST2t = -dblMWST2t
                        dblMWST3t = -dblMWST3t
                        dblMWST6t = -dblMWST6t
                        dblMWST7t = -dblMWST7t
                        dblMWST9t = -dblMWST9t
                    Else
                        strArt = 3
                    End If

                    Try
                        i = i + 1
                        '.. dann einen neuen Insert erstellen
                        strSQLInsert = "Insert Into mRechnung (FakturenNummer, FakturenDatum, FakturenBetrag, ProjekteId, MWSTB1, MWSTB2, MWSTB3,MWSTB6, MWSTB7, MWSTB9, DatumVon, DatumBis, WaehrungId, FakturenBetragFW, FakturenArt, UpdatedBy, UpdatedDate, FakturenText, Kommentar, BankId)"
                        strSQLInsert &= " Values(@FakturenNummerZA, @FakturenDatum, @FakturenBetrag, @ProjekteId, @MWSTB1, @MWSTB2, @MWSTB3,@MWSTB6, @MWSTB7, @MWSTB9, @DatumVon, @DatumBis, @WaehrungId, @FakturenBetragFW, @FakturenArt, @UpdatedBy, @UpdatedDate, @FakturenText, @Kommentar, @BankId )"

                        ' dann alle Werte neu eintragen/hinzufügen
                        MyConn.Open()
                        ' The reader command is reused for the insert and pointed at MyConn;
                        ' MyConnection stays open for the reader.
                        MyCommand.Connection = MyConn
                        MyCommand.CommandText = strSQLInsert

                        ' The payment gets the invoice number, so the balance and correction logic
                        ' can group it with its invoice; its date is the cutoff date, not today.
                        MyCommand.Parameters.Add("@FakturenNummerZA", SqlDbType.Int, 4, "FakturenNummer").Value = lngReNr
                        MyCommand.Parameters.Add("@FakturenDatum", SqlDbType.DateTime, 8, "FakturenDatum").Value = DtpDatumAusbuchen.Value
                        MyCommand.Parameters.Add("@FakturenBetrag", SqlDbType.Float, 8, "FakturenBetrag").Value = dblBetragZA
                        MyCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                        MyCommand.Parameters.Add("@MWSTB1", SqlDbType.Float, 8, "MWSTB1").Value = dblMWST1t
                        MyCommand.Parameters.Add("@MWSTB2", SqlDbType.Float, 8, "MWSTB2").Value = dblMWST2t

                        MyCommand.Parameters.Add("@MWSTB3", SqlDbType.Float, 8, "MWSTB3").Value = dblMWST3t
                        MyCommand.Parameters.Add("@MWSTB4", SqlDbType.Float, 8, "MWSTB4").Value = dblMWST4
                        MyCommand.Parameters.Add("@MWSTB6", SqlDbType.Float, 8, "MWSTB6").Value = dblMWST6t
                        MyCommand.Parameters.Add("@MWSTB7", SqlDbType.Float, 8, "MWSTB7").Value = dblMWST7t
                        MyCommand.Parameters.Add("@MWSTB9", SqlDbType.Float, 8, "MWSTB9").Value = dblMWST9t

                        ' DatumVon and DatumBis both receive the cutoff date in the form
                        ' DatumInTTMMJJ returns.
                        MyCommand.Parameters.Add("@DatumVon", SqlDbType.VarChar, 0, "DatumVon").Value = DatumInTTMMJJ(DtpDatumAusbuchen.Value)
                        MyCommand.Parameters.Add("@DatumBis", SqlDbType.VarChar, 0, "DatumBis").Value = DatumInTTMMJJ(DtpDatumAusbuchen.Value)
                        MyCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                        MyCommand.Parameters.Add("@FakturenBetragFW", SqlDbType.Float, 8, "FakturenBetragFW").Value = dblBetragFW
                        ' strArt holds 3 for a normal payment or 4 for a negated one and is sent
                        ' as the one-character type.
                        MyCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = strArt
                        MyCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        MyCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = dtmDatum
                        MyCommand.Parameters.Add("@FakturenText", SqlDbType.VarChar, 50, "FakturenText").Value = "automatische Ausbuchung"
                        MyCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 255, "Kommentar").Value = ""
                        MyCommand.Parameters.Add("@BankId", SqlDbType.Int, 4, "BankId").Value = intBankId

                        MyCommand.ExecuteNonQuery()

                        MyCommand.Dispose()
                        MyConn.Close()
                        ' Set only after ExecuteNonQuery returned without error.
                        RetVal = True
                    Catch myerror As SqlException
                        ' A failed insert ends the loop; RetVal stays False unless an earlier row
                        ' was booked.
                        MsgBox("Fehler beim Schreiben in Rechnung: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                        MyConn.Close()
                        Exit Do
                    End Try
                End If
                ' Every row that gets this far sets RetVal to True, even with a zero amount where
                ' nothing was inserted.
                If Math.Abs(dblBetragZA) >= 0 Then
                    RetVal = True
                End If
            Loop

            'Reader schließen.
            MyReader.Close()

        Catch myerror As SqlException
            ' A read error is only shown in a message box; the function then returns whatever
            ' RetVal holds.
            MsgBox("Fehler beim Einlesen der offenen Rechnungen: " & myerror.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
        End Try
        MyCommand.Dispose()
        MyConnection.Close()

        Return RetVal

    End Function
    ''' <summary>
    ''' Writes the account number from TxtDebiKto into FibuKonto of the projects of the current
    ''' firm, falling back to 1100.
    ''' </summary>
    Private Sub BtnDebiNr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDebiNr.Click
        Dim intDebiNr As Integer
        ' Non-numeric input or 0 both give 1100; a number with decimals is rounded by CInt.
        If IsNumeric(Me.TxtDebiKto.Value) Then
            intDebiNr = CInt(Me.TxtDebiKto.Value)
            If intDebiNr = 0 Then intDebiNr = 1100
        Else
            intDebiNr = 1100
        End If
        Cursor.Current = Cursors.AppStarting

        Dim strSQL As String
        Dim MyConnection As New SqlConnection
        Dim MyCommand As New SqlCommand

        ' Every project of this firm receives the same account.
        strSQL = "Update mProjekte set FibuKonto=@FibuKonto Where FirmaId=@FirmaId"


        Try
            MyConnection.ConnectionString = myConnectionString
            MyConnection.Open()

            'Update Befehle ausführen
            'Das Command Objekt bekommt als ConnectionString den soeben erstellten Connection String zugewiesen
            MyCommand.CommandText = strSQL
            MyCommand.Connection = MyConnection
            MyCommand.CommandType = CommandType.Text
            MyCommand.Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = intDebiNr
            MyCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

            ' Runs without a transaction; the number of rows changed is not checked, so a firm
            ' without projects changes nothing and reports no error.
            MyCommand.ExecuteNonQuery()
            MyCommand.Dispose()
            MyConnection.Close()
        Catch myexception As Exception

            ' Any failure, including failing to open the connection, only shows a message; there
            ' is no info line for this button.
            MsgBox("Fehler beim Anpassen der FibuKonti in mProjekte: " & myexception.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            MyConnection.Close()

        End Try


    End Sub

End Class
