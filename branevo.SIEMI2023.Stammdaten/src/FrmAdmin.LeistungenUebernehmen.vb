' Copies service master data between databases and links the form to an accounting client through
' the SesamFibuSDK library. Choosing the client directory reads its path from an OMandant login,
' shows it on the form and stores it on the current firm's mFirma2012 row. The import reads
' mLeistungen rows from a second database chosen by name, converts NULL columns to 0 or empty
' strings, and inserts each row under the current firm with a mapped VAT id and the current user.
' Closing the form notifies the MDI parent, and help requests open a topic that depends on the
' selected tab.
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.Data.SqlClient
Imports SesamFibuSDK

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when gSchnittstelle is 2. Any other value just sets the label text and touches
    ''' neither the database nor the module variable gMandantBuchhaltung.
    ''' </summary>
    Private Sub KnopfVerz_Click(sender As Object, e As EventArgs) Handles KnopfVerz.Click
        Dim mySageObject As OMandant

        ' Hinzugefügt am 09.02.2006, Sage50 Mandantverzeichnis übernehmen
        Select Case gSchnittstelle
            Case 2
                Try
                    ' The OMandant object is created only inside this branch. The mySageObject
                    ' variable declared above is never assigned or used here.
                    Dim SageApp As New SesamFibuSDK.OMandant

                    ' A return value of 0 counts as a successful login. Any other result shows the
                    ' 'could not be opened' message, and nothing is stored.
                    If SageApp.Login(2, "", "") = 0 Then
                        ' An empty or whitespace-only path leaves gMandantBuchhaltung, the label
                        ' and the database unchanged, with no message.
                        If SageApp.Pfad.Trim.Length > 0 Then
                            gMandantBuchhaltung = SageApp.Pfad
                            LblSage50Mandant.Text = gMandantBuchhaltung
                            Dim cmdq As String
                            Dim StartZeit As String
                            ' Date.Now is turned into text by an implicit conversion, so the
                            ' stored timestamp follows the current culture's date format. That
                            ' text is then placed between quotes in the UPDATE.
                            StartZeit = Date.Now

                            Dim cnni As New SqlConnection
                            Dim cmdi As New SqlCommand

                            cnni.ConnectionString = myConnectionString
                            cnni.Open()

                            ' Updates only the row for the current firm with Version 2023. If no
                            ' such row exists, ExecuteNonQuery affects zero rows and no message
                            ' appears.
                            cmdq = "UPDATE mFirma2012 Set "
                            cmdq = cmdq & " MandantBuchhaltung = @MandantBuchhaltung, "
                            cmdq = cmdq & " UpdatedBy = " & gUserId & ","
                            cmdq = cmdq & " UpdatedDate = '" & StartZeit & "' "
                            cmdq = cmdq & " Where FirmaId = " & gFirma & " AND Version = 2023 "

                            Try
                                cmdi.Connection = cnni
                                cmdi.CommandText = cmdq
                                ' Only the directory path goes in as a parameter. The user id,
                                ' firm id and timestamp are written into the SQL text itself.
                                cmdi.Parameters.AddWithValue("@MandantBuchhaltung", gMandantBuchhaltung)
                                cmdi.ExecuteNonQuery()
                                cmdi.Dispose()
                            Catch excpt As SqlException
                                MsgBox("Änderungen konnten nicht in Firma gespeichert werden: " & excpt.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                            End Try
                            ' Runs whether or not the UPDATE failed, because the SqlException is
                            ' caught in the inner block. The connection is therefore closed on
                            ' both paths.
                            cnni.Close()
                        End If
                    Else
                        MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
                    End If
                Catch excpt As System.Data.DataException
                    ' Only a System.Data.DataException reaches this handler. Other exception types
                    ' raised by the login or the database calls leave the method.
                    MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
                End Try
            Case Else
                LblSage50Mandant.Text = "keine Sage50 Schnittstelle"
        End Select
    End Sub

    ''' <summary>
    ''' Copies every service row of the current firm from the import database into the current
    ''' database. The rows are read with one reader and written as one INSERT per row.
    ''' </summary>
    Private Sub BtnLstEinlesen_Click(sender As Object, e As EventArgs) Handles BtnLstEinlesen.Click
        Dim cmd1 As String
        Dim StartZeit As String
        ' One timestamp, taken when the button is clicked, becomes UpdatedDate for every inserted
        ' row. A long import therefore does not spread over several times.
        StartZeit = Date.Now

        Cursor.Current = Cursors.AppStarting

        ' The firm filter sits in the JOIN condition. A service of firm gFirma whose MWSTId has no
        ' dMWST row is skipped, and the code column holds the dMWST code, not the id.
        cmd1 = "SELECT mLeistungen.LeistungenId, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.Gruppe, " &
                "mLeistungen.Einheit, mLeistungen.FibuKonto, mLeistungen.Faktor, mLeistungen.Intern, mLeistungen.Kostenart, " &
                "mLeistungen.Kostenstelle, mLeistungen.deutsch, mLeistungen.Franzoesisch,  mLeistungen.Italienisch, mLeistungen.Englisch, " &
                " dMWST.MWSTCode,  mLeistungen.StundenAnsatz1, mLeistungen.StundenAnsatz2, mLeistungen.StundenAnsatz3, " &
                " mLeistungen.StundenAnsatz4, mLeistungen.StundenAnsatz5, mLeistungen.StundenAnsatz6, " &
                " mLeistungen.StundenAnsatz7, mLeistungen.StundenAnsatz8, mLeistungen.StundenAnsatzNr, " &
                "mLeistungen.Gesperrt, mLeistungen.FuerSpesenpauschale, mLeistungen.Status  FROM mLeistungen " &
                "INNER JOIN dMWST ON mLeistungen.MWSTId = dMWST.MWSTId  AND mLeistungen.FirmaId = " & gFirma


        Dim LeistCode As Integer
        Dim LeistId As Integer
        Dim FibuKonto As Integer
        Dim Kostenstelle As Integer
        Dim Kostenart As Integer
        Dim Faktor As Double
        Dim Intern As Double

        Dim Bezeichnung As String
        Dim Gruppe As String
        Dim Einheit As String

        Dim Deutsch As String
        Dim Franzoesisch As String
        Dim Italienisch As String
        Dim Englisch As String
        Dim MWST As Integer
        Dim StundenAnsatz1 As Double
        Dim StundenAnsatz2 As Double
        Dim StundenAnsatz3 As Double
        Dim StundenAnsatz4 As Double
        Dim StundenAnsatz5 As Double
        Dim StundenAnsatz6 As Double
        Dim StundenAnsatz7 As Double
        Dim StundenAnsatz8 As Double
        Dim StundenAnsatzNr As Integer
        Dim Gesperrt As Integer
        Dim FuerSpesenpauschale As Integer
        Dim Status As Integer

        ' mLeistungen einlesen 
        Dim myLeistungenConnectionString As New SqlConnection
        Dim myLeistungenConnectionString2 As New SqlConnection

        ' StartDBSQL2 receives the database name typed in TxtImportDB and the server. After that
        ' call, myConnectionString2 serves as the source connection and myConnectionString as the
        ' target.
        StartDBSQL2(TxtImportDB.Text, myServer)

        myLeistungenConnectionString.ConnectionString = myConnectionString2
        myLeistungenConnectionString.Open()
        myLeistungenConnectionString2.ConnectionString = myConnectionString
        myLeistungenConnectionString2.Open()

        ' Counter that is increased before each row's INSERT is built. For the third row read, z
        ' is 3, so its parameters are named like @LeistungenCode3 and @Status3.
        Dim z As Integer = 0
        Dim LeistungenReader As SqlClient.SqlDataReader
        Dim LeistungenCommand As New SqlClient.SqlCommand
        LeistungenCommand.Connection = myLeistungenConnectionString
        LeistungenCommand.CommandText = cmd1
        ' Column 0, LeistungenId, is selected but never read. The target database assigns its own
        ' ids, and only the code and the other fields are carried over.
        LeistungenReader = LeistungenCommand.ExecuteReader
        While LeistungenReader.Read
            ' Every column is checked for NULL before its typed getter is called, because
            ' GetInt32, GetString and GetDouble throw on DBNull. NULL numbers become 0 and NULL
            ' texts become "".
            If LeistungenReader.IsDBNull(1) Then
                LeistCode = 0
            Else
                LeistCode = LeistungenReader.GetInt32(1)
            End If
            If LeistungenReader.IsDBNull(2) Then
                Bezeichnung = ""
            Else
                Bezeichnung = LeistungenReader.GetString(2)
            End If
            If LeistungenReader.IsDBNull(3) Then
                Gruppe = ""
            Else
                Gruppe = LeistungenReader.GetString(3)
            End If
            If LeistungenReader.IsDBNull(4) Then
                Einheit = ""
            Else
                Einheit = LeistungenReader.GetString(4)
            End If
            If LeistungenReader.IsDBNull(5) Then
                FibuKonto = 0
            Else
                FibuKonto = LeistungenReader.GetInt32(5)
            End If
            If LeistungenReader.IsDBNull(6) Then
                Faktor = 0
            Else
                Faktor = LeistungenReader.GetDouble(6)
            End If
            If LeistungenReader.IsDBNull(7) Then
                Intern = 0
            Else
                Intern = LeistungenReader.GetDouble(7)
            End If
            If LeistungenReader.IsDBNull(8) Then
                Kostenart = 0
            Else
                Kostenart = LeistungenReader.GetInt32(8)
            End If
            If LeistungenReader.IsDBNull(9) Then
                Kostenstelle = 0
            Else
                Kostenstelle = LeistungenReader.GetInt32(9)
            End If
            If LeistungenReader.IsDBNull(10) Then
                Deutsch = ""
            Else
                Deutsch = LeistungenReader.GetString(10)
            End If
            If LeistungenReader.IsDBNull(11) Then
                Franzoesisch = ""
            Else
                Franzoesisch = LeistungenReader.GetString(11)
            End If
            If LeistungenReader.IsDBNull(12) Then
                Italienisch = ""
            Else
                Italienisch = LeistungenReader.GetString(12)
            End If
            If LeistungenReader.IsDBNull(13) Then
                Englisch = ""
            Else
                Englisch = LeistungenReader.GetString(13)
            End If
            If LeistungenReader.IsDBNull(14) Then
                MWST = 0
            Else
                MWST = LeistungenReader.GetInt32(14)
            End If
            If LeistungenReader.IsDBNull(15) Then
                StundenAnsatz1 = 0
            Else
                StundenAnsatz1 = LeistungenReader.GetDouble(15)
            End If
            If LeistungenReader.IsDBNull(16) Then
                StundenAnsatz2 = 0
            Else
                StundenAnsatz2 = LeistungenReader.GetDouble(16)
            End If
            If LeistungenReader.IsDBNull(17) Then
                StundenAnsatz3 = 0
            Else
                StundenAnsatz3 = LeistungenReader.GetDouble(17)
            End If
            If LeistungenReader.IsDBNull(18) Then
                StundenAnsatz4 = 0
            Else
                StundenAnsatz4 = LeistungenReader.GetDouble(18)
            End If
            If LeistungenReader.IsDBNull(19) Then
                StundenAnsatz5 = 0
            Else
                StundenAnsatz5 = LeistungenReader.GetDouble(19)
            End If
            If LeistungenReader.IsDBNull(20) Then
                StundenAnsatz6 = 0
            Else
                StundenAnsatz6 = LeistungenReader.GetDouble(20)
            End If
            If LeistungenReader.IsDBNull(21) Then
                StundenAnsatz7 = 0
            Else
                StundenAnsatz7 = LeistungenReader.GetDouble(21)
            End If
            If LeistungenReader.IsDBNull(22) Then
                StundenAnsatz8 = 0
            Else
                StundenAnsatz8 = LeistungenReader.GetDouble(22)
            End If
            If LeistungenReader.IsDBNull(23) Then
                StundenAnsatzNr = 0
            Else
                StundenAnsatzNr = LeistungenReader.GetInt32(23)
            End If
            If LeistungenReader.IsDBNull(24) Then
                Gesperrt = 0
            Else
                ' GetValue returns an Object that is converted implicitly to Integer. A
                ' non-numeric value in this column would throw at this point instead of being
                ' read.
                Gesperrt = LeistungenReader.GetValue(24)
            End If
            If LeistungenReader.IsDBNull(25) Then
                FuerSpesenpauschale = 0
            Else
                FuerSpesenpauschale = LeistungenReader.GetValue(25)
            End If
            If LeistungenReader.IsDBNull(26) Then
                Status = 0
            Else
                Status = LeistungenReader.GetValue(26)
            End If

            ' MWSTIdLesen turns the VAT code read from the source into an id. That id, held in
            ' LeistId, is later bound to @MWSTId, so the VAT id in the target comes from this
            ' lookup and not from the source row.
            LeistId = MWSTIdLesen(MWST)
            ' The same command object is reused for every row; its Parameters collection is
            ' cleared before each row's 29 parameters are added, so a long list stays below the
            ' server's parameter limit. The z suffix still numbers each row's names.
            z = z + 1

            ' The column list and the VALUES list must stay in the same order and have the same
            ' length, 29 entries each. Adding a field means changing both lists and adding a
            ' matching parameter below.
            cmd1 = "INSERT INTO mLeistungen (LeistungenCode, FirmaId, MWSTId, Bezeichnung, Gruppe, Einheit, FibuKonto, Kostenstelle, Kostenart, Faktor, " &
                "Intern, Deutsch, Franzoesisch, Italienisch, Englisch, Gesperrt, "
            cmd1 = cmd1 & " StundenAnsatz1, StundenAnsatz2, StundenAnsatz3, StundenAnsatz4, " &
            "StundenAnsatz5, StundenAnsatz6, StundenAnsatz7, StundenAnsatz8, StundenAnsatzNr, "
            cmd1 = cmd1 & " FuerSpesenpauschale, UpdatedBy, UpdatedDate, Status) "
            cmd1 = cmd1 & " VALUES (@LeistungenCode" & z & ", @FirmaId" & z
            cmd1 = cmd1 & ", @MWSTId" & z & ", @Bezeichnung" & z & ", @Gruppe" & z
            cmd1 = cmd1 & ", @Einheit" & z & ", @FibuKonto" & z & ", @KST" & z
            cmd1 = cmd1 & ", @KOAR" & z & ", @Faktor" & z & ", @Intern" & z & ", @Deutsch" & z
            cmd1 = cmd1 & ", @Franzoesisch" & z & ", @Italienisch" & z & ", @Englisch" & z
            cmd1 = cmd1 & ", @Gesperrt" & z & ", "
            cmd1 = cmd1 & " @StundenAnsatz1" & z & ", @StundenAnsatz2" & z & ", @StundenAnsatz3" & z
            cmd1 = cmd1 & ",@StundenAnsatz4" & z & ", @StundenAnsatz5" & z
            cmd1 = cmd1 & ", @StundenAnsatz6" & z & ", @StundenAnsatz7" & z & ", @StundenAnsatz8" & z
            cmd1 = cmd1 & ", @StundenAnsatzNr" & z & ", "
            cmd1 = cmd1 & " @FuerSpesenpauschale" & z & ", @UpdatedBy" & z & ", @UpdatedDate" & z
            cmd1 = cmd1 & ", @Status" & z & ")"

            With LeistungenCommand
                ' Clearing is needed because the parameters of the previous row, such as
                ' @LeistungenCode2, would otherwise stay attached while the row-3 SQL is executed.
                .Parameters.Clear()
                .Parameters.Add("@LeistungenCode" & z, SqlDbType.Int, 4, "LeistungenCode").Value = LeistCode
                .Parameters.Add("@FirmaId" & z, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                .Parameters.Add("@MWSTId" & z, SqlDbType.Int, 4, "MWSTId").Value = LeistId
                .Parameters.Add("@Bezeichnung" & z, SqlDbType.VarChar, 50, "Bezeichnung").Value = Bezeichnung
                ' The sizes set here limit the values that are sent. Gruppe is one character and
                ' Einheit four, so longer source values are cut to those lengths when the command
                ' runs.
                .Parameters.Add("@Gruppe" & z, SqlDbType.VarChar, 1, "Gruppe").Value = Gruppe
                .Parameters.Add("@Einheit" & z, SqlDbType.VarChar, 4, "Einheit").Value = Einheit
                .Parameters.Add("@FibuKonto" & z, SqlDbType.Int, 4, "Fibukonto").Value = FibuKonto
                .Parameters.Add("@Faktor" & z, SqlDbType.Float, 8, "Faktor").Value = Faktor
                .Parameters.Add("@Intern" & z, SqlDbType.Float, 8, "Intern").Value = Intern
                .Parameters.Add("@KST" & z, SqlDbType.Int, 4, "Kostenstelle").Value = Kostenstelle
                .Parameters.Add("@KOAR" & z, SqlDbType.Int, 4, "Kostenart").Value = Kostenart
                .Parameters.Add("@Deutsch" & z, SqlDbType.VarChar, 100, "Deutsch").Value = Deutsch
                .Parameters.Add("@Franzoesisch" & z, SqlDbType.VarChar, 100, "Franzoesisch").Value = Franzoesisch
                .Parameters.Add("@Italienisch" & z, SqlDbType.VarChar, 100, "Italienisch").Value = Italienisch
                .Parameters.Add("@Englisch" & z, SqlDbType.VarChar, 100, "Englisch").Value = Englisch
                ' Gesperrt, FuerSpesenpauschale and Status are read as Integer but bound as
                ' one-character VarChar. A value of 1 therefore travels as the text "1".
                .Parameters.Add("@Gesperrt" & z, SqlDbType.VarChar, 1, "Gesperrt").Value = Gesperrt
                .Parameters.Add("@StundenAnsatz1" & z, SqlDbType.Float, 8, "StundenAnsatz1").Value = StundenAnsatz1
                .Parameters.Add("@StundenAnsatz2" & z, SqlDbType.Float, 8, "StundenAnsatz2").Value = StundenAnsatz2
                .Parameters.Add("@StundenAnsatz3" & z, SqlDbType.Float, 8, "StundenAnsatz3").Value = StundenAnsatz3
                .Parameters.Add("@StundenAnsatz4" & z, SqlDbType.Float, 8, "StundenAnsatz4").Value = StundenAnsatz4
                .Parameters.Add("@StundenAnsatz5" & z, SqlDbType.Float, 8, "StundenAnsatz5").Value = StundenAnsatz5
                .Parameters.Add("@StundenAnsatz6" & z, SqlDbType.Float, 8, "StundenAnsatz6").Value = StundenAnsatz6
                .Parameters.Add("@StundenAnsatz7" & z, SqlDbType.Float, 8, "StundenAnsatz7").Value = StundenAnsatz7
                .Parameters.Add("@StundenAnsatz8" & z, SqlDbType.Float, 8, "StundenAnsatz8").Value = StundenAnsatz8
                .Parameters.Add("@StundenAnsatzNr" & z, SqlDbType.Int, 4, "StundenAnsatzNr").Value = StundenAnsatzNr
                .Parameters.Add("@FuerSpesenpauschale" & z, SqlDbType.VarChar, 1, "FuerSpesenpauschale").Value = FuerSpesenpauschale
                .Parameters.Add("@Status" & z, SqlDbType.VarChar, 1, "Status").Value = Status
                .Parameters.Add("@UpdatedBy" & z, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                ' StartZeit is a String, so the SmallDateTime parameter has to parse it when the
                ' command runs. It is parsed in the same culture format in which it was created.
                .Parameters.Add("@UpdatedDate" & z, SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = StartZeit

                Try
                    ' Each INSERT runs on the target connection. The reader, meanwhile, keeps its
                    ' own connection to the source database.
                    .Connection = myLeistungenConnectionString2
                    .CommandText = cmd1
                    .ExecuteNonQuery()
                    ' TxtInfo collects a log line for every row. A success adds the code and the
                    ' name, while a failure shows the SQL error and adds only the code, and the
                    ' loop then goes on with the next row.
                    TxtInfo.Text = TxtInfo.Text & "- Leistung " & LeistCode & " " & Bezeichnung & " erstellt" & vbCrLf
                Catch exc As SqlException
                    MsgBox(exc.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    TxtInfo.Text = TxtInfo.Text & ">> Fehler beim Erstellen der Leistung " & LeistCode & vbCrLf
                End Try
            End With
        End While
        ' The target connection, the reader and then the source connection are closed only after
        ' the loop ends. An exception outside the inner Try leaves them open.
        myLeistungenConnectionString2.Close()
        LeistungenReader.Close()
        myLeistungenConnectionString.Close()
    End Sub

    ''' <summary>
    ''' Passes the form's caption to the MDI parent's window display through GetMIDParent. A
    ''' NotImplementedException from that call is shown as an information message instead of leaving
    ''' the close handler.
    ''' </summary>
    Private Sub FrmAdmin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            Me.GetMIDParent(MdiParent).MdiFensterDarstellen(Me.Text)
        Catch exc As NotImplementedException
            MsgBox(exc.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub

    Private Sub FrmAdmin_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' The help topic comes from AktivesFensterHilfe with the form name and the selected tab
        ' index. Pressing help on a different tab of TabControl1 can therefore open a different
        ' topic in HilfeDatei.
        Help.ShowHelp(Parent, HilfeDatei, HelpNavigator.Topic, AktivesFensterHilfe(Name, TabControl1.SelectedIndex))
    End Sub
End Class
