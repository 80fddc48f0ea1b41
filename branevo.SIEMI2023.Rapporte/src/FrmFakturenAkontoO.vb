' Maintains the settings and starting values for entering down-payment invoices. On load it reads
' the stored invoice-number range and the Word checkbox from the current user's registry. It
' proposes the next invoice number from mRechnung and fills the service, employee, currency and
' project lists for company gFirma. On closing, the range and checkbox are written back under
' gPfadReg and SqlConnection1, which PopulateProjekte opens, is closed. LetzteFakturaLesenNeu
' reads the range editors, so Load sets them before calling it.
Imports System.Data.SqlClient
Imports System.Exception
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win.UltraWinGrid


Partial Public Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    Private Sub FrmFakturenAkonto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim intAnswer As Integer


        On Error GoTo funcEnd
        ' When FuncRegistry returns False for the SIEMI2023 settings, the read below uses the
        ' alternative software name and registry path gSoftwareVV and gPfadRegVV.
        If FuncRegistry("CurrentUser", "FakturenAkonto", "VonFakturaNrKreis", "SIEMI2023") = False Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "FakturenAkonto", "VonFakturaNrKreis",
            strSoftware) Then

            ' The three values are converted with CInt, so a stored string must be numeric.
            Dim mKeyHKCU As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPfadReg & "FakturenAkonto", True)
            intFakNrVon = CInt(mKeyHKCU.GetValue("VonFakturaNrKreis"))
            intFakNrBis = CInt(mKeyHKCU.GetValue("BisFakturaNrKreis"))
            intAnswer = CInt(mKeyHKCU.GetValue("WordDirekt"))
            mKeyHKCU.Close()
            mKeyHKCU = Nothing
        Else
