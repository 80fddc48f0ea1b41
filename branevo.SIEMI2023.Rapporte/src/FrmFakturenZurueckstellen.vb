' Reverses an issued invoice. The user picks an invoice number, optionally narrowed by project,
' and the form shows that invoice's project code and date. PopulateProjekte binds both project
' combos to one dataset, and PopulateFakNr refills the invoice list from the current project
' filter. Whenever the selection changes, ProjektAnzeigen and then FakturenDatumAnzeigen refresh
' the labels. On confirmation, BtnOK_Click checks the invoice rows, deletes or un-bills each
' linked mRapporte row in one transaction, and then removes the attachment, optionally the invoice
' files, and the mRechnung rows. Every connection uses the global myConnectionString.
Imports branevo.SIEMI2023.Common

Public Class FrmFakturenZurueckstellen

    ''' <summary>
    ''' Sets up the form. Which project field is shown depends on gProjektNrAktiv. The project
    ''' combos are left empty after binding, so the first PopulateFakNr call lists every invoice of
    ''' the firm in gFirma rather than one project's.
    ''' </summary>
    Private Sub FrmFakturenZurueckstellen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gstrHauptPfad = ModuleTools.LesenPfadDokumente()
        ' With project numbers off, the number combo is hidden and given TabIndex 102 so it comes
        ' after the other controls; the highlight colour then goes on the code label instead of
        ' the number label.
        If gProjektNrAktiv = False Then
            CmbProjekteNummer.TabIndex = 102
            LblProNummer.Visible = False
            CmbProjekteNummer.Visible = False
            LblProCode.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbProjekteNummer.TabIndex = 2
            LblProNummer.Visible = True
            CmbProjekteNummer.Visible = True
            LblProNummer.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateProjekte()
        CmbProjekteCode.Text = ""
        CmbProjekteNummer.Text = ""

        PopulateFakNr()
        FakturenDatumAnzeigen()

        ' All three range checkboxes start checked, so by default BtnOK_Click deletes rows in all
        ' three LeistungenCode ranges instead of resetting them.
        CbZuAbDel.Checked = True
        CbSpeDel.Checked = True
        CbRabSkoDel.Checked = True
        CbDelRechnung.Checked = True

    End Sub

    ''' <summary>
    ''' Loads the mProjekte rows of the current firm into DsProjekte1 and binds both project combos
    ''' to that one dataset. SetProjekteCodeItem and SetProjekteNummerItem rely on this when they
    ''' look up the matching item in the other combo. Only SqlException is caught and shown.
    ''' </summary>
    Private Sub PopulateProjekte()
        Try

            Dim strSQL As String = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL &= " FirmaId= @FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            With SqlDataAdapter1.SelectCommand
                .CommandText = strSQL
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            End With

            SqlDataAdapter1.SelectCommand.ExecuteReader()
            ' The dataset is cleared before Fill so that repeated loads do not append a second
            ' copy of the project rows.
            DsProjekte1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            SqlDataAdapter1.Fill(DsProjekte1)

            CmbProjekteCode.DataSource = DsProjekte1
            CmbProjekteNummer.DataSource = DsProjekte1

        Catch ex As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds CmbFakNr from mRechnung joined to mProjekte for gFirma, newest invoice number
    ''' first, with a blank entry at index 0. It runs two queries on one connection: the first
    ''' resolves a ProjekteId from the typed project code, and the second lists invoice numbers
    ''' filtered by that id. The project filter applies only when CmbProjekteCode has non-blank
    ''' text.
    ''' </summary>
    Private Sub PopulateFakNr()

        CmbFakNr.Items.Clear()
        CmbFakNr.Items.Add("")
        CmbFakNr.Text = ""

        Dim strSQL As String
        Dim intProjekteId As Integer

        Dim myConnection As New SqlClient.SqlConnection
        Dim allmyCommand As New SqlClient.SqlCommand
        Dim allmyCommand2 As New SqlClient.SqlCommand

        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSQL &= " mProjekte.FirmaId=@FirmaId "
        ' The code filter and its matching parameter below use the same trimmed-text test, so the
        ' SQL and the parameter list stay in step.
        If CmbProjekteCode.Text.Trim.Length > 0 Then
            strSQL &= " AND mProjekte.ProjekteCode = @ProjekteCode "
        End If
        strSQL &= " order by FakturenNummer DESC "

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Dim dr As SqlClient.SqlDataReader

        Try

            With allmyCommand
                .Connection = myConnection
                .CommandText = strSQL
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If CmbProjekteCode.Text.Trim.Length > 0 Then
                    .Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = CmbProjekteCode.Text
                End If

                dr = .ExecuteReader

                ' Takes the ProjekteId of the first row with a non-null id. Rows come in
                ' descending invoice order, so with no code filter this is the project of the
                ' firm's newest invoice. If nothing matches, intProjekteId stays 0.
                While dr.Read()
                    If Not dr.IsDBNull(2) Then
                        intProjekteId = dr.GetInt32(2)
                        Exit While
                    End If
                End While

                dr.Close()

            End With

        Catch ex As DataException
            MsgBox(ex.Message)
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
        End Try

        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        ' Filters by the ProjekteId resolved above rather than by the code. With a code that
        ' matched nothing, the filter becomes ProjekteId = 0.
        strSQL &= " mProjekte.FirmaId=@FirmaId2 "
        If CmbProjekteCode.Text.Trim.Length > 0 Then
            strSQL &= " AND mProjekte.ProjekteId = @ProjekteId "
        End If
        strSQL &= " order by mRechnung.FakturenNummer DESC "

        Try

            With allmyCommand2
                .Connection = myConnection
                .CommandText = strSQL
                .Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                If CmbProjekteCode.Text.Trim.Length > 0 Then
                    .Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
                End If

                dr = .ExecuteReader

                While dr.Read()
                    ' Each non-null invoice number is added as text, after the blank entry already
                    ' at index 0.
                    If Not dr.IsDBNull(0) Then
                        CmbFakNr.Items.Add(CStr(dr.GetInt32(0)))
                    End If
                End While

                dr.Close()

            End With

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
        End Try

        ' Index 1 holds the highest invoice number because of the descending order. Example: items
        ' "", "1045", "1032" select "1045". With only the blank entry, the blank is selected.
        If CmbFakNr.Items.Count > 1 Then
            CmbFakNr.SelectedIndex = 1
        Else
            CmbFakNr.SelectedIndex = 0
        End If
        ' The project label is set only when an id was found; otherwise it keeps whatever text it
        ' had.
        If intProjekteId > 0 Then
            LblProjekt.Text = ModuleTools.ProjekteCodeLesenVonId(intProjekteId)
        End If

        myConnection.Close()

    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reverses the chosen invoice after a yes/no confirmation, and the order of steps matters.
    ''' First the mRechnung rows are checked, and they may stop the run. Next the linked mRapporte
    ''' rows are read into arrays and changed inside one transaction. Only after the commit are the
    ''' attachment, the optional files and the mRechnung rows deleted on the same connection.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim strRechnungArt As Char
        Dim intFakNr As Integer
        Dim intRechFehler As Integer = 0
        Dim intFehlerBuchFibu As Integer
        Dim boolRueckstellen As Boolean = False
        Dim boolRueckstellenFalsch As Boolean = False

        If Me.CmbFakNr.Text.Trim.Length > 0 Then
            ' The combo text has to convert to Integer; list entries are digits because
            ' PopulateFakNr adds them from integer values.
            intFakNr = CType(Me.CmbFakNr.Text, Integer)
        Else
            MsgBox("Bitte Fakturen-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If

        If MsgBox("Wollen Sie die Faktura-Nr. " & CmbFakNr.Text & " wirklich zurückstellen?", MsgBoxStyle.YesNo, "SIEMI Sicherheitsabfrage") = MsgBoxResult.Yes Then
            Cursor.Current = System.Windows.Forms.Cursors.AppStarting

            ' Lesen alle Adressen aus mRechnungAdresse zu gewählter Faktura
            AdressenLesenZuFakNr(intFakNr, "R")

            Dim myConnection As New SqlClient.SqlConnection
            Dim myCommand As New SqlClient.SqlCommand
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            ' The default type "0" stays if no row has a non-null FakturenArt. After the loop it
            ' holds the type of the last row read, which later decides whether Anzahl is negated.
            strRechnungArt = "0"

            ' Lesen Rechnungsart mit Zahlungsart 
            Dim strSQLArt As String
            Dim drArt As SqlClient.SqlDataReader
            strSQLArt = "Select FakturenNummer, FakturenArt, BuchungFibu, ZahlungFibu From mRechnung where "
            strSQLArt &= " FakturenNummer= @FakturenNummer "
            Try
                With myCommand
                    .Connection = myConnection
                    .CommandText = strSQLArt
                    .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                    drArt = .ExecuteReader
                    intRechFehler = 0
                    intFehlerBuchFibu = 0
                    ' Every row with this invoice number is checked. A FakturenArt other than "1"
                    ' or "2" counts as an error that blocks the run, and each BuchungFibu or
                    ' ZahlungFibu equal to "1" adds one to the export count. Example: one row with
                    ' type "1", BuchungFibu "1" and ZahlungFibu "0" gives 0 errors and a count of
                    ' 1, so only the extra confirmation appears. Rows with a null FakturenArt skip
                    ' all three checks.
                    If drArt.HasRows = True Then
                        While drArt.Read()
                            If Not drArt.IsDBNull(1) Then
                                strRechnungArt = drArt.GetString(1)
                                If Not (strRechnungArt = "1" Or strRechnungArt = "2") Then
                                    intRechFehler = intRechFehler + 1
                                End If
                                If Not drArt.IsDBNull(2) Then
                                    If drArt.GetString(2) = "1" Then
                                        intFehlerBuchFibu = intFehlerBuchFibu + 1
                                    End If
                                End If
                                If Not drArt.IsDBNull(3) Then
                                    If drArt.GetString(3) = "1" Then
                                        intFehlerBuchFibu = intFehlerBuchFibu + 1
                                    End If
                                End If
                            End If
                        End While
                    Else
                        MsgBox("Faktura nicht gefunden!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
                        drArt.Close()
                        myConnection.Close()
                        Exit Sub
                    End If
                    .Dispose()
                    drArt.Close()
                End With
            Catch ex As DataException
                MsgBox("Fehler beim Lesen der Fakturen-Art: " & ex.Message)
            End Try

            ' Any row of another type stops the run before anything has been changed.
            If intRechFehler > 0 Then
                MsgBox("Bitte zuerst alle Zahlungen dieser Faktura löschen!", MsgBoxStyle.Information, "SIEMI")
                myConnection.Close()
                Exit Sub
            End If


            ' The export warning only asks for confirmation; answering Yes continues with the
            ' reversal.
            If intFehlerBuchFibu > 0 Then
                If MsgBox("Die Daten zu dieser Faktura wurden an eine Finanz- oder Debitorenbuchhaltung übergeben!" & ControlChars.Cr & _
                        "Soll sie trotzdem zurückstellt werden?", MsgBoxStyle.YesNo, "SIEMI Sicherheitsabfrage") = MsgBoxResult.No Then
                    myConnection.Close()
                    Exit Sub
                End If
            End If

            ' Lesen alle RapporteId und LeistungenCode mit FakNr
            strSQLArt = "Select A.RapporteId,B.LeistungenCode From mRapporte A Inner Join mLeistungen  B On A.LeistungenId = B.LeistungenId"
            strSQLArt &= "  Where A.FakturenNummer = @FakturenNummer2 "

            Dim intLeistungCode() As Integer
            Dim intRapporteId() As Integer

            Try
                With myCommand
                    .Connection = myConnection
                    .CommandText = strSQLArt
                    ' A new parameter name is used because myCommand is reused and nothing clears
                    ' its Parameters collection, so @FakturenNummer from the previous query is
                    ' still attached.
                    .Parameters.Add("@FakturenNummer2", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                    drArt = .ExecuteReader

                    Dim myArrcount As Integer = 0
                    ' Both arrays always end one slot longer than the number of rows read: they
                    ' start with one slot and grow by one after each row. Example: 3 rows leave
                    ' UBound 3 with the last slot unused, which is why the loop below stops at
                    ' UBound - 1. With no rows UBound is 0 and the loop does not run.
                    ReDim Preserve intRapporteId(0), intLeistungCode(0)
                    While drArt.Read
                        intRapporteId(myArrcount) = drArt.Item("RapporteId")
                        intLeistungCode(myArrcount) = drArt.Item("LeistungenCode")
                        myArrcount = myArrcount + 1
                        ReDim Preserve intRapporteId(myArrcount), intLeistungCode(myArrcount)
                    End While
                    drArt.Close()
                    .Dispose()
                End With
            Catch ex As DataException
                MsgBox("Fehler beim Lesen der RapporteId: " & ex.Message)
                myConnection.Close()
                Exit Sub
            End Try

            Dim i As Integer
            Dim boolDeleteLeistung As Boolean
            Dim intDeleteRapporteId As Integer
            Dim intLeistCode As Integer

            ' The per-row deletes and updates share one transaction on myCommand, committed only
            ' after every row has been handled. An exception not caught by the inner DataException
            ' handlers closes the connection and is rethrown.
            Dim myTransaction As SqlClient.SqlTransaction = myConnection.BeginTransaction()
            myCommand.Transaction = myTransaction
            Try
            For i = 0 To UBound(intRapporteId) - 1
                boolDeleteLeistung = True
                intDeleteRapporteId = intRapporteId(i)
                intLeistCode = intLeistungCode(i)
                ' Here boolDeleteLeistung = False means the row is deleted, and True means it is
                ' kept and reset. Each checked box selects one LeistungenCode range for deletion:
                ' CbSpeDel 700000 to 700099, CbZuAbDel 700100 to 700299, CbRabSkoDel 700300 to
                ' 700499. Example: code 700150 is deleted when CbZuAbDel is checked and reset
                ' otherwise. Codes outside these ranges are always reset.
                If CbZuAbDel.Checked And (intLeistCode >= 700100 And intLeistCode < 700300) Then
                    boolDeleteLeistung = False
                End If
                If CbSpeDel.Checked And (intLeistCode >= 700000 And intLeistCode < 700100) Then
                    boolDeleteLeistung = False
                End If
                If CbRabSkoDel.Checked And (intLeistCode >= 700300 And intLeistCode < 700500) Then
                    boolDeleteLeistung = False
                End If

                If boolDeleteLeistung = False Then
                    Try
                        Dim strSQLDel As String
                        ' The parameter name carries the loop index because every iteration adds
                        ' to the same myCommand.Parameters collection; the suffix keeps each name
                        ' distinct from those added in earlier iterations.
                        strSQLDel = "Delete From mRapporte where RapporteId = @RapporteIdR" & CType(i, String)
                        With myCommand
                            .Connection = myConnection
                            .CommandText = strSQLDel
                            .Parameters.Add("@RapporteIdR" & CType(i, String), SqlDbType.Int, 4, "RapporteId").Value = intDeleteRapporteId
                            .ExecuteNonQuery()
                            .Dispose()
                        End With
                    Catch ex As DataException
                        MsgBox("Fehler beim Löschen der Leistung: " & ex.Message)
                        myConnection.Close()
                        Exit Sub
                    End Try
                Else
                    Dim strSQLUpd As String
                    ' Resetting detaches the row from the invoice and sets LeistungenFlag to '1'
                    ' and FakturenArt to '0'. For invoice type "2" the sign of Anzahl is also
                    ' flipped, so -3 becomes 3.
                    If strRechnungArt = "2" Then
                        strSQLUpd = " Update mRapporte set  LeistungenFlag = '1' , FakturenArt = '0' , FakturenNummer = null, FakturenDatum = null, mwstid = null, WaehrungFaktor = null ,Anzahl = -1 * Anzahl " & _
                        " where RapporteId = @RapporteId" & CType(i, String)
                    Else
                        strSQLUpd = " Update mRapporte set  LeistungenFlag = '1' , FakturenArt = '0' , FakturenNummer = null, FakturenDatum = null, mwstid = null, WaehrungFaktor = null" & _
                    " where RapporteId = @RapporteId" & CType(i, String)
                    End If
                    Try
                        With myCommand
                            .Connection = myConnection
                            .CommandText = strSQLUpd
                            .Parameters.Add("@RapporteId" & CType(i, String), SqlDbType.Int, 4, "RapporteId").Value = intDeleteRapporteId
                            .ExecuteNonQuery()
                            .Dispose()
                        End With
                    Catch ex As DataException
                        MsgBox("Fehler beim Zurücksetzen der Leistung: " & ex.Message)
                        myConnection.Close()
                        Exit Sub
                    End Try
                End If
            Next
            myTransaction.Commit()
            Catch
                myConnection.Close()
                Throw
            End Try
            ' The remaining deletes run outside the transaction, so they are not rolled back
            ' together with the row changes.
            myCommand.Transaction = Nothing

            ' Löschen der Fakturen-Anhang
            Dim strAnhangDatenId As String
            Dim intAnhangDatenId As Integer = 0

            ' The attachment lookup returns a ';'-separated string. When it is longer than three
            ' characters, its second field is converted to the attachment id; an id of 0 means no
            ' attachment is deleted.
            strAnhangDatenId = ModuleTools.AnhangDatenLesen(intFakNr, "F")
            If strAnhangDatenId.Trim.Length > 3 Then
                Dim strArrAnhang() As String = Split(strAnhangDatenId, ";")
                If strArrAnhang.Length > 0 Then intAnhangDatenId = strArrAnhang(1)
            End If

            If intAnhangDatenId > 0 Then
                Dim strSQLDel As String
                ' gBelegeFileStream picks the tables. Either two DELETEs are sent as one batch for
                ' mAnhang and mAnhangDaten, or one DELETE runs on mBelege keyed by the same id.
                ' Both parameters are added either way, and the single-statement form does not
                ' reference the second.
                If gBelegeFileStream Then
                    strSQLDel = "DELETE FROM mAnhang Where AnhangDatenId = @AnhangDatenId1 "
                    strSQLDel &= "DELETE FROM mAnhangDaten Where AnhangDatenId = @AnhangDatenId2 "
                Else
                    strSQLDel = "DELETE FROM mBelege Where BelegeId = @AnhangDatenId1 "
                End If
                Try
                    With myCommand
                        .Connection = myConnection
                        .CommandText = strSQLDel
                        .Parameters.Add("@AnhangDatenId1", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                        .Parameters.Add("@AnhangDatenId2", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                        .ExecuteNonQuery()
                        .Dispose()
                    End With
                Catch ex As DataException
                    MsgBox("Fehler beim Löschen des Anhngs der Rechnung: " & ex.Message)
                    myConnection.Close()
                    Exit Sub
                End Try

            End If

            ' Invoice files are removed only when CbDelRechnung is checked; it starts checked on
            ' load.
            If CbDelRechnung.Checked Then ModuleTools.FakturaDateienLoeschen(intFakNr)

            ' Löschen der Fakturen-Daten
            Dim strSQLRech As String
            ' The mRechnung rows go last, after every mRapporte row read for this invoice number
            ' has been deleted or detached.
            strSQLRech = "Delete from mRechnung where FakturenNummer = @FakturenNummerS "
            Try
                With myCommand
                    .Connection = myConnection
                    .CommandText = strSQLRech
                    .Parameters.Add("@FakturenNummerS", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            Catch ex As DataException
                MsgBox("Fehler beim Löschen der Rechnung: " & ex.Message)
                myConnection.Close()
                Exit Sub
            End Try

            myConnection.Close()

            If boolRueckstellen = False And boolRueckstellenFalsch = False Then
                ' One invoice is reversed per run, whatever the number of its service rows.
                MsgBox("Faktura wurde erfolgreich zurückgestellt!", MsgBoxStyle.Information, "SIEMI")
            End If

            ' Refilling the list drops the reversed number and selects the newest remaining
            ' invoice.
            PopulateFakNr()

        End If

    End Sub

    ''' <summary>
    ''' Changing the project code refilters the invoice list and then refreshes the labels.
    ''' ProjektAnzeigen must run before FakturenDatumAnzeigen because the latter reads LblProjekt.
    ''' CmbProjekteCode_SelectionChanged handles the same event as well.
    ''' </summary>
    Private Sub CmbProjekteCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged

        PopulateFakNr()
        ProjektAnzeigen()
        FakturenDatumAnzeigen()

    End Sub

    Private Sub CmbFakNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFakNr.SelectionChanged

        ProjektAnzeigen()
        FakturenDatumAnzeigen()

    End Sub

    ''' <summary>
    ''' Shows the project code of the selected invoice in LblProjekt, read through the
    ''' mRechnung–mProjekte join limited to gFirma. With blank text it falls back to the newest
    ''' invoice at index 1, or clears everything when the list holds only the blank entry. If no
    ''' project is found, the invoice text is cleared, which FakturenDatumAnzeigen then reports as
    ''' not found.
    ''' </summary>
    Private Sub ProjektAnzeigen()

        ' Lesen Projekt-Nr
        Dim intFakNr As Integer
        Dim strSQL As String

        If CmbFakNr.Text.Trim.Length = 0 Then
            If CmbFakNr.Items.Count > 1 Then
                CmbFakNr.SelectedIndex = 1
                intFakNr = CType(CmbFakNr.Text.Trim, Integer)
                LblProjekt.Text = ""
            Else
                CmbFakNr.SelectedIndex = 0
                CmbFakNr.Text = ""
                LblProjekt.Text = ""
                Exit Sub
            End If
        Else
            intFakNr = CType(CmbFakNr.Text.Trim, Integer)
            LblProjekt.Text = ""
        End If

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myCommand1 As New SqlClient.SqlCommand

        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteId, mProjekte.ProjekteCode "
        strSQL &= " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSQL &= " mProjekte.FirmaId= @FirmaId "
        strSQL &= " AND mRechnung.FakturenNummer = @FakturenNummer "

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Dim dr As SqlClient.SqlDataReader

        Try
            With myCommand
                .Connection = myConnection
                .CommandText = strSQL
                .Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                dr = .ExecuteReader

                While dr.Read()
                    If Not dr.IsDBNull(2) Then
                        LblProjekt.Text = dr.GetString(2)
                        Exit While
                    End If
                End While

                dr.Close()

            End With

        Catch ex As DataException
            MsgBox(ex.Message)
        Finally
            myConnection.Close()
        End Try

        If LblProjekt.Text.Trim.Length = 0 Then
            CmbFakNr.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Shows the date of the invoice in CmbFakNr, taken only from rows with FakturenArt 1 or 2;
    ''' blank text clears the date and returns. The not-found check at the end reads LblProjekt, so
    ''' this method expects ProjektAnzeigen to have run just before it, as the selection and leave
    ''' handlers do.
    ''' </summary>
    Private Sub FakturenDatumAnzeigen()

        Dim intFakNr As Integer
        Dim strSQL As String

        If CmbFakNr.Text.Trim.Length = 0 Then
            CmbFakNr.Text = ""
            LblDatum.Text = ""
            Exit Sub
        Else
            intFakNr = CType(CmbFakNr.Text.Trim, Integer)
            LblDatum.Text = ""
        End If

        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myCommand1 As New SqlClient.SqlCommand

        strSQL = "SELECT mRechnung.FakturenNummer, mRechnung.FakturenDatum "
        strSQL &= " FROM mRechnung Where "
        strSQL &= " mRechnung.FakturenNummer = @FakturenNummer "
        strSQL &= " AND (mRechnung.FakturenArt = 1 or mRechnung.FakturenArt=2)"

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Dim dr As SqlClient.SqlDataReader

        Try
            With myCommand
                .Connection = myConnection
                .CommandText = strSQL
                .Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr

                dr = .ExecuteReader

                While dr.Read()
                    If Not dr.IsDBNull(1) Then
                        ' The first non-null date wins and is converted implicitly to the label
                        ' text.
                        LblDatum.Text = dr.GetDateTime(1)
                        Exit While
                    End If
                End While

                dr.Close()

            End With

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            myConnection.Close()
        End Try

        If LblProjekt.Text.Trim.Length = 0 Then
            MsgBox("Keine Faktura-Nr. " & CmbFakNr.Text & " gefunden!", MsgBoxStyle.Information)
            CmbFakNr.Text = ""
        End If

    End Sub

    Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
        ' Only a change the user makes while this combo has focus syncs the number combo, so a
        ' selection set in code by SetProjekteCodeItem does not trigger a sync back.
        If Me.CmbProjekteCode.Focused Then SetProjekteNummerItem()
    End Sub

    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged
        If Me.CmbProjekteNummer.Focused Then SetProjekteCodeItem()
    End Sub

    Private Sub CmbProjekteCode_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.ValueChanged

        ' Clearing the code text clears the selection in both project combos.
        If CmbProjekteCode.Text.Trim.Length = 0 Then
            CmbProjekteCode.SelectedIndex = -1
            CmbProjekteNummer.SelectedIndex = -1
        End If

    End Sub

    Private Sub On_AfterEnterEditMode(sender As Object, e As System.EventArgs) Handles CmbFakNr.AfterEnterEditMode, CmbProjekteCode.AfterEnterEditMode, CmbProjekteNummer.AfterEnterEditMode
        ' A late-bound call on sender selects the whole text when editing starts, so typing
        ' replaces it.
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Empty text clears the number combo and remembers the selected invoice index. An entry not in
    ''' the list is rejected and focus returns without refreshing. A valid entry is normalised to
    ''' the item's display text and mirrored into the number combo. The invoice list is then
    ''' rebuilt, and the remembered index is restored only when it is above 0.
    ''' </summary>
    Private Sub CmbProjekteCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.Leave
        Dim i As Integer = 0
        If CmbProjekteCode.Text Is "" Then
            i = CmbFakNr.SelectedIndex
            CmbProjekteNummer.Text = ""
        Else
            If CmbProjekteCode.SelectedIndex < 0 Then 'NOT IN DROPDOWNLIST
                MsgBox(gProjektBezeichnungEZ & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteCode.Focus()
                Exit Sub
            End If
            CmbProjekteCode.Text = CmbProjekteCode.Items(CmbProjekteCode.SelectedIndex).DisplayText
            CmbProjekteCode.Refresh()
            SetProjekteNummerItem()
        End If
        PopulateFakNr()
        If i > 0 Then CmbFakNr.SelectedIndex = i
    End Sub

    ''' <summary>
    ''' Same steps as CmbProjekteCode_Leave, applied to the number combo, which syncs the code combo
    ''' through SetProjekteCodeItem.
    ''' </summary>
    Private Sub CmbProjekteNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.Leave
        Dim i As Integer = 0
        If CmbProjekteNummer.Text Is "" Then
            i = CmbFakNr.SelectedIndex
            CmbProjekteCode.Text = ""
        Else
            If CmbProjekteNummer.SelectedIndex < 0 Then 'NOT IN DROPDOWNLIST
                MsgBox(gProjektBezeichnungEW & "-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                CmbProjekteNummer.Focus()
                Exit Sub
            End If
            CmbProjekteNummer.Text = CmbProjekteNummer.Items(CmbProjekteNummer.SelectedIndex).DisplayText
            CmbProjekteNummer.Refresh()
            SetProjekteCodeItem()
        End If
        PopulateFakNr()
        If i > 0 Then CmbFakNr.SelectedIndex = i
    End Sub

    ''' <summary>
    ''' Handles Leave despite its name. Blank text or an entry not in the list shows a message and
    ''' resets to the blank item at index 0 before the labels are refreshed. A listed entry is
    ''' normalised to its display text, and then the labels are refreshed.
    ''' </summary>
    Private Sub CmbFakNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFakNr.Leave
        If CmbFakNr.Text Is "" Then
            If CmbFakNr.Items.Count > 0 Then
                MsgBox("Bitte Faktura-Nr. wählen!", MsgBoxStyle.Critical, "SIEMI")
                CmbFakNr.SelectedIndex = 0
                ProjektAnzeigen()
                FakturenDatumAnzeigen()
            End If
        Else
            If CmbFakNr.SelectedIndex < 0 Then 'NOT IN DROPDOWNLIST
                MsgBox("Faktura-Nr. nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                If CmbFakNr.Items.Count > 0 Then
                    CmbFakNr.SelectedIndex = 0
                    ProjektAnzeigen()
                    FakturenDatumAnzeigen()
                End If
                Exit Sub
            End If
            CmbFakNr.Text = CmbFakNr.Items(CmbFakNr.SelectedIndex).DisplayText
            CmbFakNr.Refresh()
            ProjektAnzeigen()
            FakturenDatumAnzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Selects the code-combo item whose DataValue equals the DataValue of the selected number
    ''' item, scanning from index 0; only numeric DataValues are looked up.
    ''' </summary>
    Private Sub SetProjekteCodeItem()

        If Not IsNothing(CmbProjekteNummer.SelectedItem) Then
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) = True Then
                Dim intProNummer As Integer = CmbProjekteNummer.SelectedItem.DataValue

                Dim i As Integer = 0
                Do While CmbProjekteCode.Items(i).DataValue <> intProNummer
                    i = i + 1
                Loop

                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(i)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same lookup in the other direction, from the code combo to the number combo.
    ''' </summary>
    Private Sub SetProjekteNummerItem()

        If Not IsNothing(CmbProjekteCode.SelectedItem) Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) = True Then
                Dim intProCode As Integer = CmbProjekteCode.SelectedItem.DataValue

                Dim i As Integer = 0
                Do While CmbProjekteNummer.Items(i).DataValue <> intProCode
                    i = i + 1
                Loop

                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(i)
            End If
        End If

    End Sub

    ''' <summary>
    ''' After the form closes, finds the outermost IFormAction above the MDI parent and passes this
    ''' form's caption to its MdiFensterDarstellen. A NotImplementedException from that path is
    ''' shown as information.
    ''' </summary>
    Private Sub FrmFakturenZurueckstellen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Dim [iF] As branevo.SIEMI2023.Common.IFormAction = Me.GetMIDParent(Me.MdiParent)

            [iF].MdiFensterDarstellen(Me.Text)
        Catch ex As System.NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the Parent chain recursively from ctrl. A result found higher up replaces ctrl's own,
    ''' so the outermost implementer wins: if ctrl and its parent both implement IFormAction, the
    ''' parent is returned. Returns Nothing when no control in the chain implements it.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As branevo.SIEMI2023.Common.IFormAction
        Dim _iForm As branevo.SIEMI2023.Common.IFormAction = Nothing

        If TypeOf ctrl Is branevo.SIEMI2023.Common.IFormAction Then
            _iForm = CType(ctrl, branevo.SIEMI2023.Common.IFormAction)
        End If

        If Not IsNothing(ctrl.Parent) Then
            Dim _iParent As branevo.SIEMI2023.Common.IFormAction = Me.GetMIDParent(ctrl.Parent)
            If Not IsNothing(_iParent) Then _iForm = _iParent
        End If

        Return _iForm
    End Function

End Class
