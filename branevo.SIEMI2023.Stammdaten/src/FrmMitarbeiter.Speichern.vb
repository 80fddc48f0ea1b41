' Saves the employee record edited on this form to the mMitarbeiter table. Depending on the
' form-level mode string strModeM, it either updates the row identified by intMitarbeiterId or
' inserts a new one. DatenSpeichern first normalizes the short code, then calls
' DatenUeberpruefung, which checks required input and, when an existing employee is being locked
' while still linked to a user account, resolves that link, possibly by deleting the user. The
' date editors are copied into form-level variables, with dtpLeer marking an empty date, and those
' same variables decide how both the SQL text and its parameter list are built, so the two must be
' changed together. After a save attempt the mode is cleared and the grid, selected row and window
' title are refreshed.
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when validation passed and no DataException or SqlException occurred while
    ''' saving. It returns False on failed validation, on a False result from
    ''' TestObMitarbeiterVorhanden, or on a caught database error. A mode other than "Edit" with a
    ''' positive id, or "Neu", saves nothing, yet still refreshes the view and returns True.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim blnWeiterMitarbeiter As Boolean = True
        Dim strSql As String
        ' Taken once before any work so the UPDATE or INSERT stamps a single moment; it is kept as
        ' text and converted back by the DateTime parameter when the command executes.
        Dim strUpdatedDate As String = System.DateTime.Now
        ' Runs before validation, so DatenUeberpruefung and the short-code test both see the
        ' normalized value.
        TxtKurzzeichen.Text = FncText2(TxtKurzzeichen.Text)
        If DatenUeberpruefung() = True Then
            Dim strVornameName As String
            ' Each date editor is copied into a form-level variable; dtpLeer is the empty marker
            ' that the SQL building below compares against to choose between a placeholder and
            ' either NULL or an omitted column.
            Try
                ' An empty masked date shows only its separators, so ".." and blank both count as
                ' no date. A conversion error while reading Value is treated the same way.
                If UmeEinDat.Text.Trim = ".." Or UmeEinDat.Text.Trim Is "" Then
                    dtpEinDat = dtpLeer
                Else
                    dtpEinDat = UmeEinDat.Value
                End If
            Catch ex As InvalidCastException
                dtpEinDat = dtpLeer
            Catch ex As FormatException
                dtpEinDat = dtpLeer
            End Try
            Try
                If UmeAusDat.Text.Trim = ".." Or UmeAusDat.Text.Trim Is "" Then
                    dtpAusDat = dtpLeer
                Else
                    dtpAusDat = UmeAusDat.Value
                End If
            Catch ex As InvalidCastException
                dtpAusDat = dtpLeer
            Catch ex As FormatException
                dtpAusDat = dtpLeer
            End Try
            Try
                If UmeDatumVisum1.Text.Trim = ".." Or UmeDatumVisum1.Text.Trim Is "" Then
                    DtpDatumVisum1 = dtpLeer
                Else
                    DtpDatumVisum1 = UmeDatumVisum1.Value
                End If
            Catch ex As InvalidCastException
                DtpDatumVisum1 = dtpLeer
            Catch ex As FormatException
                DtpDatumVisum1 = dtpLeer
            End Try

            ' Both conditions are evaluated; an "Edit" mode with an id of 0 matches neither
            ' branch, so nothing is written.
            If strModeM = "Edit" And intMitarbeiterId > 0 Then
                ' The connection is opened before the short-code test, so the early return below
                ' must close and dispose it itself.
                Dim mySqlConnection As New SqlConnection
                Dim mySqlcommand As New SqlCommand
                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()
                ' When this returns False the save stops. DialogResult.None keeps a modal dialog
                ' open, and strModeM stays set so the user can correct the input and save again.
                If TestObMitarbeiterVorhanden(TxtKurzzeichen.Text.Trim, intMitarbeiterId) = False Then
                    Me.DialogResult = DialogResult.None
                    mySqlcommand.Dispose()
                    mySqlConnection.Close()
                    mySqlConnection.Dispose()
                    Return False
                End If
                ' A result of 0 or less means no department; it is written as NULL, and the
                ' matching @AbteilungId parameter is then not added.
                intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
                ' Placeholders and literal NULLs are chosen by the same tests that later decide
                ' which parameters to add, so each @name in the text gets exactly one parameter.
                ' Example: no department, entry date set, exit and visum dates empty gives
                ' "AbteilungId = NULL," "Eintritt = @Eintritt," "Austritt = NULL," "DatumVisum1 =
                ' NULL," and only @Eintritt among the conditional parameters.
                strSql = "UPDATE mMitarbeiter Set AdressenId = @AdressenId, "
                strSql &= " Kurzzeichen = @Kurzzeichen, "
                strSql &= " FirmaId = @FirmaId, "
                strSql &= " Funktion = @Funktion, "
                strSql &= " Bemerkungen1 = @Bemerkungen1, "
                strSql &= " Bemerkungen2 = @Bemerkungen2, "
                strSql &= " Bemerkungen3 = @Bemerkungen3, "
                strSql &= " Bemerkungen4 = @Bemerkungen4, "
                If intAbteilungId > 0 Then
                    strSql &= " AbteilungId = @AbteilungId, "
                Else
                    strSql &= " AbteilungId = NULL,"
                End If
                strSql &= " StundenAnsatz1 = @StundenAnsatz1, "
                strSql &= " StundenAnsatz2 = @StundenAnsatz2, "
                strSql &= " StundenAnsatz3 = @StundenAnsatz3, "
                strSql &= " StundenAnsatz4 = @StundenAnsatz4, "
                strSql &= " StundenAnsatz5 = @StundenAnsatz5, "
                strSql &= " StundenAnsatz6 = @StundenAnsatz6, "
                strSql &= " StundenAnsatz7 = @StundenAnsatz7, "
                strSql &= " StundenAnsatz8 = @StundenAnsatz8, "
                ' Compared against the dtpLeer marker; "Eintritt = NULL," clears a stored date
                ' when the editor was emptied.
                If dtpEinDat <> dtpLeer Then
                    strSql &= " Eintritt = @Eintritt, "
                Else
                    strSql &= " Eintritt = NULL,"
                End If
                If dtpAusDat <> dtpLeer Then
                    strSql &= " Austritt = @Austritt, "
                Else
                    strSql &= " Austritt = NULL,"
                End If
                If DtpDatumVisum1 <> dtpLeer Then
                    strSql &= " DatumVisum1 = @DatumVisum1, "
                Else
                    strSql &= " DatumVisum1 = NULL,"
                End If
                strSql &= " Personalnummer = @Personalnummer, "
                strSql &= " Stundenlohn = @Stundenlohn,"
                strSql &= " Monatslohn = @Monatslohn,"
                strSql &= " UpdatedBy = @Updatedby, "
                strSql &= " UpdatedDate =@UpdatedDate, "
                ' The lock checkbox is written into the text as a literal 1 or 0, so the update
                ' has no @Status parameter.
                If CbMitarbeiterGesperrt.Checked = True Then
                    strSql &= " Status = 1"
                Else
                    strSql &= " Status = 0"
                End If
                ' Every assignment before this ends with a comma and the Status clause ends
                ' without one, which keeps the SET list well formed in every combination of
                ' branches.
                strSql &= " Where MitarbeiterId = @MitarbeiterId "
                Try
                    mySqlcommand.Connection = mySqlConnection
                    mySqlcommand.CommandText = strSql
                    mySqlcommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    ' The short code is trimmed and uppercased, matching the form used later to
                    ' select the grid row; the VarChar size of 6 caps what is sent.
                    mySqlcommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = TxtKurzzeichen.Text.Trim.ToUpper
                    mySqlcommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    mySqlcommand.Parameters.Add("@Funktion", SqlDbType.VarChar, 100, "Funktion").Value = TxtFunktion.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 100, "Bemerkungen1").Value = TxtBemerkung1.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 100, "Bemerkungen2").Value = TxtBemerkung2.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 100, "Bemerkungen3").Value = TxtBemerkung3.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 100, "Bemerkungen4").Value = TxtBemerkung4.Text.Trim
                    If intAbteilungId > 0 Then
                        mySqlcommand.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                    End If
                    mySqlcommand.Parameters.Add("@StundenAnsatz1", SqlDbType.Float, 8, "StundenAnsatz1").Value = UneStundenAnsatz1.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz2", SqlDbType.Float, 8, "StundenAnsatz2").Value = UneStundenAnsatz2.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz3", SqlDbType.Float, 8, "StundenAnsatz3").Value = UneStundenAnsatz3.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz4", SqlDbType.Float, 8, "StundenAnsatz4").Value = UneStundenAnsatz4.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz5", SqlDbType.Float, 8, "StundenAnsatz5").Value = UneStundenAnsatz5.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz6", SqlDbType.Float, 8, "StundenAnsatz6").Value = UneStundenAnsatz6.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz7", SqlDbType.Float, 8, "StundenAnsatz7").Value = UneStundenAnsatz7.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz8", SqlDbType.Float, 8, "StundenAnsatz8").Value = UneStundenAnsatz8.Value
                    If dtpEinDat <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@Eintritt", SqlDbType.DateTime, 8, "Eintritt").Value = dtpEinDat
                    End If
                    If dtpAusDat <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@Austritt", SqlDbType.DateTime, 8, "Austritt").Value = dtpAusDat
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@DatumVisum1", SqlDbType.DateTime, 8, "DatumVisum1").Value = DtpDatumVisum1
                    End If
                    ' A non-numeric staff number is stored as 0 instead of failing.
                    If IsNumeric(UnePersonalnummer.Value) = True Then
                        mySqlcommand.Parameters.Add("@Personalnummer", SqlDbType.Int, 4, "Personalnummer").Value = UnePersonalnummer.Value
                    Else
                        mySqlcommand.Parameters.Add("@Personalnummer", SqlDbType.Int, 4, "Personalnummer").Value = 0
                    End If
                    ' The flags are passed as the strings "1" or "0" and converted to int by the
                    ' Int parameter when the command executes.
                    If CbStundenlohn.Checked = True Then
                        mySqlcommand.Parameters.Add("@Stundenlohn", SqlDbType.Int, 4, "Stundenlohn").Value = "1"
                    Else
                        mySqlcommand.Parameters.Add("@Stundenlohn", SqlDbType.Int, 4, "Stundenlohn").Value = "0"
                    End If
                    If CbMonatslohn.Checked = True Then
                        mySqlcommand.Parameters.Add("@Monatslohn", SqlDbType.Int, 4, "Monatslohn").Value = "1"
                    Else
                        mySqlcommand.Parameters.Add("@Monatslohn", SqlDbType.Int, 4, "Monatslohn").Value = "0"
                    End If
                    mySqlcommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    mySqlcommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
                    ' The WHERE clause matches only rows with this id, which the branch test above
                    ' requires to be positive.
                    mySqlcommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId

                    ' Only DataException and SqlException are caught; they are shown to the user
                    ' and turn the return value to False, while the cleanup below still runs.
                    mySqlcommand.ExecuteNonQuery()
                Catch err As DataException
                    MsgBox(err.Message, MsgBoxStyle.Critical)
                    blnWeiterMitarbeiter = False
                Catch err As SqlException
                    MsgBox(err.Message, MsgBoxStyle.Critical)
                    blnWeiterMitarbeiter = False
                End Try
                mySqlcommand.Dispose()
                mySqlConnection.Close()
                mySqlConnection.Dispose()
                ' Runs whether or not the update succeeded; clearing strModeM means a second call
                ' writes nothing until a mode is set again.
                Seite1Sperren()
                strModeM = ""
            ElseIf strModeM = "Neu" Then
                Dim mySqlConnection As New SqlConnection
                Dim mySqlcommand As New SqlCommand
                mySqlConnection.ConnectionString = myConnectionString
                mySqlConnection.Open()
                ' Same test as in the update branch, with intMitarbeiterId passed as it currently
                ' stands.
                If TestObMitarbeiterVorhanden(TxtKurzzeichen.Text.Trim, intMitarbeiterId) = False Then
                    Me.DialogResult = DialogResult.None
                    mySqlcommand.Dispose()
                    mySqlConnection.Close()
                    mySqlConnection.Dispose()
                    Return False
                End If
                intAbteilungId = AbteilungIdLesen(CmbAbteilung.Text.Trim)
                If intAbteilungId > 0 Then
                    ' The column list and the Values list must stay in the same order. Example:
                    ' department present and only the exit date set gives "...StundenAnsatz8,
                    ' Austritt, Personalnummer..." and "...@StundenAnsatz8, @Austritt,
                    ' @Personalnummer...".
                    strSql = "Insert Into mMitarbeiter (AdressenId,Kurzzeichen,FirmaId,Funktion,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,AbteilungId,StundenAnsatz1,StundenAnsatz2,StundenAnsatz3,StundenAnsatz4,StundenAnsatz5,StundenAnsatz6,StundenAnsatz7,StundenAnsatz8,"
                    If dtpEinDat <> dtpLeer Then
                        strSql += " Eintritt,"
                    End If
                    If dtpAusDat <> dtpLeer Then
                        strSql += " Austritt,"
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        strSql += " DatumVisum1,"
                    End If
                    strSql += " Personalnummer,Stundenlohn,Monatslohn, "
                    strSql += " UpdatedBy,UpdatedDate,Status)"
                    strSql += " Values (@AdressenId,@Kurzzeichen,@FirmaId,@Funktion,@Bemerkungen1,@Bemerkungen2,@Bemerkungen3,@Bemerkungen4,@AbteilungId,@StundenAnsatz1,@StundenAnsatz2,@StundenAnsatz3,@StundenAnsatz4,@StundenAnsatz5,@StundenAnsatz6,@StundenAnsatz7,@StundenAnsatz8,"
                    If dtpEinDat <> dtpLeer Then
                        strSql += " @Eintritt,"
                    End If
                    If dtpAusDat <> dtpLeer Then
                        strSql += " @Austritt,"
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        strSql += " @DatumVisum1,"
                    End If
                    strSql += " @Personalnummer,@Stundenlohn,@Monatslohn, "
                    strSql += " @UpdatedBy,@UpdatedDate,@Status) "
                Else
                    ' Same as above minus AbteilungId and @AbteilungId; a column left out of an
                    ' INSERT receives the table's default.
                    strSql = "Insert Into mMitarbeiter (AdressenId,Kurzzeichen,FirmaId,Funktion,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,StundenAnsatz1,StundenAnsatz2,StundenAnsatz3,StundenAnsatz4,StundenAnsatz5,StundenAnsatz6,StundenAnsatz7,StundenAnsatz8,"
                    If dtpEinDat <> dtpLeer Then
                        strSql += " Eintritt,"
                    End If
                    If dtpAusDat <> dtpLeer Then
                        strSql += " Austritt,"
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        strSql += " DatumVisum1,"
                    End If
                    strSql += " Personalnummer,Stundenlohn,Monatslohn, "
                    strSql += " UpdatedBy,UpdatedDate,Status)"
                    strSql += " Values (@AdressenId,@Kurzzeichen,@FirmaId,@Funktion,@Bemerkungen1,@Bemerkungen2,@Bemerkungen3,@Bemerkungen4,@StundenAnsatz1,@StundenAnsatz2,@StundenAnsatz3,@StundenAnsatz4,@StundenAnsatz5,@StundenAnsatz6,@StundenAnsatz7,@StundenAnsatz8, "
                    If dtpEinDat <> dtpLeer Then
                        strSql += " @Eintritt,"
                    End If
                    If dtpAusDat <> dtpLeer Then
                        strSql += " @Austritt,"
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        strSql += " @DatumVisum1,"
                    End If
                    strSql += " @Personalnummer,@Stundenlohn,@Monatslohn, "
                    strSql += " @UpdatedBy,@UpdatedDate,@Status) "
                End If
                Try
                    mySqlcommand.Connection = mySqlConnection
                    mySqlcommand.CommandText = strSql
                    mySqlcommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    mySqlcommand.Parameters.Add("@Kurzzeichen", SqlDbType.VarChar, 6, "Kurzzeichen").Value = TxtKurzzeichen.Text.Trim.ToUpper
                    mySqlcommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    mySqlcommand.Parameters.Add("@Funktion", SqlDbType.VarChar, 100, "Funktion").Value = TxtFunktion.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 100, "Bemerkungen1").Value = TxtBemerkung1.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 100, "Bemerkungen2").Value = TxtBemerkung2.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 100, "Bemerkungen3").Value = TxtBemerkung3.Text.Trim
                    mySqlcommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 100, "Bemerkungen4").Value = TxtBemerkung4.Text.Trim
                    If intAbteilungId > 0 Then
                        mySqlcommand.Parameters.Add("@AbteilungId", SqlDbType.Int, 4, "AbteilungId").Value = intAbteilungId
                    End If
                    mySqlcommand.Parameters.Add("@StundenAnsatz1", SqlDbType.Float, 8, "StundenAnsatz1").Value = UneStundenAnsatz1.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz2", SqlDbType.Float, 8, "StundenAnsatz2").Value = UneStundenAnsatz2.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz3", SqlDbType.Float, 8, "StundenAnsatz3").Value = UneStundenAnsatz3.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz4", SqlDbType.Float, 8, "StundenAnsatz4").Value = UneStundenAnsatz4.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz5", SqlDbType.Float, 8, "StundenAnsatz5").Value = UneStundenAnsatz5.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz6", SqlDbType.Float, 8, "StundenAnsatz6").Value = UneStundenAnsatz6.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz7", SqlDbType.Float, 8, "StundenAnsatz7").Value = UneStundenAnsatz7.Value
                    mySqlcommand.Parameters.Add("@StundenAnsatz8", SqlDbType.Float, 8, "StundenAnsatz8").Value = UneStundenAnsatz8.Value
                    If dtpEinDat <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@Eintritt", SqlDbType.DateTime, 8, "Eintritt").Value = dtpEinDat
                    End If
                    If dtpAusDat <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@Austritt", SqlDbType.DateTime, 8, "Austritt").Value = dtpAusDat
                    End If
                    If DtpDatumVisum1 <> dtpLeer Then
                        mySqlcommand.Parameters.Add("@DatumVisum1", SqlDbType.DateTime, 8, "DatumVisum1").Value = DtpDatumVisum1
                    End If
                    If IsNumeric(UnePersonalnummer.Value) = True Then
                        ' Size has no effect on Int parameters because the type is fixed length,
                        ' so 11 and 0 here behave like 4 in the update branch.
                        mySqlcommand.Parameters.Add("@Personalnummer", SqlDbType.Int, 11, "Personalnummer").Value = UnePersonalnummer.Value
                    Else
                        mySqlcommand.Parameters.Add("@Personalnummer", SqlDbType.Int, 11, "Personalnummer").Value = 0
                    End If
                    If CbStundenlohn.Checked = True Then
                        mySqlcommand.Parameters.Add("@Stundenlohn", SqlDbType.Int, 0, "Stundenlohn").Value = "1"
                    Else
                        mySqlcommand.Parameters.Add("@Stundenlohn", SqlDbType.Int, 0, "Stundenlohn").Value = "0"
                    End If
                    If CbMonatslohn.Checked = True Then
                        mySqlcommand.Parameters.Add("@Monatslohn", SqlDbType.Int, 0, "Monatslohn").Value = "1"
                    Else
                        mySqlcommand.Parameters.Add("@Monatslohn", SqlDbType.Int, 0, "Monatslohn").Value = "0"
                    End If
                    mySqlcommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    mySqlcommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = strUpdatedDate
                    ' A new employee is always inserted with status 0, whatever the lock checkbox
                    ' shows.
                    mySqlcommand.Parameters.Add("@Status", SqlDbType.Int, 4, "Status").Value = "0"

                    mySqlcommand.ExecuteNonQuery()
                    ' Only a successful insert sets DialogResult to OK; the update branch leaves
                    ' DialogResult unchanged.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Catch err As DataException
                    MsgBox(err.Message, MsgBoxStyle.Critical)
                    blnWeiterMitarbeiter = False
                Catch err As SqlException
                    MsgBox(err.Message, MsgBoxStyle.Critical)
                    blnWeiterMitarbeiter = False
                End Try
                mySqlcommand.Dispose()
                mySqlConnection.Close()
                mySqlConnection.Dispose()
                Seite1Sperren()
                strModeM = ""

            End If
            ' These run after either branch, including after a caught database error, and also
            ' when neither branch matched. The grid is reloaded and the row with the uppercased
            ' short code is selected.
            strVornameName = VornameNameLesen(intAdressenId)
            PopulateDataGrid()
            ZeileMarkierenMitarbeiter(TxtKurzzeichen.Text.Trim.ToUpper)
            Me.Text = "Mitarbeiter bearbeiten - " + strVornameName

        Else
            ' Validation has already told the user what was wrong; the mode is left unchanged so
            ' the form stays ready for another save.
            blnWeiterMitarbeiter = False
        End If
        Return blnWeiterMitarbeiter
    End Function
    ''' <summary>
    ''' Returns True only when a short code is entered, an address is chosen, and any user account
    ''' tied to an employee being locked has been dealt with. As a side effect it may uncheck the
    ''' lock checkbox or delete a row in mBenutzer, so it must run before the save statements read
    ''' that checkbox.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean
        Dim blnWeiterMitarbeiter As Boolean = True
        ' ElseIf reports only the first missing item, and the short code is checked before the
        ' address.
        If TxtKurzzeichen.Text.Trim.Length = 0 Then
            MsgBox("Bitte Kurzzeichen erfassen!", MsgBoxStyle.Information)
            blnWeiterMitarbeiter = False
        ElseIf intAdressenId = 0 Then
            MsgBox("Bitte Adresse wählen!", MsgBoxStyle.Information)
            blnWeiterMitarbeiter = False
        End If
        ' Benutzer überprüfen !!!
        ' noch als Benutzer erfasst?
        If intMitarbeiterId > 0 And CbMitarbeiterGesperrt.Checked = True And blnWeiterMitarbeiter = True Then
            ' Only an existing employee being locked, with the basic checks passed, is looked up
            ' as a user.
            Dim strMitarbeiterBenutzer As String
            strMitarbeiterBenutzer = LesenBenutzerMitarbeiter(intMitarbeiterId)
            ' An empty name means the employee is not linked to any user, and the lock goes ahead.
            If strMitarbeiterBenutzer.Trim.Length > 0 Then
                ' Repaints the form before the message box appears.
                Me.Refresh()
                ' The user named "Admin" cannot be freed from its employee, so the lock is undone
                ' on the form and saving is refused.
                If strMitarbeiterBenutzer = "Admin" Then
                    MsgBox("Mitarbeiter wird als Benutzer 'Administrator' verwendet und kann nicht gesperrt werden!", MsgBoxStyle.Exclamation)
                    blnWeiterMitarbeiter = False
                    CbMitarbeiterGesperrt.Checked = False
                Else
                    ' Yes deletes that user by name and lets the save continue with the lock; No
                    ' undoes the lock on the form and refuses the save.
                    If MsgBox("Mitarbeiter wird für Benutzer '" + strMitarbeiterBenutzer + "' noch verwendet! Soll der Benutzer '" + strMitarbeiterBenutzer + "' gelöscht werden?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim mySqlConnection As New SqlConnection
                        Dim mySqlcommand As New SqlCommand
                        mySqlConnection.ConnectionString = myConnectionString
                        mySqlConnection.Open()

                        SqlString = "DELETE FROM mBenutzer Where BenutzerName = @BenutzerName "

                        Try
                            mySqlcommand.Connection = mySqlConnection
                            mySqlcommand.CommandText = SqlString

                            mySqlcommand.Parameters.Add("@BenutzerName", SqlDbType.VarChar, 50, "BenutzerName").Value = strMitarbeiterBenutzer

                            mySqlcommand.ExecuteNonQuery()
                            mySqlcommand.Dispose()
                        Catch err As DataException
                            ' A failed delete refuses the save, and the checkbox stays checked so
                            ' the user can try again.
                            blnWeiterMitarbeiter = False
                            MsgBox("Fehler beim Löschen des Benutzers: " + err.Message, MsgBoxStyle.Exclamation)
                        Catch err As SqlException
                            blnWeiterMitarbeiter = False
                            MsgBox("Fehler beim Löschen des Benutzers: " + err.Message, MsgBoxStyle.Exclamation)
                        End Try
                        ' Closed on both the success and the error path.
                        mySqlConnection.Close()
                    Else
                        CbMitarbeiterGesperrt.Checked = False
                        blnWeiterMitarbeiter = False
                    End If
                End If
            End If
        End If
        Return blnWeiterMitarbeiter
    End Function

End Class
