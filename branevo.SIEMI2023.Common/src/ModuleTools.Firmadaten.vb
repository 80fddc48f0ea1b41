' Company settings, project and address lookups, date and weekday helpers, combo-box
' autocompletion and path resolution for the application. Each database helper opens its own
' SqlConnection from myConnectionString and runs one parameterized query. It keeps the last row it
' reads, and when there is no row or the value is NULL it returns a fixed default. SqlExceptions
' during the query are shown in a message box and the default is returned, while a failing Open is
' not caught and reaches the caller. The path helpers share gstrHauptPfad: LesenPfadDokumente sets
' it when no document path is stored, and LesenPfadBelege and LesenMandantBuchhaltung derive their
' results from it.
Imports System.Data.SqlClient
Imports System.Security
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.CompareMethod
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Partial Public Module ModuleTools
    ''' <summary>
    ''' Datum in "TTMMJJJJ" umwandeln
    ''' </summary>
    Public Function DatumInTTMMJJJJ(ByVal dteDatum As DateTime) _
     As String
        ' Fallback kept only if the date check fails; a successful check replaces it with the
        ' compact eight-character form.
        Dim sDatum As String = "01.01.1900"
        Dim iTag As Integer
        Dim iMonat As Integer
        Dim iJahr As Integer

        ' Day and month are padded to two digits, but the year is appended as it stands, so a year
        ' below 1000 gives fewer than eight characters.
        If IsDate(dteDatum) Then
            iJahr = Year(dteDatum)
            iMonat = Month(dteDatum)
            iTag = DateAndTime.Day(dteDatum)
            ' Example: day 7 and month 11 give "0711", and the year is appended after them.
            If iTag < 10 Then
                sDatum = "0" & CStr(iTag)
            Else
                sDatum = CStr(iTag)
            End If
            If iMonat < 10 Then
                sDatum = sDatum & "0" & CStr(iMonat)
            Else
                sDatum = sDatum & CStr(iMonat)
            End If
            sDatum = sDatum & CStr(iJahr)
        End If

        DatumInTTMMJJJJ = sDatum
    End Function

    ''' <summary>
    ''' Testen, ob Projekt bereits vorhanden ist
    ''' </summary>
    ''' <param name="strProCode"></param>
    ''' <returns>boolean</returns>
    Public Function TestObProjektVorhanden(ByVal strProCode As String, _
                                              ByVal intProId As Integer, _
                                              Optional ByVal bolMeldung As Boolean = True) _
                                                                    As Boolean
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim strSQL As String
        Dim bolErfolg As Boolean = True

        ' ExecuteScalar returns the first column of the first matching row, the ProjekteId. That
        ' value is tested against zero to detect a duplicate code.
        strSQL = "SELECT ProjekteId, ProjekteCode, ProjekteNummer from mProjekte where ProjekteCode = @ProjekteCode "
        ' A positive id excludes the project itself, so editing a project does not report its own
        ' code as a duplicate; an id of 0 checks against all projects.
        If intProId > 0 Then
            strSQL = strSQL + " AND ProjekteId <> @ProjekteId "
        End If
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        myCommand.Connection = myConnection
        myCommand.CommandText = strSQL
        myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
        myCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = strProCode

        ' True means the code is free; False means another project already uses it. bolMeldung
        ' only suppresses the message box, not the result.
        If myCommand.ExecuteScalar > 0 Then
            If bolMeldung = True Then
                MsgBox(gProjektBezeichnungEZ & " bereits vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
            End If
            myConnection.Close()
            bolErfolg = False
        End If

        myCommand.Dispose()
        myConnection.Close()

        TestObProjektVorhanden = bolErfolg
    End Function

    ''' <summary>
    ''' Testen, ob Projektnummer bereits vorhanden ist
    ''' </summary>
    ''' <param name="strProNr"></param>
    ''' <returns>boolean</returns>
    Public Function TestObProjektNummerVorhanden(ByVal strProNr As String, _
                                               ByVal intProId As Integer) _
                                                                    As Boolean
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim strSQL As String
        Dim bolErfolg As Boolean = True

        ' A blank or whitespace-only number is not checked and counts as free, so the result is
        ' True without a database access.
        If strProNr.Trim.Length > 0 Then
            strSQL = "SELECT ProjekteId, ProjekteCode, ProjekteNummer from mProjekte where ProjekteNummer = @ProjekteNummer "
            If intProId > 0 Then
                strSQL = strSQL + " AND ProjekteId <> @ProjekteId "
            End If
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId
            myCommand.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 14, "ProjekteNummer").Value = strProNr

            ' Unlike TestObProjektVorhanden, the warning here is always shown and cannot be
            ' suppressed.
            If myCommand.ExecuteScalar > 0 Then
                MsgBox(gProjektBezeichnungEW & "-Nr. bereits vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                myConnection.Close()
                bolErfolg = False
            End If

            myCommand.Dispose()
            myConnection.Close()
        End If

        TestObProjektNummerVorhanden = bolErfolg
    End Function

    ''' <summary>
    ''' Wochentag übersetzen
    ''' </summary>
    Public Function WochenTag(ByVal intTag As Short) _
     As String
        ' Numbering follows .NET DayOfWeek, where 0 is Sunday, so a value from Weekday minus one
        ' or from DayOfWeek maps directly.
        Select Case intTag
            Case 0 'Sonntag 
                WochenTag = "Sonntag"
            Case 1 'Montag 
                WochenTag = "Montag"
            Case 2 'Dienstag 
                WochenTag = "Dienstag"
            Case 3 'Mittwoch 
                WochenTag = "Mittwoch"
            Case 4 'Donnerstag 
                WochenTag = "Donnerstag"
            Case 5 'Freitag 
                WochenTag = "Freitag"
            Case 6 'Samstag 
                WochenTag = "Samstag"
            ' Values outside 0 to 6 give an empty string instead of an error.
            Case Else
                WochenTag = ""
        End Select
    End Function

    ''' <summary>
    ''' Funktion liest vom Adressstamm 
    ''' die Detailadresse (Anschrift, Tel, Fax, etc...) 
    ''' </summary>
    ''' <param name="strSuche">Suchstring</param>
    ''' <param name="intDetailNr">Detailnummer</param>
    ''' <param name="strTZ">Trenner Name, Detail</param>
    ''' <returns>strDetail</returns>
    ''' <remarks>
    ''' 9.2.2012
    ''' </remarks>
    Public Function DetailAdressenLesen(ByVal strSuche As String, _
                                        ByVal intDetailNr As Integer, _
                                        ByVal strTZ As String) _
                                        As String

        ' Both parts start empty, so if nothing is found the result is just the separator strTZ.
        Dim strDetailText As String = ""
        Dim strDetailText2 As String = ""
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            ' A detail number of zero or less skips the query entirely.
            If intDetailNr > 0 Then
                strSQL = "select mAdressen.Suchschluessel,mAdressenDetail.DetailText, mAdressenDetail.DetailText2 from mAdressen"
                strSQL += " inner join mAdressenDetail on mAdressen.AdressenId = mAdressenDetail.AdressenId "
                strSQL += " where mAdressen.Suchschluessel = @Suchschluessel "
                strSQL += " AND mAdressenDetail.AdressenZusatzId = @AdressenZusatzId "
                myCommand.Connection = myConnection
                myCommand.CommandText = strSQL
                myCommand.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intDetailNr
                myCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strSuche

                myReader = myCommand.ExecuteReader
                ' Several matching rows overwrite each other, so the last row read wins; NULL
                ' columns keep the previous value.
                Do While myReader.Read
                    If Not myReader.IsDBNull(1) Then strDetailText = myReader.GetString(1)
                    If Not myReader.IsDBNull(2) Then strDetailText2 = myReader.GetString(2)
                Loop
                myReader.Close()
            End If
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        ' Example: DetailText "A", strTZ " - " and DetailText2 "B" give "A - B"; with no row the
        ' result is " - ".
        DetailAdressenLesen = strDetailText + strTZ + strDetailText2

    End Function

    ''' <summary>
    ''' Funktion prüft, ob zu einer AdressenId ein Zusatz bereits vorhanden ist
    ''' </summary>
    ''' <param name="intAdrId">Adresse</param>
    ''' <returns>bolDaten</returns>
    ''' <remarks>
    ''' 7.8.2014
    ''' </remarks>
    Public Function AdressenZusatzVorhanden(ByVal intAdrId As Integer) As Boolean
        ' The count stays 0 for ids of zero or less and when the query fails, so the result is
        ' False in those cases.
        Dim intAnz As Short = 0
        Dim strSql As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            If intAdrId > 0 Then
                ' Counts detail rows of every kind for the address, not only one AdressenZusatzId.
                strSql = "select count(AdressenId) from mAdressenDetail where AdressenId = @AdressenId "
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId

                myReader = myCommand.ExecuteReader
                Do While myReader.Read
                    If Not myReader.IsDBNull(0) Then intAnz = myReader.GetValue(0)
                Loop
                myReader.Close()
            End If
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        ' Any count of at least one makes the result True.
        If intAnz > 0 Then
            AdressenZusatzVorhanden = True
        Else
            AdressenZusatzVorhanden = False
        End If
    End Function

    ''' <summary>
    ''' Funktion prüft, ob zu einer AdressenId eine Bemerkung bereits vorhanden ist
    ''' </summary>
    ''' <param name="intAdrId">Adresse</param>
    ''' <returns>bolDaten</returns>
    ''' <remarks>
    ''' 11.2.2023
    ''' </remarks>
    Public Function AdressenBemerkungVorhanden(ByVal intAdrId As Integer) As Boolean
        ' Stays 0 for non-positive ids or a failed query, which yields False.
        Dim intAnz As Short = 0
        Dim strSql As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            If intAdrId > 0 Then
                ' The count is not restricted to gFirma, while AdressenBemerkungLesen is. This can
                ' return True for an address whose remark belongs to another firm and therefore
                ' reads as an empty string.
                strSql = "select count(AdressenId) from mAdressenBemerkung where AdressenId = @AdressenId "
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId

                myReader = myCommand.ExecuteReader
                Do While myReader.Read
                    If Not myReader.IsDBNull(0) Then intAnz = myReader.GetValue(0)
                Loop
                myReader.Close()
            End If
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        If intAnz > 0 Then
            AdressenBemerkungVorhanden = True
        Else
            AdressenBemerkungVorhanden = False
        End If
    End Function

    ''' <summary>
    ''' Funktion liest den Bemerkungstext zu einer AdressenId
    ''' </summary>
    ''' <param name="intAdrId">Adresse</param>
    ''' <returns>strText</returns>
    ''' <remarks>
    ''' 11.2.2023
    ''' </remarks>
    Public Function AdressenBemerkungLesen(ByVal intAdrId As Integer) As String
        ' Empty string is returned for non-positive ids, no matching row, a NULL remark or a query
        ' error.
        Dim strText As String = ""
        Dim strSql As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            If intAdrId > 0 Then
                ' Limited to the current firm gFirma; with several rows the last one read is
                ' returned.
                strSql = "SELECT Bemerkung From mAdressenBemerkung Where AdressenId = @AdressenId "
                strSql += "And FirmaId = @FirmaId "
                myCommand.Connection = myConnection
                myCommand.CommandText = strSql
                myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                myReader = myCommand.ExecuteReader
                Do While myReader.Read
                    If Not myReader.IsDBNull(0) Then strText = myReader.GetString(0)
                Loop
                myReader.Close()
            End If
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        AdressenBemerkungLesen = strText
    End Function

    ''' <summary>
    ''' Funktion liest die Bezeichnung eines Adressenzusatzes
    ''' </summary>
    ''' <param name="intDetailNr">Detailnummer</param>
    ''' <returns>strDetail</returns>
    ''' <remarks>
    ''' 9.2.2012
    ''' </remarks>
    Public Function AdressenZusatzLesen(ByVal intDetailNr As Integer) _
                                        As String

        ' Unknown ids, NULL names and query errors all leave this empty.
        Dim strDetailText As String = ""
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        ' No check on the id here, so 0 or a negative number simply finds no row.
        strSQL = "Select Bezeichnung from mAdressenZusatz where AdressenZusatzId = @AdressenZusatzId "

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intDetailNr

            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then strDetailText = myReader.GetString(0)
            Loop
            myReader.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        myCommand.Dispose()
        myConnection.Close()

        AdressenZusatzLesen = strDetailText

    End Function

    ''' <summary>
    ''' ComboBox bei entryrestricted automatisch vervollständigen 
    ''' </summary>
    ''' <remarks>2009-08-30</remarks>
    Public Sub AutoCompleteCombo _
        (ByVal combo As ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            Dim idx As Integer
            Dim text As String
            Dim newText As String
            Dim bFertig As Boolean

            ' Keys are applied before the matching loop. Backspace shortens the trimmed text by
            ' one character, the arrow keys move the caret within bounds, and Delete clears the
            ' text so the loop falls back to the first item.
            Select Case e.KeyCode
                Case Keys.Back
                    ' Example: text "Ber " is trimmed to "Ber" and becomes "Be".
                    If combo.Text.Length > 0 Then combo.Text = Mid(combo.Text.Trim, 1, (Len(combo.Text.Trim) - 1))
                Case Keys.Right
                    If combo.SelectionStart < combo.Text.Length Then combo.SelectionStart += 1
                Case Keys.Left
                    If combo.SelectionStart > 0 Then combo.SelectionStart += -1
                Case Keys.Delete
                    combo.Text = ""
            End Select
            ' Repeats until a prefix matches an item or the text is down to one character or none;
            ' each failing pass removes one character, so the loop ends.
            Do
                'Anzeigefeld lesen
                text = combo.Text
                'idx suchen
                idx = combo.FindString(text)
                ' FindString returns the first item starting with the text, ignoring case. The
                ' item is selected and the part after the typed prefix is highlighted, so further
                ' typing replaces it.
                If idx > -1 Then
                    newText = combo.Items(idx).ToString()
                    combo.SelectedIndex = idx
                    combo.SelectionStart = text.Length
                    combo.SelectionLength = newText.Length
                    bFertig = True
                Else
                    ' With no match on one character or an empty text, the first item is selected
                    ' and fully highlighted. An empty list makes this assignment throw, which ends
                    ' in the message box of the Catch.
                    If text.Length = 1 Or text.Length = 0 Then
                        combo.SelectedIndex = 0
                        combo.SelectionStart = 0
                        combo.SelectionLength = Len(combo.Text)
                        bFertig = True
                    Else
                        ' Example: items "Berlin" and "Bonn", text "Bx": no match, so the text
                        ' becomes "B", the next pass finds "Berlin" and highlights "erlin".
                        combo.SelectionStart = text.Length - 1
                        combo.SelectionLength = text.Length - 1
                        combo.Text = Mid(combo.Text, 1, Len(combo.Text) - 1)
                    End If
                End If
            Loop While bFertig = False
        Catch
            MessageBox.Show(Err.Description.ToString, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Lesen Dokumentenpfad in Firmadaten
    ''' </summary>
    Public Function LesenPfadDokumente() As String
        Dim strPfad As String = ""
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        ' Reads the document path of the current firm from the row with the fixed Version 2023.
        strSQL = "SELECT PfadDokumente from mFirma2012 where FirmaId = @FirmaId " & _
                        " AND Version=2023"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then strPfad = myReader.GetString(0)
            Loop
            myReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
        myCommand.Dispose()

        ' With no stored path, the folder is built from the program's start directory; otherwise
        ' the stored path only gets a trailing backslash.
        If strPfad Is "" Then
            gstrHauptPfad = Application.StartupPath
            ' Drops the last four characters of the start path and appends "\Dokumente\". Example:
            ' "C:\App\bin" becomes "C:\App\Dokumente\".
            gstrHauptPfad = Left(gstrHauptPfad, (gstrHauptPfad.Trim.Length - 4))
            gstrHauptPfad = gstrHauptPfad & "\Dokumente\"
            strPfad = gstrHauptPfad
        Else
            If Not Right(strPfad, 1) = "\" Then
                strPfad += "\"
            End If
        End If

        ' Runs in both branches, so gstrHauptPfad ends with a backslash even when the stored path
        ' was used and the global was left unchanged.
        If Not Right(gstrHauptPfad, 1) = "\" Then
            gstrHauptPfad += "\"
        End If

        LesenPfadDokumente = strPfad
    End Function

    ''' <summary>
    ''' Lesen Pfad für Belegdokumente
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' 29.6.2015
    ''' </remarks>
    Public Function LesenPfadBelege() As String

        Dim strPfade As String()
        Dim strPfadBelege As String
        Dim i As Short

        ' Splitting on backslashes and leaving out the last two pieces removes the final folder
        ' and the empty piece after the trailing backslash.
        strPfade = Split(gstrHauptPfad, "\")
        If strPfade.Length > 0 Then
            strPfadBelege = strPfade(0)
            ' Example: "C:\App\Dokumente\" splits into "C:", "App", "Dokumente" and "", so the
            ' loop adds only "App" and the result is "C:\App\Belege\".
            For i = 1 To strPfade.Length - 3
                strPfadBelege += "\" & strPfade(i)
            Next i
            strPfadBelege += "\Belege\"

            ' The folder is created on first use; errors from CreateDirectory are not caught here.
            If Not Directory.Exists(strPfadBelege) Then
                Directory.CreateDirectory(strPfadBelege)
            End If
        Else
            strPfadBelege = ""
        End If

        ' Second check warns the user when the folder still does not exist, for example for an
        ' empty path.
        If Not Directory.Exists(strPfadBelege) Then
            MsgBox("Bitte Verzeichnis " & strPfadBelege & " erstellen!", MsgBoxStyle.Critical, "SIEMI")
        End If

        LesenPfadBelege = strPfadBelege

    End Function

    ''' <summary>
    ''' Lesen Release-Nr der Modullogik
    ''' </summary>
    Public Function LesenReleaseNr() As Double
        Dim dblRelease As Double = 0.0
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        ' No firm filter, so with several rows for this version the last one read wins.
        strSQL = "SELECT Release from mFirma2012 where Version=2023"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then dblRelease = CDbl(myReader.GetValue(0))
            Loop
            myReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
        myCommand.Dispose()

        ' Values above 1000 are replaced by 0.9. Example: 1200 becomes 0.9, while 5.3 is returned
        ' unchanged.
        If dblRelease > 1000 Then dblRelease = 0.9

        LesenReleaseNr = dblRelease

    End Function

    ''' <summary>
    ''' Lesen die Schriftgröße aus der Registration
    ''' </summary>
    Public Function LesenSchriftGroesse() As Integer
        Dim regMyReg As RegistryKey
        Dim intgroesse As Integer

        Try
            ' OpenSubKey returns Nothing when the key is missing, and the following access then
            ' throws. The Catch turns that into a size of 0.
            regMyReg = Registry.CurrentUser.OpenSubKey(gPfadReg & "Hauptmenu", True)
            ' Schrift_Groesse is only read when a value named "KW" exists in the same key;
            ' otherwise, or when Schrift_Groesse is absent, the result is 0.
            If Not IsNothing(regMyReg.GetValue("KW")) Then
                intgroesse = CInt(regMyReg.GetValue("Schrift_Groesse", 0))
            Else
                intgroesse = 0
            End If
            regMyReg.Close()
            regMyReg = Nothing
        Catch ex As Exception
            ' Closes the key if it was opened before the failure, so a missing key and an
            ' unreadable value both end with 0.
            If regMyReg IsNot Nothing Then regMyReg.Close()
            intgroesse = 0
        End Try

        LesenSchriftGroesse = intgroesse

    End Function

    ''' <summary>
    ''' Lesen Schnittstellenaufruf in Firmadaten
    ''' </summary>
    ''' <param name="intVersion">Schnittstelle</param>
    ''' <returns>intSchnitt</returns>
    ''' <remarks>
    ''' 28.7.2015
    ''' </remarks>
    Public Function LesenSchnittstelle(ByVal intVersion As Integer) As Short
        ' Defaults to 1 when no row matches the firm and version, when the column is NULL or when
        ' the query fails.
        Dim intSchnitt As Integer = 1
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        strSQL = "SELECT Schnittstelle from mFirma2012 where FirmaId = @FirmaId AND Version = @Version"
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@Version", SqlDbType.Int, 4, "Version").Value = intVersion
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                ' The value is held as Integer but returned as Short, so it is narrowed on return.
                If Not myReader.IsDBNull(0) Then intSchnitt = myReader.GetValue(0)
            Loop
            myReader.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
        myCommand.Dispose()

        LesenSchnittstelle = intSchnitt
    End Function

    ''' <summary>
    ''' Lesen Mandanten-Nr der Buchhaltung in Firmadaten
    ''' </summary>
    Public Function LesenMandantBuchhaltung() As String
        Dim strMandant As String = ""
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        ' Reads the accounting client number of the current firm from the row with the fixed
        ' Version 2023.
        strSQL = "SELECT MandantBuchhaltung from mFirma2012 where FirmaId = @FirmaId AND Version = 2023 "
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then strMandant = myReader.GetString(0)
            Loop
            myReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
        myCommand.Dispose()

        ' Falls back to gstrHauptPfad when no client number is stored, so the result depends on
        ' the path set by LesenPfadDokumente.
        If strMandant Is "" Then
            strMandant = gstrHauptPfad
        End If

        LesenMandantBuchhaltung = strMandant
    End Function

    ''' <summary>
    ''' Lesen eines Ja/Nein-Feldes in Firmadaten
    ''' </summary>
    ''' <remarks>
    ''' 15.5.2022
    ''' </remarks>
    Public Function LesenFirmadaten(ByVal strFeld As String) _
                                                As Boolean
        ' Stays False when no row matches, the column is NULL or the query fails.
        Dim bolWert As Boolean = False
        Dim strSQL As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        ' Column names cannot be passed as SQL parameters, so the two known flags are written into
        ' their own branches and any other name is inserted as a bracketed column name. Keep these names in step with
        ' the check that decides whether @Feld is added.
        If strFeld = "ProjekteSperrenMitOffenenLeistungen" Then
            strSQL = "SELECT ProjekteSperrenMitOffenenLeistungen from mFirma2012 where FirmaId = @FirmaId " _
                        & "AND Version = @Version "
        ElseIf strFeld = "FreeNr" Then
            strSQL = "SELECT FreeNr from mFirma2012 where FirmaId = @FirmaId " _
                        & "AND Version = @Version "
        Else
            strSQL = "SELECT [" & strFeld.Replace("]", "]]") & "] from mFirma2012 where FirmaId = @FirmaId " _
                     & "AND Version = @Version "
        End If

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            ' @Feld is added only for names outside the two fixed branches.
            If Not strFeld = "ProjekteSperrenMitOffenenLeistungen" And Not strFeld = "FreeNr" Then
                myCommand.Parameters.Add("@Feld", SqlDbType.VarChar, 50, "Feld").Value = strFeld
            End If
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' The version comes from gVersionDB, whereas the other firm-data readers here use the
            ' fixed value 2023.
            myCommand.Parameters.Add("@Version", SqlDbType.Int, 4, "Version").Value = gVersionDB

            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    ' Text columns count as True only for exactly "1", so "0", "true" or "" give
                    ' False; non-text columns are read with GetBoolean, which expects a bit
                    ' column.
                    If myReader.GetValue(0).GetType.Name = "String" Then
                        If myReader.GetValue(0) = "1" Then
                            bolWert = True
                        Else
                            bolWert = False
                        End If
                    Else
                        bolWert = myReader.GetBoolean(0)
                    End If
                End If
            Loop
            myReader.Close()

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try
        myConnection.Close()
        myCommand.Dispose()

        LesenFirmadaten = bolWert
    End Function

End Module