' Any runtime error after On Error GoTo also lands here. The defaults are the range 0 to 0 and
' intAnswer = MsgBoxResult.Ok, which is 1, so the Word checkbox ends up checked.
funcEnd:
            intFakNrVon = 0
            intFakNrBis = 0
            intAnswer = CInt(MsgBoxResult.Ok)
        End If

        ' Any nonzero WordDirekt value checks the box; the Closing handler only ever writes 1 or
        ' 0.
        If intAnswer <> 0 Then
            CbWordBearbeiten.Checked = True
        Else
            CbWordBearbeiten.Checked = False
        End If

        Me.WindowState = FormWindowState.Normal
        ' The four array entries are passed to FromArgb as alpha, red, green and blue, in that
        ' order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        UneFakNrKreisVon.Text = intFakNrVon
        UneFakNrKreisBis.Text = intFakNrBis

        LblBemerkungen.Text = ""
        LblBemerkungen.Visible = False

        LblWaehrung.Text = gLeitWaehrung

        ' The extra report field is shown only when gRapportJahr is positive.
        If gRapportJahr > 0 Then
            LblRapZusatz.Text = gRapportZusatz
            LblRapZusatz.Visible = True
            TxtRapZusatz.Visible = True
        Else
            LblRapZusatz.Visible = False
            TxtRapZusatz.Visible = False
        End If

        UneRapNr.Value = 1
        ' If the proposal lies below the start of the range, it is raised to that start. Example:
        ' the range is 5000 to 5999 and no invoice lies inside it, so LetzteFakturaLesenNeu
        ' returns 1 and the value becomes 5000.
        UneFakNr.Value = LetzteFakturaLesenNeu()
        If UneFakNr.Value < UneFakNrKreisVon.Value Then
            UneFakNr.Value = UneFakNrKreisVon.Value
        End If
        intLetzteFakturaNr = CInt(UneFakNr.Value)

        PopulateLeistungen()
        PopulateMitarbeiter()
        PopulateWaehrung()
        PopulateProjekte()

        UneFakNrKreisVon.Text = intFakNrVon
        UneFakNrKreisBis.Text = intFakNrBis

        LblProCode.Text = gProjektBezeichnungEZ
        LblProNummer.Text = gProjektBezeichnungEW & "-Nr."

        ' With project numbers active, the number combo gets tab index 4 and its label is
        ' highlighted. Otherwise the combo is hidden, moved to tab index 104, and the code label
        ' gets the highlight colour.
        If gProjektNrAktiv = True Then
            CmbProjekteNummer.TabIndex = 4
            LblProNummer.Visible = True
            CmbProjekteNummer.Visible = True
            LblProNummer.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            CmbProjekteNummer.TabIndex = 104
            LblProNummer.Visible = False
            CmbProjekteNummer.Visible = False
            LblProCode.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        ' Focus ends on UneFakNr, because it is set last.
        CmbProjekteCode.Focus()
        UneFakNr.Focus()

    End Sub


    ''' <summary>
    ''' Values are always saved under gPfadReg, so a range loaded from the fallback path is written
    ''' to gPfadReg from then on.
    ''' </summary>
    Private Sub FrmFakturenAkonto_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim mKeyHKCU As Microsoft.Win32.RegistryKey

        Try
            ' CInt of an empty editor text throws InvalidCastException, and the range is then
            ' saved as 0 to 0, meaning no range.
            intFakNrVon = CInt(UneFakNrKreisVon.Text)
            intFakNrBis = CInt(UneFakNrKreisBis.Text)
        Catch myExcept As System.FormatException
            intFakNrVon = 0
            intFakNrBis = 0
        Catch myCastExcept As System.InvalidCastException
            intFakNrVon = 0
            intFakNrBis = 0
        End Try

        mKeyHKCU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenAkonto", True)

        mKeyHKCU.SetValue("VonFakturaNrKreis", intFakNrVon)
        mKeyHKCU.SetValue("BisFakturaNrKreis", intFakNrBis)
        If CbWordBearbeiten.Checked = True Then
            mKeyHKCU.SetValue("WordDirekt", 1)
        Else
            mKeyHKCU.SetValue("WordDirekt", 0)
        End If
        mKeyHKCU.Close()

        ' SqlConnection1 is the designer connection that PopulateProjekte opens.
        SqlConnection1.Close()

    End Sub

    ''' <summary>
    ''' Returns the next invoice number and has two modes. With no range end (empty or "0"), it
    ''' returns the highest FakturenNummer in mRechnung plus 1. With a range, it returns the highest
    ''' number inside that range plus 1. An empty table or an empty range yields 1. Example: the
    ''' range is 2000 to 2999 and 2040 and 2041 exist, so the result is 2042.
    ''' </summary>
    Private Function LetzteFakturaLesenNeu() As Integer

        Dim LetzerSatz As Long = 1
        Dim SqlDataReader As SqlClient.SqlDataReader

        If UneFakNrKreisBis.Text.Trim() = "" Or UneFakNrKreisBis.Text.Trim() = "0" Then

            SqlString = "Select Max(FakturenNummer) From mRechnung"
            Dim Conn As New SqlConnection
            Dim Cmd As New SqlCommand

            Conn.ConnectionString = myConnectionString

            Conn.Open()
            Try
                Cmd.Connection = Conn
                Cmd.CommandText = SqlString
                SqlDataReader = Cmd.ExecuteReader()

                While SqlDataReader.Read
                    If SqlDataReader.IsDBNull(0) = False Then
                        ' Max over an empty table returns one NULL row, which leaves LetzerSatz at
                        ' 1.
                        LetzerSatz = SqlDataReader.GetInt32(0) + 1
                    End If
                End While

                SqlDataReader.Close()
            Catch myExcept As SqlException
                MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myExcept.Message)
            End Try
            Conn.Close()

        Else
            ' In range mode, the shared intFakNrVon and intFakNrBis are overwritten with the
            ' editor values before the query.
            Try
                intFakNrVon = CInt(UneFakNrKreisVon.Value)
                intFakNrBis = CInt(UneFakNrKreisBis.Value)
            Catch myExcept As System.FormatException
                intFakNrVon = 0
                intFakNrBis = 0
            End Try

            SqlString = "Select FakturenNummer From mRechnung where (FakturenNummer >= @vonFakNr "
            SqlString += " AND FakturenNummer <= @bisFakNr) order by FakturenNummer DESC"

            Dim Conn As New SqlConnection
            Dim Cmd As New SqlCommand

            Conn.ConnectionString = myConnectionString

            Conn.Open()
            Try
                Cmd.Connection = Conn
                Cmd.CommandText = SqlString
                Cmd.Parameters.Add("@vonFakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNrVon
                Cmd.Parameters.Add("@bisFakNr", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNrBis

                SqlDataReader = Cmd.ExecuteReader()

                While SqlDataReader.Read
                    If SqlDataReader.IsDBNull(0) = False Then
                        LetzerSatz = SqlDataReader.GetInt32(0) + 1
                    Else
                        Exit While
                    End If
                    ' Rows arrive in descending order, so only the first row is needed; it holds
                    ' the highest number in the range.
                    Exit While
                End While

                SqlDataReader.Close()
            Catch myExcept As SqlException
                MsgBox("Fehler beim Einlesen der höchsten Faktura-Nr.: " & myExcept.Message)
            End Try
            Conn.Close()
        End If

        ' LetzerSatz is a Long but is returned through CInt.
        Return CInt(LetzerSatz)
    End Function


    ''' <summary>
    ''' Lists the company's unblocked service codes from 800000 to 899999, both bounds included by
    ''' the strict comparisons with 799999 and 900000. Each entry reads "code - description", and a
    ''' NULL code is shown as 000000. When nothing is found, a warning is shown and no entry is
    ''' selected; otherwise the first entry is selected.
    ''' </summary>
    Private Sub PopulateLeistungen()

        Dim strLeistungen As String
        Dim SqlTestString As String

        Dim Conn As New SqlConnection
        Dim Cmd As New SqlCommand

        Dim SqlDataReader As SqlClient.SqlDataReader

        Conn.ConnectionString = myConnectionString
        Conn.Open()

        SqlTestString = "SELECT LeistungenCode, Bezeichnung from mLeistungen where FirmaId = @FirmaId "
        SqlTestString += " AND ((LeistungenCode > 799999) and (LeistungenCode < 900000))"
        SqlTestString += " AND gesperrt = '0' "
        SqlTestString += " order by LeistungenCode ASC "
        Try
            Cmd.Connection = Conn
            Cmd.CommandText = SqlTestString
            Cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataReader = Cmd.ExecuteReader()
            CmbLeistungsCode.Items.Clear()
            While SqlDataReader.Read()
                If SqlDataReader.IsDBNull(0) Then
                    strLeistungen = "000000 - "
                Else
                    strLeistungen = SqlDataReader.GetInt32(0) & " - "
                End If
                If SqlDataReader.IsDBNull(1) = False Then
                    strLeistungen += SqlDataReader.GetString(1)
                End If
                If strLeistungen.Trim.Length > 0 Then
                    CmbLeistungsCode.Items.Add(strLeistungen)
                End If
            End While
            SqlDataReader.Close()
        Catch myExcept As SqlException
            MsgBox("Fehler beim Einlesen der Leistungen: " & myExcept.Message)
        End Try
        Conn.Close()

        If CmbLeistungsCode.Items.Count = 0 Then
            MsgBox("Bitte zuerst unter Stammdaten - Leistungen bearbeiten einen " _
            & "Leistungscode für Aktontofakturen erfassen (800000-899999)", MsgBoxStyle.Exclamation, "SIEMI")

            Exit Sub
        End If

        CmbLeistungsCode.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Fills CmbWaehrung with the company's currency codes, skipping NULL codes. Load calls this
    ''' before PopulateProjekte, so the list is filled before PopulateProjekte sets the project
    ''' currency as the combo text.
    ''' </summary>
    Private Sub PopulateWaehrung()
        CmbWaehrung.Items.Clear()
        Dim SqlString As String
        Dim cmd As New SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim conn As New SqlConnection

        SqlString = "SELECT WaehrungId,Code,WaehrungFlag,Faktor from mWaehrung where FirmaId = @FirmaId "
        conn.ConnectionString = myConnectionString
        conn.Open()
        Try
            cmd.Connection = conn
            cmd.CommandText = SqlString
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataReader = cmd.ExecuteReader()
            While SqlDataReader.Read()
                If SqlDataReader.IsDBNull(1) = False Then
                    CmbWaehrung.Items.Add(SqlDataReader.GetString(1))
                End If
            End While
            SqlDataReader.Close()
        Catch myExcept As SqlException
            MsgBox(myExcept.Message)
        End Try
        conn.Close()
    End Sub

    ''' <summary>
    ''' Lists the company's employees with Status '0', sorted by short code. When gEigeneDaten is
    ''' True, only the entry whose trimmed short code equals gKurzz is added.
    ''' </summary>
    Private Sub PopulateMitarbeiter()
        Dim SqlString As String
        Dim Cmd As New SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim Conn As New SqlConnection

        SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
        SqlString += " AND Status = '0'"
        SqlString += " ORDER BY Kurzzeichen"
        Conn.ConnectionString = myConnectionString

        Conn.Open()
        Try
            Cmd.Connection = Conn
            Cmd.CommandText = SqlString
            Cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataReader = Cmd.ExecuteReader()
            CmbMitarbeiter.Items.Clear()
            While SqlDataReader.Read()
                If gEigeneDaten = True Then
                    If SqlDataReader.GetString(0).Trim = gKurzz Then
                        CmbMitarbeiter.Items.Add(SqlDataReader.GetString(0))
                    End If
                Else
                    CmbMitarbeiter.Items.Add(SqlDataReader.GetString(0))
                End If
            End While
            SqlDataReader.Close()
        Catch myExcept As SqlException
            MsgBox(myExcept.Message)
        End Try
        Conn.Close()
        ' gKurzz is set as the text even if no listed entry matches it.
        CmbMitarbeiter.Text = gKurzz
    End Sub

    ''' <summary>
    ''' Loads the company's unblocked projects into DsProjekte1, which is the DataSource of both
    ''' project combos, and selects the first row when there is one. It then compares the shown
    ''' project's currency with the lead currency gLeitWaehrung. The foreign-currency amount
    ''' controls are visible only when the two differ.
    ''' </summary>
    Private Sub PopulateProjekte()

        Dim SqlStr As String

        Try
            SqlStr = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            SqlStr += " FirmaId= @FirmaId "
            SqlStr += " AND Gesperrt = '0'"
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()
            SqlDataAdapter1.SelectCommand.CommandText = SqlStr
            SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            SqlDataAdapter1.SelectCommand.ExecuteReader()

            DsProjekte1.Clear()
            SqlDataAdapter1.SelectCommand.Connection.Close()
            ' DataAdapter.Fill opens and closes a closed connection by itself, so closing the
            ' connection first lets Fill manage it.
            SqlDataAdapter1.Fill(DsProjekte1)

            CmbProjekteCode.DataSource = DsProjekte1
            CmbProjekteNummer.DataSource = DsProjekte1
            If CmbProjekteCode.Items.Count > 0 Then
                CmbProjekteCode.SelectedIndex = 0
                CmbProjekteNummer.SelectedIndex = 0
            End If

            intLeitwaehrungId = WaehrungIdLesen(gLeitWaehrung)
            ' Only the project whose code is shown after selecting the first row is looked up;
            ' nothing in this code repeats the lookup when the selection changes.
            intPWaehrungId = ProjekteWaehrungIdLesen(CmbProjekteCode.Text)
            CmbWaehrung.Text = WaehrungLesen(intPWaehrungId)

            ' Equal currency ids mean the invoice is in the lead currency, so the currency combo
            ' and foreign-amount fields are hidden.
            If intPWaehrungId = intLeitwaehrungId Then
                CmbWaehrung.Visible = False
                LblAnzFW.Visible = False
                UneAnzahlFW.Visible = False
                LblFW.Visible = False

            Else
                CmbWaehrung.Visible = True
                LblAnzFW.Visible = True
                UneAnzahlFW.Visible = True
                LblFW.Visible = True

            End If
        Catch myExcept As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & myExcept.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try

    End Sub


    ''' <summary>
    ''' Me.Close raises the Closing handler, which saves the range and the Word setting.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

End Class
