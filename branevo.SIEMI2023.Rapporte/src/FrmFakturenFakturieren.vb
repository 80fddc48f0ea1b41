' Sets up and closes the invoicing dialog. On load it restores the invoice number range and the
' Word option from the current user's registry, with fixed defaults if that fails. It then labels
' and shows controls according to global project settings and fills the project, service, employee
' and service group combos from SQL Server. The "from" project drives the "to" project and the
' start date through the SelectionChanged handlers. On closing, the range and the Word option are
' written back to the registry.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmFakturenFakturieren
    Inherits System.Windows.Forms.Form

#Region " Form Code "

    Private Sub FrmFakturenFakturieren_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intFakDirekt As Integer
        Dim strSoftware As String
        Dim strPfadReg As String

        strSoftware = gSoftware
        strPfadReg = gPfadReg

        ' Any runtime error from here until Weiter, including a missing subkey or value, jumps to
        ' Default1 and loads the fallback values.
        On Error GoTo Default1 'allenfalls Regkey nicht vorhanden

        ' If FuncRegistry reports no value under the primary software key, both the software name
        ' and the registry path switch to the VV globals before the second check.
        If Not FuncRegistry("CurrentUser", "FakturenFakturieren", "WordDirekt", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "FakturenFakturieren", "WordDirekt", strSoftware) Then
            With Microsoft.Win32.Registry.CurrentUser
                With .OpenSubKey(strPfadReg & "FakturenFakturieren", True)
                    On Error GoTo Default1 'allenfalls Regkey nicht vorhanden
                    ' CInt of a missing value (Nothing) gives 0, so a key without range values
                    ' yields the range 0–0 rather than an error.
                    intFakNrVon = CInt(.GetValue("VonFakturaNrKreis"))
                    intFakNrBis = CInt(.GetValue("BisFakturaNrKreis"))
                    intFakDirekt = CInt(.GetValue("WordDirekt"))
                    .Close()
                End With
            End With
            ' Skips the defaults so the values just read are kept.
            GoTo Weiter
        End If

Default1:
        ' Defaults leave the range at 0–0 and switch direct Word editing on.
        intFakNrVon = 0
        intFakNrBis = 0
        intFakDirekt = 1

