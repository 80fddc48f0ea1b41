' Creates project master records and imports service-code rows from a semicolon-separated text
' file for the admin form. DatenSpeichernProjekt looks a project code up in mProjekte and inserts
' a row of default values only when that lookup finds no existing project, reporting the outcome
' through its Boolean result. BtnLeistungen_Click checks the file's header line, splits each
' following line into exactly 19 fields and passes each usable row to DatenSpeichernLstCode. It
' counts stored and failed rows and appends a summary to the info box.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the project already exists or the insert succeeds, and False when the
    ''' insert raises a SqlException or a DataException is caught.
    ''' </summary>
    Private Function DatenSpeichernProjekt(intAdressenId As Integer, _
                                          strSuchschluessel As String) As Boolean
        Dim conn As New SqlConnection
        Dim connw As New SqlConnection
        Dim cmd As New SqlCommand
        Dim cmdw As New SqlCommand
        Dim booOK As Boolean = True
        Dim strQuery As String
        Dim strUpdate As String
        ' The timestamp is taken once, at entry, so UpdatedDate records when the call started
        ' rather than when the insert ran.
        Dim strtmp As String = CStr(Date.Now)
        Dim intWaehrungid As Integer
        Dim intNr As Integer

        ' The currency id is resolved before any connection is opened, from the global leading
        ' currency.
        intWaehrungid = WaehrungIdLesen(gLeitWaehrung)
        ' The address id doubles as a suffix on every parameter name; for example, AdressenId 42
        ' produces @FirmaId42, @ProjekteCode42 and so on.
        intNr = intAdressenId


        Try 'try
            conn.ConnectionString = myConnectionString


            conn.Open()

            strQuery = "SELECT ProjekteId, ProjekteCode from mProjekte where ProjekteCode = @Suchschluessel "

            cmdw.Connection = conn
            cmdw.CommandText = strQuery
            ' The key is uppercased and trimmed for the lookup.
            cmdw.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50).Value = strSuchschluessel.ToUpper.Trim

            ' ExecuteScalar yields the first column of the first row (ProjekteId), or Nothing when
            ' no row matches. A found positive id skips the insert, so booOK stays True and the
            ' existing project counts as success.
            If Not cmdw.ExecuteScalar > 0 Then
                ' The insert runs on its own second connection while the lookup connection stays
                ' open.
                connw.ConnectionString = myConnectionString
                connw.Open()


                strUpdate = "Insert Into mProjekte (FirmaId,ProjekteCode,AdressenId,ProjekteNummer,PersonenKonto,FibuKonto,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,Bemerkungen5,Bemerkungen6,ProjekteGruppen,"
                strUpdate = strUpdate & "AnsatzNummer,AnsatzBetrag,Budget,BudgetStd,Limite,LimiteStd,WaehrungId,"
                strUpdate = strUpdate & "MWSTBerechnen,Gesperrt,UpdatedBy,UpdatedDate,Status)"
                ' The placeholder names here must match the parameter names added below, suffix
                ' included, or the command fails.
                strUpdate = strUpdate & " Values (@FirmaId" & intNr & ",@ProjekteCode" & intNr & ",@AdressenId" & intNr & ",@ProjekteNummer" & intNr & ",@PersonenKonto" & intNr & ",@FibuKonto" & intNr & ",@Bemerkungen1" & intNr & ",@Bemerkungen2" & intNr & ",@Bemerkungen3" & intNr & ",@Bemerkungen4" & intNr & ",@Bemerkungen5" & intNr & ",@Bemerkungen6" & intNr & ",@ProjekteGruppen" & intNr & ","
                strUpdate = strUpdate & "@AnsatzNummer" & intNr & ",@AnsatzBetrag" & intNr & ",@Budget" & intNr & ",@BudgetStd" & intNr & ",@Limite" & intNr & ",@LimiteStd" & intNr & ",@WaehrungId" & intNr & ","
                strUpdate = strUpdate & "@MWSTBerechnen" & intNr & ",@Gesperrt" & intNr & ",@UpdatedBy" & intNr & ",@UpdatedDate" & intNr & ",@Status" & intNr & ")"


                Try 'insert


                    cmd.Connection = connw
                    cmd.CommandText = strUpdate


                    'firmenid
                    cmd.Parameters.Add("@FirmaId" & intNr, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' Unlike the lookup key, the stored code is uppercased but not trimmed here.
                    cmd.Parameters.Add("@ProjekteCode" & intNr, SqlDbType.VarChar, 50, "ProjekteCode").Value = FncText(strSuchschluessel.ToUpper)
                    cmd.Parameters.Add("@AdressenId" & intNr, SqlDbType.Int, 4, "AdressenId").Value = intAdressenId
                    ' A new project starts with empty texts, zero amounts and accounts, rate
                    ' number 1, and flag columns set to "0".
                    cmd.Parameters.Add("@ProjekteNummer" & intNr, SqlDbType.VarChar, 10, "ProjekteNummer").Value = ""
                    cmd.Parameters.Add("@PersonenKonto" & intNr, SqlDbType.Int, 4, "PersonenKonto").Value = 0
                    cmd.Parameters.Add("@FibuKonto" & intNr, SqlDbType.Int, 4, "FibuKonto").Value = 0

                    cmd.Parameters.Add("@Bemerkungen1" & intNr, SqlDbType.VarChar, 50, "Bemerkungen1").Value = ""
                    cmd.Parameters.Add("@Bemerkungen2" & intNr, SqlDbType.VarChar, 50, "Bemerkungen2").Value = ""
                    cmd.Parameters.Add("@Bemerkungen3" & intNr, SqlDbType.VarChar, 50, "Bemerkungen3").Value = ""
                    cmd.Parameters.Add("@Bemerkungen4" & intNr, SqlDbType.VarChar, 50, "Bemerkungen4").Value = ""
                    cmd.Parameters.Add("@Bemerkungen5" & intNr, SqlDbType.VarChar, 50, "Bemerkungen5").Value = ""
                    cmd.Parameters.Add("@Bemerkungen6" & intNr, SqlDbType.VarChar, 50, "Bemerkungen6").Value = ""

                    cmd.Parameters.Add("@ProjekteGruppen" & intNr, SqlDbType.VarChar, 40, "ProjekteGruppen").Value = LeereProjektgruppe()

                    cmd.Parameters.Add("@AnsatzNummer" & intNr, SqlDbType.Int, 4, "AnsatzNummer").Value = 1
                    cmd.Parameters.Add("@AnsatzBetrag" & intNr, SqlDbType.Float, 8, "AnsatzBetrag").Value = 0

                    cmd.Parameters.Add("@Budget" & intNr, SqlDbType.Float, 8, "Budget").Value = 0
                    cmd.Parameters.Add("@BudgetStd" & intNr, SqlDbType.Float, 8, "BudgetStd").Value = 0
                    cmd.Parameters.Add("@Limite" & intNr, SqlDbType.Float, 8, "Limite").Value = 0.0
                    cmd.Parameters.Add("@LimiteStd" & intNr, SqlDbType.Float, 8, "LimiteStd").Value = 0

                    cmd.Parameters.Add("@WaehrungId" & intNr, SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungid
                    cmd.Parameters.Add("@MWSTberechnen" & intNr, SqlDbType.VarChar, 1, "MWSTberechnen").Value = "0"
                    cmd.Parameters.Add("@Gesperrt" & intNr, SqlDbType.VarChar, 1, "Gesperrt").Value = "0"
                    cmd.Parameters.Add("@Updatedby" & intNr, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    ' The string captured at entry is handed to a DateTime parameter and converted
                    ' when the command executes.
                    cmd.Parameters.Add("@UpdatedDate" & intNr, SqlDbType.DateTime, 8, "UpdatedDate").Value = strtmp
                    cmd.Parameters.Add("@Status" & intNr, SqlDbType.VarChar, 1, "Status").Value = "0"

                    cmd.ExecuteNonQuery()

                Catch ex As SqlException

                    ' Only insert errors are caught here: the user sees two messages and the
                    ' function returns False.
                    MsgBox("Fehler beim Erstellen des Projekts " & strSuchschluessel & " :" & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    MsgBox("Erstellung wird abgebrochen!", MsgBoxStyle.Critical, "SIEMI")
                    booOK = False

                End Try 'insert



                cmd.Dispose()
                connw.Close()
            End If

            cmdw.Dispose()
            conn.Close()


        Catch dta_exc As DataException

            booOK = False

        Finally
            connw.Close()
            conn.Close()
        End Try 'try

        Return booOK
    End Function

    ''' <summary>
    ''' Imports service codes from the file named in TxtFileName and reports counts in TxtInfo.
    ''' </summary>
    Private Sub BtnLeistungen_Click(sender As Object, e As EventArgs) Handles BtnLeistungen.Click
        Dim strFile As String
        Dim strZeile As String
        Dim blnOK As Boolean
        Dim anz As Integer = 0
        Dim anzfehler As Integer = 0
        ' The split limit: lines are cut into at most 19 fields, and any extra semicolons stay
        ' inside the last field.
        Dim intMaxspalten As Integer = 19
        Dim LineEntry() As String


        TxtInfo.Text = "Start Leistungscode importieren!" & vbCrLf

        strFile = TxtFileName.Text.Trim
        If Not File.Exists(strFile) Then

            MsgBox("Datei " & strFile & " nicht vorhanden! Weiter?", MsgBoxStyle.Critical, "SIEMI")

        Else
            Dim fileReader As IO.StreamReader
            Dim myencoding As System.Text.Encoding

            ' Encoding.Default is the system's ANSI code page, so the file is expected in that
            ' encoding rather than UTF-8.
            myencoding = System.Text.Encoding.Default
            fileReader = New IO.StreamReader(strFile, myencoding)
            Try


            strZeile = fileReader.ReadLine
            ' The first line must begin with "Leistungencode"; otherwise nothing is imported.
            If Not Mid(strZeile, 1, 14) = "Leistungencode" Then
                MsgBox("Datei " & strFile & " hat das falsche Format und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Else

                Do
                    strZeile = fileReader.ReadLine

                    ' Given 20 semicolons, the limit still yields 19 fields, the last holding the
                    ' rest of the line.
                    LineEntry = Split(strZeile, ";", intMaxspalten)
                    ' Lines with at most two fields, or with an empty first or second field, are
                    ' skipped without counting. This includes the final Nothing from ReadLine,
                    ' which Split turns into a single empty field.
                    If LineEntry.Length > 2 Then
                        If LineEntry(0).Trim.Length > 0 And LineEntry(1).Trim.Length > 0 Then

                            ' A usable line with anything other than exactly 19 fields (10 fields,
                            ' for example) stops the whole import at that line. Rows stored before
                            ' it remain stored.
                            If LineEntry.Length = intMaxspalten Then

                                blnOK = DatenSpeichernLstCode(LineEntry)
                                If blnOK = True Then
                                    anz = anz + 1
                                Else
                                    anzfehler = anzfehler + 1
                                End If


                            Else

                                MsgBox("Datei " & strFile & " hat das falsche Format (müssten " & intMaxspalten & " Spalten sein) und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                Exit Do

                            End If


                        End If

                    End If

                Loop Until strZeile Is Nothing

            End If

            Finally
                fileReader.Close()
            End Try

        End If

        ' The summary is appended in every case, so a missing or rejected file reports 0 imported.
        TxtInfo.Text = TxtInfo.Text & "Total " & anz & " Leistungscode importiert!" & vbCrLf
        If anzfehler > 0 Then TxtInfo.Text = TxtInfo.Text & ">> " & anzfehler & " Leistungscode fehlerhaft, nicht importiert!" & vbCrLf

    End Sub
End Class
