' Saves the project form to the database. DatenSpeichern first cleans the project code and runs
' the form checks, then turns the two date fields into either a date or the dtpLeer marker. In
' edit mode with a known id it updates the existing mProjekte row; in new mode it inserts one.
' Both paths check that code and number are unique, look up ids from the combo texts, and then
' call DatenLeistungenSpeichern and DatenMitarbeiterSpeichern, and only when both succeed is the
' page locked and strModeP cleared. Form-level fields such as intProjekteId, strProjekteCode and
' strModeP are read and written here, so their values decide what a later call does.
Option Explicit On

Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Drawing.Text
Imports ExpTreeLib
Imports Infragistics.Win.Misc
Imports Symmetric
Imports GemBox
Imports GemBox.Document
Imports Compression
Imports Microsoft.Office.Interop
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2016.Drawing.Diagram
Imports DocumentFormat.OpenXml.Wordprocessing

Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class FrmProjekte
#Region "speichern"
    ''' <summary>
    ''' Returns DatenOk, which starts as True. It becomes False when DatenUeberpruefung fails or
    ''' when any SqlException is caught, and the uniqueness checks return False directly. A
    ''' SqlException does not stop the steps that follow it.
    ''' </summary>
    Function DatenSpeichern() As Boolean

        ' The busy cursor is set back to Default before the final return and on the edit path's
        ' early returns.
        Windows.Forms.Cursor.Current = Cursors.AppStarting


        Dim DatenOk As Boolean = True

        Dim strSQL As String
        Dim strCode As String
        Dim strZw As String
        ' Taken once and reused, so the project row and any address lock or unlock from the same
        ' save carry the same timestamp text. Assigning a DateTime to a String converts it with
        ' the current culture's format.
        Dim strUpdatedDate As String = System.DateTime.Now

        'Tag der Eingabe mit Zeit als Eingabedatum speichern (ändern Datum)
        UmeUpdatedDate.Value = System.DateTime.Now

        'Benutzerzeichen wenn Bearbeiter (ändern Datum und geändert von)
        TxtUpdatedBy.Text = gBenutzerName

        'Sonderzeichen aus ProjekteCode entfernen und wenn Update ungleich, dann Meldung
        strZw = FncText2(TxtProCode.Text)
        ' The company setting is read again on every save, so a change to that setting applies
        ' without reopening the form.
        bolProjekteSperrenMitOffenenLeistungen = LesenFirmadaten("ProjekteSperrenMitOffenenLeistungen")

        ' FncText2 returns the cleaned code. The field is only overwritten, and the user only
        ' told, when the cleaned text differs from what was typed. Everything after this point
        ' therefore works with the cleaned code.
        If TxtProCode.Text <> strZw Then
            TxtProCode.Text = strZw
            MsgBox("Die Sonderzeichen (''/\;:<>*) wurden aus dem " & gProjektBezeichnungEW & "-Code entfernt!", MsgBoxStyle.Information, "SIEMI")
        End If


        'Alle Datenprüfungen
        If Me.DatenUeberpruefung() Then

            'Falls Nummer durch Code (Verküpftes Feld) geändert wurde
            strProjekteCode = TxtProCode.Text

            'Projektdatum in Datumvariabel übertragen
            Try
                ' An empty masked date field can show only its separators (".."), so both that
                ' text and blank text mean "no date". The marker dtpLeer later decides whether the
                ' column gets NULL or is left out.
                If UmeDatEroeffnung.Text.Trim() = ".." Or UmeDatEroeffnung.Text.Trim() = "" Then
                    DtpDatumEroeffnung = dtpLeer
                Else
                    ' Reading Value from partly filled input can throw. Both exception types below
                    ' treat such input as "no date" instead of stopping the save.
                    DtpDatumEroeffnung = UmeDatEroeffnung.Value
                End If
            Catch ex As InvalidCastException
                DtpDatumEroeffnung = dtpLeer
            Catch ex As FormatException
                DtpDatumEroeffnung = dtpLeer
            End Try

            'Projektdatum in Datumvariabel übertragen
            Try
                ' Same handling as the opening date: separators only, blank, or input that cannot
                ' be converted all become dtpLeer.
                If UmeDatEnde.Text.Trim() = ".." Or UmeDatEnde.Text.Trim() = "" Then
                    DtpDatumEnde = dtpLeer
                Else
                    DtpDatumEnde = UmeDatEnde.Value
                End If
            Catch ex As InvalidCastException
                DtpDatumEnde = dtpLeer
            Catch ex As FormatException
                DtpDatumEnde = dtpLeer
            End Try

            '#################################### Data update #######################################

            If strModeP = "Edit" And intProjekteId > 0 Then

                ' Edit path. The connection is opened before the uniqueness checks, so each early
                ' return below has to close it.
                Dim SQLConnection1 As New SqlConnection()
                Dim myCommand As New SqlCommand()
                Dim mySecondCommand As New SqlCommand()


                SQLConnection1.ConnectionString = myConnectionString
                SQLConnection1.Open()


                'Prüfung ob Projektcode noch nicht als ProjekteCode an anderes "MZProjekt" vergeben wurde
                If Not TestObProjektVorhanden(TxtProCode.Text.ToUpper.Trim(), intProjekteId, True) Then
                    ' Code already used by another project: close, restore the cursor and stop
                    ' before anything is written.
                    SQLConnection1.Close()
                    Windows.Forms.Cursor.Current = Cursors.Default
                    Return False
                End If

                'Prüfung ob Nummer noch nicht als Nummer an anderes "MZProjekt" vergeben wurde --->>> ProjekteNummer neu automatisch vergeben
                If Not TestObProjektNummerVorhanden(TxtProNr.Text.ToUpper.Trim(), intProjekteId) Then
                    ' Number already used by another project: same clean exit as for a duplicate
                    ' code.
                    SQLConnection1.Close()
                    Windows.Forms.Cursor.Current = Cursors.Default
                    Return False
                End If

                'IDs für Sachbearbeiter, Abteilung etc lesen für Projekdaten --> mAdressen --> mProjekte
                intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim())
                ' The ids come from the visible combo text, so text that matches no entry gives
                ' whatever the lookup returns for a miss. Zero is treated below as "not set".
                intMitarbeiterId = MitarbeiterIdLesen(CmbMitarbeiter.Text.Trim())
                intWaehrungId = WaehrungIdLesen(CmbWaehrung.Text.Trim())
                ' The position in the list is stored, not the text, so reordering the combo items
                ' changes what stored values mean.
                intVersandart = CmbVersandart.SelectedIndex

                ' When the currency text gives 0, the leading currency is used. The WaehrungId =
                ' NULL branch further down is then only reached if that lookup also gives 0.
                If intWaehrungId = 0 Then intWaehrungId = WaehrungIdLesen(gLeitWaehrung)

                'LeistungenGruppenId ermitteln
                If CmbLeistungenGruppen.Text.Trim() <> "" Then
                    ' An empty service-group combo stores 0, not NULL, in LeistungenGruppenId.
                    intLstGruppenId = LstGruppenIdLesen(CmbLeistungenGruppen.Text.Trim())
                Else
                    intLstGruppenId = 0
                End If

                'Gruppierungsauswahl
                strProGru = ProjektGruppenZuString()

                'Ansatz prüfen
                If FncInteger(CmbAnsatz.Text) > 0 Then
                    ' Any text that FncInteger does not turn into a positive number falls back to
                    ' 1. For example "3" gives 3, while "0" or "-2" give 1.
                    intAnsatzNr = FncInteger(CmbAnsatz.Text)

                Else
                    intAnsatzNr = 1

                End If

                'Daten Projekte --->>> mProjekte

                strSQL = "UPDATE mProjekte Set FirmaId=" & gFirma & ","
                ' Text fields are sent as named parameters. Ids, flags and dates are written
                ' directly into the statement text.
                strSQL = strSQL & " ProjekteCode= @ProjekteCode,"

                strSQL = strSQL & " AdressenId=" & intAdressenId & ","
                strSQL = strSQL & " ProjekteNummer= @ProjekteNummer,"
                strSQL = strSQL & " PersonenKonto =" & FncInteger(TxtPersKonto.Text) & ","
                strSQL = strSQL & " FibuKonto =" & FncInteger(TxtFibu.Text) & ","
                strSQL = strSQL & " Bemerkungen1 = @Bemerkungen1,"
                strSQL = strSQL & " Bemerkungen2 = @Bemerkungen2,"
                strSQL = strSQL & " Bemerkungen3 = @Bemerkungen3,"
                strSQL = strSQL & " Bemerkungen4 = @Bemerkungen4,"
                strSQL = strSQL & " Bemerkungen5 = @Bemerkungen5,"
                strSQL = strSQL & " Bemerkungen6 = @Bemerkungen6,"
                strSQL = strSQL & " RapportJahr = @RapportJahr,"
                strSQL = strSQL & " LeistungenGruppenId=" & intLstGruppenId & ","
                strSQL = strSQL & " ProjekteGruppen = @ProjekteGruppen,"
                ' In the update, a missing employee, department or currency writes NULL, which
                ' clears an earlier value. The insert instead leaves such columns out.
                If intMitarbeiterId > 0 Then
                    strSQL = strSQL & " Zustaendig=" & intMitarbeiterId & ","
                Else
                    strSQL = strSQL & " Zustaendig = NULL,"
                End If
                If intAbteilungId > 0 Then
                    strSQL = strSQL & " AbteilungId=" & intAbteilungId & ","
                Else
                    strSQL = strSQL & " AbteilungId = NULL,"
                End If
                strSQL = strSQL & " AnsatzNummer =" & intAnsatzNr & ","
                strSQL = strSQL & " AnsatzBetrag = @AnsatzBetrag,"
                strSQL = strSQL & " Budget = @Budget,"
                strSQL = strSQL & " BudgetStd = @BudgetStd,"
                strSQL = strSQL & " Limite = @Limite,"
                strSQL = strSQL & " LimiteStd = @LimiteStd,"
                If intWaehrungId > 0 Then
                    strSQL = strSQL & " WaehrungId =" & intWaehrungId & ","
                Else
                    strSQL = strSQL & " WaehrungId = NULL,"
                End If
                ' The checkbox state is stored as the text '1' or '0' in MWSTberechnen, as the
                ' code shows.
                If CbKeineMWST.Checked = True Then
                    strSQL = strSQL & " MWSTberechnen = '1',"
                Else
                    strSQL = strSQL & " MWSTberechnen = '0',"
                End If
                ' The lock flag written here is also what decides, after the update, whether the
                ' address is offered for locking or unlocking.
                If CbProjektGesperrt.Checked = True Then
                    strSQL = strSQL & " Gesperrt = '1',"
                Else
                    strSQL = strSQL & " Gesperrt = '0',"
                End If
                strSQL = strSQL & " RabattRechnungen = @RabattRechnungen,"
                strSQL = strSQL & " RabattLeistungen = @RabattLeistungen,"
                ' A set date is written as quoted text made by converting the DateTime to a string
                ' with the current culture. A dtpLeer date clears the column with NULL.
                If DtpDatumEroeffnung <> dtpLeer Then
                    strSQL = strSQL & " Auftragseingang = '" & DtpDatumEroeffnung & "',"
                Else
                    strSQL = strSQL & " Auftragseingang = NULL,"
                End If
                If DtpDatumEnde <> dtpLeer Then
                    strSQL = strSQL & " Auftragsende = '" & DtpDatumEnde & "',"
                Else
                    strSQL = strSQL & " Auftragsende = NULL,"
                End If
                strSQL = strSQL & " Versandart = " & intVersandart & ","
                strSQL = strSQL & " UpdatedBy = " & gUserId & ","
                strSQL = strSQL & " UpdatedDate = '" & strUpdatedDate & "',"
                ' Every save sets Status back to '0'.
                strSQL = strSQL & " Status = '0'"
                ' intProjekteId is above 0 here, guarded by the branch condition, so exactly one
                ' project row is targeted.
                strSQL = strSQL & " Where ProjekteId = " & intProjekteId

                Try
                    myCommand.Connection = SQLConnection1
                    myCommand.CommandText = strSQL
                    ' The code is uppercased and trimmed, the same form that was passed to
                    ' TestObProjektVorhanden. The sizes 50 and 14 match the column lengths given
                    ' for code and number.
                    myCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = FncText(TxtProCode.Text.ToUpper().Trim())
                    myCommand.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = FncText(TxtProNr.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 100, "Bemerkungen1").Value = FncText(TxtBemerkung1.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 100, "Bemerkungen2").Value = FncText(TxtBemerkung2.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 100, "Bemerkungen3").Value = FncText(TxtBemerkung3.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 100, "Bemerkungen4").Value = FncText(TxtBemerkung4.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen5", SqlDbType.VarChar, 100, "Bemerkungen5").Value = FncText(TxtBemerkung5.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen6", SqlDbType.VarChar, 100, "Bemerkungen6").Value = FncText(TxtBemerkung6.Text.Trim())
                    myCommand.Parameters.Add("@RapportJahr", SqlDbType.VarChar, 4, "RapportJahr").Value = FncText(TxtRapZusatz.Text.Trim())
                    myCommand.Parameters.Add("@ProjekteGruppen", SqlDbType.VarChar, 40, "ProjekteGruppen").Value = FncText(strProGru)
                    ' Each amount is passed through FncRemoveFormatControl and then CDbl. CDbl
                    ' raises InvalidCastException on text it cannot parse; the Catch below only
                    ' handles SqlException, so that exception leaves this method.
                    myCommand.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 8, "AnsatzBetrag").Value =
                        CDbl(FncRemoveFormatControl(TxtAnsatzBetrag.Text.Trim()))
                    myCommand.Parameters.Add("@Budget", SqlDbType.Float, 8, "Budget").Value =
                        CDbl(FncRemoveFormatControl(TxtBudget.Text.Trim()))
                    myCommand.Parameters.Add("@BudgetStd", SqlDbType.Float, 8, "BudgetStd").Value =
                        CDbl(FncRemoveFormatControl(TxtBudgetStd.Text.Trim()))
                    myCommand.Parameters.Add("@Limite", SqlDbType.Float, 8, "Limite").Value =
                        CDbl(FncRemoveFormatControl(TxtLimite.Text.Trim()))
                    myCommand.Parameters.Add("@LimiteStd", SqlDbType.Float, 8, "LimiteStd").Value =
                        CDbl(FncRemoveFormatControl(TxtLimiteStd.Text.Trim()))
                    myCommand.Parameters.Add("@RabattRechnungen", SqlDbType.Float, 8, "RabattRechnungen").Value =
                        CDbl(FncRemoveFormatControl(TxtRabattRechnungen.Text.Trim()))
                    myCommand.Parameters.Add("@RabattLeistungen", SqlDbType.Float, 8, "RabattLeistungen").Value =
                        CDbl(FncRemoveFormatControl(TxtRabattLeistungen.Text.Trim()))
                    ' A database error is shown and recorded in DatenOk, but the address check and
                    ' the dependent saves below still run.
                    myCommand.ExecuteNonQuery()

                Catch ex As SqlException
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                    DatenOk = False
                End Try

                ' The connection is closed between steps; the same object is reopened below for
                ' the address check.
                SQLConnection1.Close()

                'Adresse sperren falls SperrenCheckbox für Projekte angeklickt
                If CbProjektGesperrt.Checked = True Then

                    ' An SqlConnection can be opened again after Close, as long as the connection
                    ' string is set.
                    SQLConnection1.ConnectionString = myConnectionString
                    SQLConnection1.Open()

                    ' The query returns the id only while the address is still unlocked. With no
                    ' row, ExecuteScalar gives Nothing, which is not greater than 0, so the user
                    ' is not asked.
                    strSQL = "SELECT AdressenId from mAdressen where AdressenId  = " & intAdressenId & " and gesperrt = '0'"
                    mySecondCommand.Connection = SQLConnection1
                    mySecondCommand.CommandText = strSQL
                    ' The user is only asked when the address state differs from the project's new
                    ' lock state.
                    If mySecondCommand.ExecuteScalar > 0 Then

                        strCode = AdressenCodeLesen(intAdressenId)
                        If MsgBox("Soll die Adresse '" & strCode & "' auch gesperrt werden?", _
                                 MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

                            ' myCommand is reused here. The project parameters are still attached
                            ' to it, but this statement does not refer to them.
                            strSQL = "UPDATE mAdressen Set Gesperrt = '1',"
                            strSQL = strSQL & " UpdatedBy = " & gUserId & ","
                            strSQL = strSQL & " UpdatedDate = '" & strUpdatedDate & "' "
                            strSQL = strSQL & " Where AdressenId = " & intAdressenId

                            Try
                                myCommand.Connection = SQLConnection1
                                myCommand.CommandText = strSQL
                                myCommand.ExecuteNonQuery()

                            Catch ex As SqlException
                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                                ' A failed address update sets DatenOk to False but does not undo
                                ' the project update that already ran.
                                DatenOk = False
                            End Try
                        End If
                    End If
                    SQLConnection1.Close()


                Else

                    ' The mirror case: when the project is not locked, unlocking is offered only
                    ' if the address is currently locked ('1').
                    strSQL = "SELECT AdressenId from mAdressen where AdressenId  = " & intAdressenId & " and gesperrt = '1'"

                    SQLConnection1.ConnectionString = myConnectionString
                    SQLConnection1.Open()
                    mySecondCommand.Connection = SQLConnection1
                    mySecondCommand.CommandText = strSQL

                    If mySecondCommand.ExecuteScalar > 0 Then

                        ' AdressenCodeLesen supplies the code shown in the question, so the user
                        ' sees which address would be changed.
                        strCode = AdressenCodeLesen(intAdressenId)
                        If MsgBox("Soll die Adresse '" & strCode & "' auch entsperrt werden?", _
                                 MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

                            strSQL = "UPDATE mAdressen Set Gesperrt = '0',"
                            strSQL = strSQL & " UpdatedBy = " & gUserId & ","
                            strSQL = strSQL & " UpdatedDate = '" & strUpdatedDate & "' "
                            strSQL = strSQL & " Where AdressenId = " & intAdressenId

                            Try
                                myCommand.Connection = SQLConnection1
                                myCommand.CommandText = strSQL
                                myCommand.ExecuteNonQuery()

                            Catch ex As SqlException
                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                                DatenOk = False
                            End Try

                        End If

                    End If
                    ' Closed on both the checked and the unchecked path, so the connection is
                    ' never left open before the dependent saves.
                    SQLConnection1.Close()
                End If

                ' AndAlso runs DatenMitarbeiterSpeichern only if DatenLeistungenSpeichern returned
                ' True. Unless both succeed, the page stays editable and strModeP keeps "Edit" so
                ' the user can save again. Their results do not change DatenOk.
                If (DatenLeistungenSpeichern() AndAlso DatenMitarbeiterSpeichern()) Then

                    'Seite Projekte sperren und löschen aktivieren
                    Seite1Sperren()

                    ' With strModeP empty, a later call matches neither branch until the mode is
                    ' set again.
                    strModeP = ""

                End If

                '#################################### Data append #######################################
            ElseIf strModeP = "Neu" Then

                ' New path. Both uniqueness checks below pass 0 as the project id because no row
                ' exists yet to leave out of the comparison.
                Dim SQLConnection1 As New SqlConnection()
                Dim myCommand As New SqlCommand()
                Dim mySecondCommand As New SqlCommand()

                SQLConnection1.ConnectionString = myConnectionString
                SQLConnection1.Open()


                'Prüfung ob Projextcode noch nicht als ProjekteCode an anderes "MZProjekt" vergeben wurde
                If Not TestObProjektVorhanden(TxtProCode.Text.ToUpper.Trim(), 0, True) Then
                    ' This early return does not reset the cursor the way the edit path does; the
                    ' cursor stays AppStarting until something else changes it.
                    SQLConnection1.Close()
                    Return False
                End If

                'Prüfung ob Nummer noch nicht als Nummer an anderes "MZProjekt" vergeben wurde --->>> ProjekteNummer neu automatisch vergeben
                If Not TestObProjektNummerVorhanden(TxtProNr.Text.ToUpper.Trim(), 0) Then
                    SQLConnection1.Close()
                    Return False
                End If


                'IDs für Sachbearbeiter, Abteilung etc lesen für Projekdaten --> mAdressen --> mProjekte
                intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim())
                intMitarbeiterId = MitarbeiterIdLesen(CmbMitarbeiter.Text.Trim())
                intWaehrungId = WaehrungIdLesen(CmbWaehrung.Text.Trim())
                intVersandart = CmbVersandart.SelectedIndex

                If intWaehrungId = 0 Then intWaehrungId = WaehrungIdLesen(gLeitWaehrung)

                'LeistungenGruppenId ermitteln
                If CmbLeistungenGruppen.Text.Trim() <> "" Then
                    intLstGruppenId = LstGruppenIdLesen(CmbLeistungenGruppen.Text.Trim())
                Else
                    intLstGruppenId = 0
                End If

                'Gruppierungsauswahl
                strProGru = ProjektGruppenZuString()

                'Ansatz prüfen
                If FncInteger(CmbAnsatz.Text) > 0 Then
                    intAnsatzNr = FncInteger(CmbAnsatz.Text)

                Else
                    intAnsatzNr = 1

                End If

                'Daten Projekte --->>> mProjekte
                strSQL = "Insert Into mProjekte " &
                        "(FirmaId,ProjekteCode,AdressenId,ProjekteNummer,PersonenKonto,FibuKonto,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,Bemerkungen5,Bemerkungen6,RapportJahr,ProjekteGruppen,"
                ' The column list and the Values list are built with the same conditions in the
                ' same order, so they always line up. There are 29 fixed columns plus up to 5
                ' optional ones, giving 34 with employee, department, currency and both dates set.
                ' Columns left out take the table's default instead of NULL.
                If intMitarbeiterId > 0 Then
                    strSQL = strSQL & "Zustaendig,"
                End If
                If intAbteilungId > 0 Then
                    strSQL = String.Concat(strSQL, "AbteilungId,")
                End If
                strSQL = strSQL & "AnsatzNummer,AnsatzBetrag,Budget,BudgetStd,Limite,LimiteStd,"
                If intWaehrungId > 0 Then
                    strSQL = strSQL & "WaehrungId,"
                End If
                strSQL = strSQL & "MWSTBerechnen,Gesperrt,RabattRechnungen,RabattLeistungen,LeistungenGruppenId,"
                If DtpDatumEroeffnung <> dtpLeer Then
                    strSQL = strSQL & " Auftragseingang,"
                End If
                If DtpDatumEnde <> dtpLeer Then
                    strSQL = strSQL & " Auftragsende,"
                End If
                strSQL = strSQL & "Versandart, UpdatedBy,UpdatedDate,Status)"

                ' The placeholders follow the same 14 fixed names as the column list above.
                strSQL = strSQL & " Values (@FirmaId,@ProjekteCode,@AdressenId,@ProjekteNummer,@PersonenKonto,@FibuKonto,@Bemerkungen1,@Bemerkungen2,@Bemerkungen3,@Bemerkungen4,@Bemerkungen5,@Bemerkungen6,@RapportJahr,@ProjekteGruppen,"

                ' Each condition here must match the one used for the column list, or the number
                ' of values would differ from the number of columns.
                If intMitarbeiterId > 0 Then
                    strSQL = strSQL & "@Zustaendig,"
                End If
                If intAbteilungId > 0 Then
                    strSQL = String.Concat(strSQL, "@AbteilungId,")
                End If
                strSQL = strSQL & "@AnsatzNummer,@AnsatzBetrag,@Budget,@BudgetStd,@Limite,@LimiteStd,"
                If intWaehrungId > 0 Then
                    strSQL = strSQL & "@WaehrungId,"
                End If
                strSQL = strSQL & "@MWSTBerechnen,@Gesperrt,@RabattRechnungen,@RabattLeistungen,@LeistungenGruppenId,"
                If DtpDatumEroeffnung <> dtpLeer Then
                    strSQL = strSQL & " @Auftragseingang,"
                End If
                If DtpDatumEnde <> dtpLeer Then
                    strSQL = strSQL & " @Auftragsende,"
                End If
                strSQL = strSQL & "@Versandart, @UpdatedBy,@UpdatedDate,@Status)"


                Try
                    myCommand.Connection = SQLConnection1
                    myCommand.CommandText = strSQL

                    ' Unlike the update, every value here, ids included, is sent as a parameter.
                    ' Parameters are matched by name, not by position.
                    myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = FncText(TxtProCode.Text.Trim().ToUpper())
                    myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    myCommand.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = FncText(TxtProNr.Text.Trim())
                    myCommand.Parameters.Add("@PersonenKonto", SqlDbType.Int, 4, "PersonenKonto").Value = FncInteger(TxtPersKonto.Text)
                    myCommand.Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = FncInteger(TxtFibu.Text)
                    myCommand.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 100, "Bemerkungen1").Value = FncText(TxtBemerkung1.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 100, "Bemerkungen2").Value = FncText(TxtBemerkung2.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 100, "Bemerkungen3").Value = FncText(TxtBemerkung3.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 100, "Bemerkungen4").Value = FncText(TxtBemerkung4.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen5", SqlDbType.VarChar, 100, "Bemerkungen5").Value = FncText(TxtBemerkung5.Text.Trim())
                    myCommand.Parameters.Add("@Bemerkungen6", SqlDbType.VarChar, 100, "Bemerkungen6").Value = FncText(TxtBemerkung6.Text.Trim())
                    myCommand.Parameters.Add("@RapportJahr", SqlDbType.VarChar, 4, "RapportJahr").Value = FncText(TxtRapZusatz.Text.Trim())
                    myCommand.Parameters.Add("@ProjekteGruppen", SqlDbType.VarChar, 40, "ProjekteGruppen").Value = FncText(strProGru)
                    ' An optional parameter is only added when its placeholder was added to the
                    ' statement above.
                    If intMitarbeiterId > 0 Then
                        myCommand.Parameters.Add("@Zustaendig", SqlDbType.Int, 4, "Zustaendig").Value = intMitarbeiterId
                    End If
                    If intAbteilungId > 0 Then
                        myCommand.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                    End If
                    myCommand.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = intAnsatzNr
                    ' The amounts go through the same FncRemoveFormatControl and CDbl conversion
                    ' as in the update, with the same behaviour on text that cannot be parsed.
                    myCommand.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 8, "AnsatzBetrag").Value =
                        CDbl(FncRemoveFormatControl(TxtAnsatzBetrag.Text))
                    myCommand.Parameters.Add("@Budget", SqlDbType.Float, 8, "Budget").Value =
                        CDbl(FncRemoveFormatControl(TxtBudget.Text))
                    myCommand.Parameters.Add("@BudgetStd", SqlDbType.Float, 8, "BudgetStd").Value =
                        CDbl(FncRemoveFormatControl(TxtBudgetStd.Text))
                    myCommand.Parameters.Add("@Limite", SqlDbType.Float, 8, "Limite").Value =
                        CDbl(FncRemoveFormatControl(TxtLimite.Text))
                    myCommand.Parameters.Add("@LimiteStd", SqlDbType.Float, 8, "LimiteStd").Value =
                        CDbl(FncRemoveFormatControl(TxtLimiteStd.Text))

                    If intWaehrungId > 0 Then
                        myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
                    End If

                    ' The lock and MWST flags are sent as one-character text parameters, '1' or
                    ' '0', matching the update.
                    If CbKeineMWST.Checked = True Then
                        myCommand.Parameters.Add("@MWSTberechnen", SqlDbType.VarChar, 1, "MWSTberechnen").Value = "1"
                    Else
                        myCommand.Parameters.Add("@MWSTberechnen", SqlDbType.VarChar, 1, "MWSTberechnen").Value = "0"
                    End If

                    If CbProjektGesperrt.Checked = True Then
                        myCommand.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "1"
                    Else
                        myCommand.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"
                    End If

                    myCommand.Parameters.Add("@RabattRechnungen", SqlDbType.Float, 8, "RabattRechnungen").Value =
                        CDbl(FncRemoveFormatControl(TxtRabattRechnungen.Text))
                    myCommand.Parameters.Add("@RabattLeistungen", SqlDbType.Float, 8, "RabattLeistungen").Value =
                        CDbl(FncRemoveFormatControl(TxtRabattLeistungen.Text))
                    ' A service group of 0 is inserted as 0, because this column is always in the
                    ' list.
                    myCommand.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = intLstGruppenId

                    If DtpDatumEroeffnung <> dtpLeer Then
                        ' SqlDbType.Date keeps only the date part, so any time of day in the value
                        ' is not stored.
                        myCommand.Parameters.Add("@Auftragseingang", SqlDbType.Date, 0, "Auftragseingang").Value =
                            DtpDatumEroeffnung
                    End If
                    If DtpDatumEnde <> dtpLeer Then
                        myCommand.Parameters.Add("@Auftragsende", SqlDbType.Date, 0, "Auftragsende").Value = DtpDatumEnde
                    End If

                    myCommand.Parameters.Add("@Versandart", SqlDbType.Int, 4, "Versandart").Value = intVersandart
                    myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId

                    ' The timestamp string from the start of the method is given to a DateTime
                    ' parameter and converted back to a date when the command runs.
                    myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value =
                        strUpdatedDate
                    myCommand.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"
                    myCommand.ExecuteNonQuery()

                    ' Set only after a successful insert. If the form is shown modally, this
                    ' closes it once the current event has finished.
                    Me.DialogResult = DialogResult.OK

                Catch ex As SqlException
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                    DatenOk = False
                End Try

                ' Closed whether or not the insert succeeded; the steps below open their own
                ' lookups.
                SQLConnection1.Close()

                'Projektnummer (muss ausgelesen werden da neu und es gesperrt werden kann)
                strCode = FncText(TxtProCode.Text.Trim().ToUpper)
                ' intProjekteId must be set before the dependent saves below run.
                intProjekteId = ProjekteIdLesen(strCode, False)


                ' Same rule as on the edit path: the page is locked and the mode cleared only when
                ' both dependent saves succeed.
                If (DatenLeistungenSpeichern() AndAlso DatenMitarbeiterSpeichern()) Then

                    'Seite Projekte sperren und löschen aktivieren
                    Seite1Sperren()

                    strModeP = ""

                End If

            End If
            
            ' The caption is updated on both branches. If strModeP is neither "Neu" nor "Edit"
            ' with a positive id, nothing is written, and the method still sets the caption and
            ' returns True.
            Text = gProjektBezeichnungMZ & " bearbeiten - " & strProjekteCode


            ' ########################### Datenpruefung nicht OK #############################  
        Else
            ' When DatenUeberpruefung fails, nothing is written and the caption is left unchanged.
            DatenOk = False
        End If

        ' The cursor is restored here for every path that reaches the end of the method.
        Windows.Forms.Cursor.Current = Cursors.Default

        ' A True result means no caught error happened. It does not mean the Leistungen and
        ' Mitarbeiter saves succeeded.
        Return DatenOk

    End Function
#End Region

End Class