Weiter:
        ' Turns off the error handler so later errors in this method surface normally.
        On Error GoTo 0
        ' Any non-zero stored value counts as checked, not just 1.
        If intFakDirekt Then
            CbWordBearbeiten.Checked = True
        Else
            CbWordBearbeiten.Checked = False
        End If

        Me.WindowState = FormWindowState.Normal

        LblBemerkungen.Text = ""
        LblBemerkungen.Visible = False

        UneFakNrKreisVon.Text = CStr(intFakNrVon)
        UneFakNrKreisBis.Text = CStr(intFakNrBis)

        LblVonProjekt.Text = "von " & gProjektBezeichnungEZ
        LblBisProjekt.Text = "bis " & gProjektBezeichnungEZ
        LblVonProNr.Text = "von " & gProjektBezeichnungEZ & "-Nr."
        LblBisProNr.Text = "bis " & gProjektBezeichnungEZ & "-Nr."

        LblProGru.Text = gProjektBezeichnungEW & "gruppen"
        ToolTip1.SetToolTip(BtnProSuchen, gProjektBezeichnungEZ & " suchen")

        CbAlleZuEinerFaktura.Text = "alle " & gProjektBezeichnungMZ & " zu einer Faktura zusammenfassen"
        CbRapZusatzSchreiben.Text = "Rapportjahr nach Fakturierung als abgeschlossen in " & gProjektBezeichnungEZ & " schreiben"

        ' The rapport extra field appears only when a rapport year is set. The "write year as
        ' closed" checkbox also needs the extra label to be exactly "Rapportjahr".
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            TxtRapZusatz.Visible = True
            LblRapZusatz.Visible = True
            If gRapportZusatz = "Rapportjahr" Then
                CbRapZusatzSchreiben.Visible = True
            Else
                CbRapZusatzSchreiben.Visible = False
            End If
        Else
            TxtRapZusatz.Visible = False
            LblRapZusatz.Visible = False
            CbRapZusatzSchreiben.Visible = False
        End If


        DtpVonDat.Value = gBeginnGeschaeftsJahr
        DtpBisDat.Value = Date.Today
        DtpFakDat.Value = Date.Today

        'höchste Faktur-Nummer lesen
        UneFakNr.Value = LetzteFakturaLesenNeu(UneFakNrKreisVon.Value, UneFakNrKreisBis.Value)
        ' Clamps the proposed number to the start of the range. For example, with range 5000–5999
        ' and a returned value of 0, the field shows 5000.
        If UneFakNr.Value < UneFakNrKreisVon.Value Then
            UneFakNr.Value = UneFakNrKreisVon.Value
        End If

        ' Keeps the number proposed at load, after the clamp.
        intLetzteFakturaNr = CInt(UneFakNr.Value)

        If gProjektNrAktiv Then
            ' With project numbers active, the number combos come early in the tab order and get
            ' focus. Otherwise they are hidden and moved to 105/106 so they fall at the end of the
            ' tab order.
            CmbVonProNr.TabIndex = 5
            CmbBisProNr.TabIndex = 6

            LblVonProNr.Visible = True
            CmbVonProNr.Visible = True
            LblBisProNr.Visible = True
            CmbBisProNr.Visible = True

            ' The label of the first visible entry field gets the highlight colour from
            ' myArrColorMarkierung3 (four values passed to FromArgb).
            LblVonProNr.ForeColor = Color.FromArgb(CType(myArrColorMarkierung3(0), Integer), CType(myArrColorMarkierung3(1), Integer), CType(myArrColorMarkierung3(2), Integer), CType(myArrColorMarkierung3(3), Integer))
            CmbVonProNr.Focus()

        Else
            CmbVonProNr.TabIndex = 105
            CmbBisProNr.TabIndex = 106

            LblVonProNr.Visible = False
            CmbVonProNr.Visible = False
            LblBisProNr.Visible = False
            CmbBisProNr.Visible = False

            LblVonProjekt.ForeColor = Color.FromArgb(CType(myArrColorMarkierung3(0), Integer), CType(myArrColorMarkierung3(1), Integer), CType(myArrColorMarkierung3(2), Integer), CType(myArrColorMarkierung3(3), Integer))
        End If

        ' Order matters: the project combos must be filled before ErsteLeistungProjektLesen reads
        ' CmbVonPro.Text and before the "to" indexes are copied from the "from" ones.
        PopulateVonProjekteCode()
        PopulateBisProjekteCode()
        PopulateLeistungen()
        PopulateMitarbeiter()
        PopulateLstGruppen()

        ' When projects exist, the start date is set to the project's earliest open rapport. The
        ' "to" side then gets the same index as the "from" side, and its partner combo is adjusted
        ' to match.
        If CmbVonPro.Items.Count > 0 Then
            ErsteLeistungProjektLesen()
            If gProjektNrAktiv Then
                CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex 'Nachsteuern
                SetbisProjekteCodeItem()
            Else
                CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
                SetBisProjekteNummerItem() 'Beide
            End If
        End If

        Me.BackColor = Color.FromArgb(CType(myArrColorBackColor(0), Integer), CType(myArrColorBackColor(1), Integer), CType(myArrColorBackColor(2), Integer), CType(myArrColorBackColor(3), Integer))
    End Sub

    Private Sub FrmFakturenFakturieren_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim objReg As RegistryKey

        Try
            ' Reads the range fields' text. Text that cannot be converted resets both bounds to 0,
            ' so a bad entry is stored as 0–0.
            intFakNrVon = CInt(UneFakNrKreisVon.Text)
            intFakNrBis = CInt(UneFakNrKreisBis.Text)
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
            intFakNrVon = 0
            intFakNrBis = 0
        End Try

        ' Writes always go under gPfadReg, even when the load step read from the gPfadRegVV path.
        ' OpenSubKey with True opens the key for writing.
        objReg = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenFakturieren", True)
        objReg.SetValue("VonFakturaNrKreis", intFakNrVon)
        objReg.SetValue("BisFakturaNrKreis", intFakNrBis)

        ' Stores the checkbox as 1 or 0, which the load step reads back through CInt.
        If CbWordBearbeiten.Checked Then
            objReg.SetValue("WordDirekt", 1) 'direkt bearbeiten
        Else
            objReg.SetValue("WordDirekt", 0) 'nicht bearbeiten
        End If
        objReg.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    'Read Data from mProjekte and populate Controls

    Public Sub PopulateVonProjekteCode()
        Try
            Dim commandString As String
            ' Lists each project of the current company that has at least one rapport with
            ' FakturenArt '0'. GROUP BY collapses a project with many such rapports into one row.
            commandString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
            commandString &= "inner join mRapporte on mRapporte.ProjekteId=mProjekte.ProjekteId "
            commandString &= "WHERE mRapporte.FakturenArt='0' and mProjekte.FirmaId= @FirmaId "
            commandString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            ' The shared SqlConnection1 is opened here and closed again before Fill, which opens
            ' and closes the connection by itself.
            SqlConnection1.Open()

            SqlDataAdapter1.SelectCommand.CommandText = commandString

            ' The parameter is added to the adapter's command on every call, so the collection
            ' grows if this method runs more than once.
            Dim CustomerParam As SqlClient.SqlParameter = SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId")
            CustomerParam.Value = gFirma

            SqlDataAdapter1.SelectCommand.ExecuteReader()

            ' Clearing before Fill keeps rows from an earlier load out of the dataset.
            DsVonProjekt1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()

            ' Fill returns the number of rows loaded. Both the code combo and the number combo use
            ' the same dataset.
            If SqlDataAdapter1.Fill(DsVonProjekt1) > 0 Then
                CmbVonPro.DataSource = DsVonProjekt1
                CmbVonProNr.DataSource = DsVonProjekt1

                ' The first project is selected in whichever combo leads (number or code), and the
                ' partner combo is adjusted to match.
                If gProjektNrAktiv Then
                    'Beide Rechts-Click
                    If CmbVonProNr.Items.Count > 0 Then
                        CmbVonProNr.SelectedIndex = 0
                        SetVonProjekteCodeItem() 'Nachsteuern
                    End If
                Else
                    If CmbVonPro.Items.Count > 0 Then
                        CmbVonPro.SelectedIndex = 0
                        SetVonProjekteNummerItem() 'Beide
                    End If
                End If
            Else
                ' With no open rapports, all four project combos are disabled and the user is told
                ' there is nothing to invoice.
                CmbVonPro.Enabled = False
                CmbBisPro.Enabled = False
                CmbVonProNr.Enabled = False
                CmbBisProNr.Enabled = False
                MsgBox("Keine offenen Leistungen mit diesen Kriterien vorhanden!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIEMI")
            End If
        Catch sqlError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & sqlError.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI Fehlermeldung!")
            SqlConnection1.Close()
        End Try
    End Sub

    Public Sub PopulateBisProjekteCode()
        Try
            Dim commandString As String
            ' Same query as PopulateVonProjekteCode, but it uses a second adapter and a separate
            ' dataset. The "to" combos can therefore hold a different selection from the "from"
            ' combos.
            commandString = "SELECT mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId FROM mProjekte "
            commandString &= "inner join mRapporte on mRapporte.ProjekteId=mProjekte.ProjekteId "
            commandString &= "WHERE mRapporte.FakturenArt='0' and mProjekte.FirmaId= @FirmaId "
            commandString &= "Group by mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mProjekte.ProjekteId, mProjekte.FirmaId "

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            SqlDataAdapter2.SelectCommand.CommandText = commandString

            Dim CustomerParam As SqlClient.SqlParameter = SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId")
            CustomerParam.Value = gFirma

            SqlDataAdapter2.SelectCommand.ExecuteReader()

            DsBisProjekt1.Clear()
            SqlDataAdapter2.SelectCommand.Connection.Close()

            ' Unlike the "from" side, no index is selected here and an empty result shows no
            ' message. A SqlException is caught and ignored.
            SqlDataAdapter2.Fill(DsBisProjekt1)

            CmbBisPro.DataSource = DsBisProjekt1
            CmbBisProNr.DataSource = DsBisProjekt1
        Catch sqlError As SqlClient.SqlException
        End Try
    End Sub

    Private Sub PopulateLeistungen()
        Dim strLeistungenNrBez As String
        Dim i As Integer = 0

        Dim mySqlConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand
        Dim mySqlDataReader As SqlClient.SqlDataReader

        mySqlConnection.ConnectionString = myConnectionString
        ' The connection is opened outside the Try, so a failure to connect is not handled by the
        ' SqlException catch below.
        mySqlConnection.Open()

        SqlString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SqlString &= " order by LeistungenCode ASC "

        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            Dim CustomerParam As SqlClient.SqlParameter = mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId")
            CustomerParam.Value = gFirma

            mySqlDataReader = mySqlCommand.ExecuteReader()

            CmbVonLst.Items.Clear()
            CmbBisLst.Items.Clear()

            Do While mySqlDataReader.Read()
                ' Each entry reads "code - description", for example "120 - Beratung". A null code
                ' shows as "000000 - ", and a null description leaves only the code part.
                If mySqlDataReader.IsDBNull(0) Then
                    strLeistungenNrBez = "000000 - "
                Else
                    strLeistungenNrBez = mySqlDataReader.GetInt32(0) & " - "
                End If

                If Not mySqlDataReader.IsDBNull(1) Then
                    strLeistungenNrBez &= mySqlDataReader.GetString(1)
                End If

                ' i counts the entries added to each list, so the "to" list can select its last
                ' item below.
                If strLeistungenNrBez.Trim.Length > 0 Then
                    CmbVonLst.Items.Add(strLeistungenNrBez)
                    CmbBisLst.Items.Add(strLeistungenNrBez)
                    i += 1
                End If
            Loop

            mySqlDataReader.Close()
        Catch sqlError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & sqlError.Message)
        End Try

        mySqlCommand.Dispose()
        mySqlConnection.Close()

        ' The default service range runs from the first to the last code in code order, so it
        ' covers every service.
        If CmbVonLst.Items.Count > 0 Then
            CmbVonLst.SelectedIndex = 0
            CmbBisLst.SelectedIndex = i - 1
        End If
    End Sub

    Private Sub PopulateMitarbeiter()
        Dim mySqlConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand
        Dim mySqlDataReader As SqlClient.SqlDataReader

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SqlString &= " ORDER BY Kurzzeichen"

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            Dim CustomerParam As SqlClient.SqlParameter = mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId")
            CustomerParam.Value = gFirma

            mySqlDataReader = mySqlCommand.ExecuteReader()

            CmbVonMit.Items.Clear()
            CmbBisMit.Items.Clear()

            Do While mySqlDataReader.Read()
                ' GetString(0) assumes a non-null Kurzzeichen. The same text goes into both
                ' employee lists.
                CmbVonMit.Items.Add(mySqlDataReader.GetString(0))
                CmbBisMit.Items.Add(mySqlDataReader.GetString(0))
            Loop

            mySqlDataReader.Close()

        Catch sqlError As SqlClient.SqlException
            MsgBox(sqlError.Message)
        End Try

        mySqlCommand.Dispose()
        mySqlConnection.Close()

        ' As with services, the default employee range runs from the first to the last short code.
        If CmbVonMit.Items.Count > 0 Then
            CmbVonMit.SelectedIndex = 0
            CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
        End If
    End Sub

    Public Sub ErsteLeistungProjektLesen()
        Dim datDatum As Date

        ' The project id is looked up from the text of the "from" project combo, so this must run
        ' after that combo has a selection.
        intProjekteId = ProjekteIdLesen(CmbVonPro.Text, False)

        ' Finds the date of the earliest rapport of that project with FakturenArt '0'.
        SqlString = "SELECT TOP 1 RapporteDatum FROM mRapporte WHERE  FakturenArt = '0' AND ProjekteId = @ProjekteId Order by RapporteDatum Asc"

        Dim mySqlConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand
        Dim mySqlDataReader As SqlClient.SqlDataReader

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            Dim CustomerParam As SqlClient.SqlParameter = mySqlCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId")
            CustomerParam.Value = intProjekteId

            mySqlDataReader = mySqlCommand.ExecuteReader()

            ' TOP 1 gives at most one row. If no row comes back, DtpVonDat keeps its previous
            ' value; a null date sets it to today.
            Do While mySqlDataReader.Read()
                If mySqlDataReader.IsDBNull(0) Then
                    DtpVonDat.Value = Date.Today
                Else
                    datDatum = mySqlDataReader.GetDateTime(0)
                    DtpVonDat.Value = datDatum
                End If

            Loop

            mySqlDataReader.Close()

        Catch sqlError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & sqlError.Message)
        End Try

        mySqlCommand.Dispose()
        mySqlConnection.Close()
    End Sub

    Private Sub PopulateLstGruppen()
        Dim mySqlConnection As New SqlClient.SqlConnection
        Dim mySqlCommand As New SqlClient.SqlCommand
        Dim mySqlDataReader As SqlClient.SqlDataReader

        ' Service groups are not filtered by company, unlike the other lists on this form.
        SqlString = "SELECT Bezeichnung from mLeistungenGruppen"
        SqlString &= " ORDER BY Bezeichnung"

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()

        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = SqlString

            mySqlDataReader = mySqlCommand.ExecuteReader()

            Me.CmbLeistungenGruppen.Items.Clear()
            ' A blank first entry lets the user leave the service group empty.
            Me.CmbLeistungenGruppen.Items.Add("")

            Do While mySqlDataReader.Read()
                Me.CmbLeistungenGruppen.Items.Add(mySqlDataReader.GetSqlString(0))
            Loop

            mySqlDataReader.Close()
        Catch sqlError As SqlClient.SqlException
            MsgBox(sqlError.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
        End Try

        mySqlConnection.Close()
    End Sub

    Private Sub CmbVonPro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged
        Dim ProjekteId As Integer
        Dim dblSaldoFakturen As Double

        ProjekteId = ProjekteIdLesen(CmbVonPro.Text, False)
        ' Starts from the project's "Fak" remarks and then adds the invoice balance if needed.
        LblBemerkungen.Text = LesenBemerkungenProjekt(ProjekteId, "Fak")
        dblSaldoFakturen = SaldoFakturen(ProjekteId)

        ' Balances within one cent of zero are ignored. For example, 0.004 adds nothing, while
        ' 12.5 appends "Saldo Fakturen: " followed by gLeitWaehrung and "12.50", after a "; "
        ' separator when a remark is already there.
        If Math.Abs(dblSaldoFakturen) > 0.01 Then
            If LblBemerkungen.Text.Trim.Length > 0 Then
                LblBemerkungen.Text &= "; Saldo Fakturen: " & gLeitWaehrung & "  " & FormatNumber(dblSaldoFakturen, 2)
            Else
                LblBemerkungen.Text = "Saldo Fakturen: " & gLeitWaehrung & "  " & FormatNumber(dblSaldoFakturen, 2)
            End If
        End If

        If LblBemerkungen.Text.Trim.Length > 0 Then
            LblBemerkungen.Visible = True
        Else
            LblBemerkungen.Visible = False
        End If

        ' Only a change the user makes in this combo re-syncs the number combo and copies both
        ' indexes to the "to" side. Changes made in code during loading skip this.
        If CmbVonPro.Focused Then
            SetVonProjekteNummerItem() 'Nachsteuern
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
        End If

        ' The start date follows the "from" project on every selection change, whether or not the
        ' combo has focus.
        ErsteLeistungProjektLesen()
    End Sub

    Private Sub CmbVonProNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged
        ' The number combo acts only for user-driven changes. It adjusts the code combo, mirrors
        ' both indexes onto the "to" side and refreshes the start date.
        If Me.CmbVonProNr.Focused Then
            SetVonProjekteCodeItem() 'Nachsteuern
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            ErsteLeistungProjektLesen()
        End If
    End Sub

    Private Sub CmbBisPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged
        ' Changing the "to" project only adjusts its own number combo. The "from" side and the
        ' start date stay as they are.
        If CmbBisPro.Focused Then
            SetBisProjekteNummerItem() 'Nachsteuern
        End If
    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged
        ' Same as the "to" code combo, from the number side: only the matching "to" code is
        ' adjusted.
        If CmbBisProNr.Focused Then
            SetbisProjekteCodeItem() 'Nachsteuern
        End If
    End Sub

#End Region

End Class
