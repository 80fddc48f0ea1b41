' Copies address master data from a second database (myConnectionString2: A_ADRESSEN,
' A_ANSPRECHPARTNER, M_KUNDENPREIS) into the form's own database (myConnectionString, e.g.
' mAdressen). Only rows changed since the last recorded sync time are copied.
' BtnblueofficeAutoImport drives the run in three passes: changed addresses, changed contact
' persons, then changed customer discounts. Each row is handed to other members of the form.
' LesenAdrIdbo maps an external address number to its row id there, and UpdateFAdressenId stores
' that number on a local address. Every method opens and closes its own connection, and the import
' and AnsprechpersonInBlueOfficeVorhanden both overwrite the shared SqlString field before running
' it.
Imports System.Net.Mail
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Printing
Imports Infragistics.Win
Imports Infragistics.Shared
Imports GemBox
Imports GemBox.Document
Imports GemBox.Document.DocumentElement
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleDrucken
Imports branevo.SIEMI2023.Common.ModuleDateien

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the external address number intAdrNrbo in mAdressen.FAdressenId of the local row
    ''' intAdressenId, then shows it in TxtFAdressId.
    ''' </summary>
    Private Sub UpdateFAdressenId(ByVal intAdressenId As Integer, ByVal intAdrNrbo As Integer)
        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand

        ' The connection is opened before the Try, so a failure to open is not caught by the
        ' handler below.
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Dim strUpdate As String = "UPDATE mAdressen Set FAdressenId = @FAdressenId "
        strUpdate += " Where AdressenId = @AdressenId "

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strUpdate
            ' Zero means "no external number" and is written as an empty string, not "0"; e.g.
            ' 4711 is written as the text "4711", at most 13 characters.
            If intAdrNrbo = 0 Then
                myCommand.Parameters.Add("FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = ""
            Else
                myCommand.Parameters.Add("FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = CStr(intAdrNrbo)
            End If

            myCommand.Parameters.Add("AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdressenId

            myCommand.ExecuteNonQuery()

        Catch eSQL As DataException
            MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gSoftwareText)
        Finally
            myCommand.Dispose()
            myConnection.Close()
        End Try

        ' Runs whether or not the update succeeded; for intAdrNrbo = 0 the text box shows "0"
        ' while the column holds an empty string.
        TxtFAdressId.Text = intAdrNrbo

    End Sub

    ''' <summary>
    ''' Looks up ADR_ID in the second database for the address number intAdrNrbo. Returns 0 when no
    ''' row matches or the query fails, and callers treat 0 as "not found".
    ''' </summary>
    Public Function LesenAdrIdbo(ByVal intAdrNrbo As Integer) As Integer
        'AdressenId in BlueOffice an Hand der AdrNr bei Vernetzt Lesen 
        Dim intAdresseId As Integer = 0

        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim strSelect As String = "select ADR_ID, ADR_NR from A_ADRESSEN where ADR_NR=@AdrNrId"
        myConnection.ConnectionString = myConnectionString2
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSelect
            myCommand.Parameters.Add("@AdrNrId", SqlDbType.Int, 4, "ADR_NR").Value = intAdrNrbo

            Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()

            ' If several rows share the number, the ADR_ID of the last row read is returned.
            While myReader.Read
                intAdresseId = myReader.GetInt32(0)
            End While
            myReader.Close()

        Catch eSQL As SqlClient.SqlException
            'Daten konnten nicht eingefügt werden
            MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
        End Try
        ' Cleanup sits after the Try, so it also runs after a caught SqlException.
        myCommand.Dispose()
        myConnection.Close()
        myConnection.Dispose()

        LesenAdrIdbo = intAdresseId
    End Function

    ''' <summary>
    ''' The three passes share one connection and command object; each pass reconfigures them and
    ''' reopens the connection.
    ''' </summary>
    Private Sub BtnblueofficeAutoImport()
        Dim myConnection As New SqlClient.SqlConnection
        Dim myCommand As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        Dim intAdrNrbo As Integer
        Dim intAdressenId As Integer
        Dim intFAdrId As Integer
        Dim intAnzahlAdressen As Integer
        Dim dtLetzterAbgleich As Date

        ' The lower bound for all three queries; every pass selects rows whose change date is at
        ' or after this value.
        dtLetzterAbgleich = LesenDatumAbgleich()
        ' Taken before any query runs, so a row changed while this run is reading has a change
        ' date at or after the stored value and is read again next time.
        Dim dtAbgleichStart As Date = Date.Now
        Dim blnFehler As Boolean = False

        ' A failure here only marks the run as failed; the passes below still run against
        ' myConnectionString2.
        If Not StartDBSQL2("BRANEVO_AG", myServer) Then
            MsgBox("Datenbank BRANEVO_AG auf " + myServer + " konnte nicht geöffnet werden!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gSoftware)
            blnFehler = True
        End If

        intAdrNrbo = 0
        intAnzahlAdressen = 0

        'SQL-Statement: Auflisten aller Adressen BlueOffice 
        SqlString = "Select "
        SqlString += " ADR_ERFDAT, "
        SqlString += " ADR_MUTDAT,"
        SqlString += " ADR_NR, "
        SqlString += " ADR_NAME "
        ' Pass 1 selects addresses created or changed since the last sync.
        SqlString += " From A_ADRESSEN Where ADR_MUTDAT >= @LetzterAbgleich "
        Try
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            ' The command object is reused by the later passes and keeps this parameter in its
            ' Parameters collection, so each later query uses a new parameter name.
            myCommand.Parameters.Add(New SqlClient.SqlParameter("@LetzterAbgleich", SqlDbType.DateTime, 8, "ADR_MUTDAT"))
            myCommand.Parameters("@LetzterAbgleich").Value = dtLetzterAbgleich

            myReader = myCommand.ExecuteReader()
            Dim dtDatumNeuBo As Date
            Dim dtDatumMutBo As Date
            Dim strAdrBez As String = ""
            Dim strBranche As String = ""
            Dim blnAdrstatus As Boolean
            While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    dtDatumNeuBo = myReader.GetDateTime(0)
                End If
                If Not myReader.IsDBNull(1) Then
                    dtDatumMutBo = myReader.GetDateTime(1)
                End If
                If Not myReader.IsDBNull(2) Then
                    intAdrNrbo = myReader.GetValue(2)
                End If
                If Not myReader.IsDBNull(3) Then
                    strAdrBez = myReader.GetString(3)
                End If
                ' Rows without a positive number or with a blank name are skipped.
                ' intAnzahlAdressen counts the rows that passed this test.
                If intAdrNrbo > 0 And strAdrBez.Trim.Length > 0 Then
                    intAnzahlAdressen += 1
                    ' intAdressenId is the local id returned for the imported address; intFAdrId
                    ' is the external ADR_ID. Both must be positive before groups, remarks and
                    ' billing links are written.
                    intAdressenId = AdresseBlueOfficeInSIEMIeinlesen(intAdrNrbo)
                    intFAdrId = LesenAdrIdbo(intAdrNrbo)
                    'filtern wenn Rechnungsadresse<>intAdrNrbo andere Adresse
                    If intFAdrId > 0 And intAdressenId > 0 Then
                        strBranche = AdressgruppenBlueOfficeLesen(intFAdrId, intAdressenId)
                        SchreibenAdressgruppenInSIEMI(strBranche, intAdressenId)
                        'Adressgruppe schreiben
                        SchreibenBemerkungen(strBranche, intAdressenId)
                        ' Runs before the billing-address branch, so this call on intAdressenId
                        ' happens first, and a new link, if any, is written afterwards.
                        UnterReAdressenSIEMILoeschen(intAdressenId)
                        'bei noch nicht existierender Rechnungsadresse schreiben
                        Dim intAdrNr As Integer = LesenRechnungsadresseNrBO(intAdrNrbo)
                        ' When the billing address number equals the customer's own number, no
                        ' link is written. Otherwise the billing address is looked up locally by
                        ' number, imported when the lookup returns 0, and then linked.
                        If intAdrNrbo = intAdrNr Then
                            'Kunde = Rechnungsadresse
                        Else
                            'Rechnungsadresse lesen und in SIEMI eintragen und mit der Rechnungsadresse weitermachen
                            Dim intRE_Adr_Id As Integer = AdressenLesenFAdressenIdoSuchschluessel(intAdrNr, "")
                            If intRE_Adr_Id = 0 Then
                                intRE_Adr_Id = AdresseBlueOfficeInSIEMIeinlesen(intAdrNr)
                            End If
                            UnterAdresseSIEMI_NeuOderMut(intAdressenId, intRE_Adr_Id)
                        End If
                    End If
                End If
            End While
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
            ' Pass 2 selects contact persons changed since the last sync, joined to their address
            ' for number and name.
            SqlString = "Select "
            SqlString += " AAS_ERFDAT, "
            SqlString += " AAS_MUTDAT,"
            SqlString += " AAS_ADR_ID, "
            SqlString += " AAS_Namen, "
            SqlString += " AAS_ID, ADR_NR, ADR_Name, ADR_Vorname "
            SqlString += " From A_ANSPRECHPARTNER inner join A_ADRESSEN on A_ANSPRECHPARTNER.AAS_ADR_ID = A_ADRESSEN.Adr_id "
            SqlString += " Where AAS_MUTDAT >= @LetzterAbgleich2 "
            Try
                myConnection.ConnectionString = myConnectionString2
                myConnection.Open()
                myCommand.Connection = myConnection
                myCommand.CommandText = SqlString
                myCommand.Parameters.Add(New SqlClient.SqlParameter("@LetzterAbgleich2", SqlDbType.DateTime, 8, "ADR_MUTDAT"))
                myCommand.Parameters("@LetzterAbgleich2").Value = dtLetzterAbgleich

                myReader = myCommand.ExecuteReader()
                Dim intAAS_ID As Integer
                While myReader.Read
                    If Not myReader.IsDBNull(0) Then
                        dtDatumNeuBo = myReader.GetDateTime(0)
                    End If
                    If Not myReader.IsDBNull(1) Then
                        dtDatumMutBo = myReader.GetDateTime(1)
                    End If
                    If Not myReader.IsDBNull(2) Then
                        ' Column 2 holds AAS_ADR_ID, but column 5 (ADR_NR) overwrites intAdrNrbo
                        ' whenever it is not NULL, so the address number is what is used below.
                        intAdrNrbo = myReader.GetValue(2)
                    End If

                    If Not myReader.IsDBNull(3) Then
                        strAdrBez = myReader.GetString(3)
                    End If

                    If Not myReader.IsDBNull(4) Then
                        intAAS_ID = myReader.GetValue(4)
                    End If

                    If Not myReader.IsDBNull(5) Then
                        intAdrNrbo = myReader.GetValue(5)
                    End If

                    If Not myReader.IsDBNull(6) Then
                        ' strSuchschluessel is a field of the form, not a local variable, and
                        ' keeps its value from earlier rows or calls when column 6 is NULL.
                        strSuchschluessel = myReader.GetString(6)
                    End If

                    If Not myReader.IsDBNull(7) Then
                        ' With name "X" and first name "Y" the key becomes "Y X"; it is uppercased
                        ' to "Y X" in capitals for the lookup below.
                        If strSuchschluessel.Trim.Length > 0 Then
                            strSuchschluessel = myReader.GetString(7) + " " + strSuchschluessel
                        End If
                    End If

                    intFAdrId = AdressenLesenFAdressenIdoSuchschluessel(intAdrNrbo, strSuchschluessel.ToUpper)

                    ' All three values must be positive, i.e. the contact has an id and its
                    ' address was found locally; the returned status is not used further here.
                    If intAdrNrbo > 0 AndAlso intAAS_ID > 0 And intFAdrId > 0 Then
                        blnAdrstatus = AnsprechpersonenBlueOfficeLesenSIEMIschreiben(intAAS_ID, intFAdrId, intAdrNrbo, False)

                    End If
                End While
                myCommand.Dispose()
                myConnection.Close()
                myConnection.Dispose()
            Catch eSQL As SqlClient.SqlException
                MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
                myConnection.Close()
                blnFehler = True
            End Try
        Catch eSQL As SqlClient.SqlException
            'Daten konnten nicht eingefügt werden
            MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            myConnection.Close()
            blnFehler = True
        End Try

        Dim intAdressenId1 As Integer
        Dim intMGR_GRUPPE As Short
        Dim strBemerkungen As String
        Dim intFAdrIdlast As Integer
        ' Pass 3 reads customer discounts per price group. Ordering by ADR_Nr lets the loop
        ' collect all groups of one address into one remark before writing it.
        SqlString = "select ADR_Nr, MKP_Gruppe, MKP_Rabatt, M_GRUPPE.MGR_Bezeichnung from M_KUNDENPREIS inner join A_ADRESSEN on M_KUNDENPREIS.mkp_adr=A_ADRESSEN.ADR_ID inner join M_Gruppe On M_Kundenpreis.mkp_Gruppe = m_Gruppe.mgr_gruppe "
        SqlString += " Where MKP_MUTDAT >= @LetzterAbgleich3 order by ADR_Nr"
        Try
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add(New SqlClient.SqlParameter("@LetzterAbgleich3", SqlDbType.DateTime, 8, "ADR_MUTDAT"))
            myCommand.Parameters("@LetzterAbgleich3").Value = dtLetzterAbgleich

            myReader = myCommand.ExecuteReader()
            'mgr_bezeichnung lesen
            Dim intADR_NrLast As Integer = 0
            Dim monRabatt As Double = 0
            strBemerkungen = ""
            Dim strMGR_Bezeichnung As String = ""

            While myReader.Read
                ' Reset per row so a NULL ADR_Nr compares as 0; group, discount and group name are
                ' not reset and keep the previous row's value when NULL.
                intAdrNrbo = 0
                If Not myReader.IsDBNull(0) Then
                    intAdrNrbo = myReader.GetValue(0)
                End If
                If Not myReader.IsDBNull(1) Then
                    intMGR_GRUPPE = myReader.GetValue(1)
                End If
                If Not myReader.IsDBNull(2) Then
                    monRabatt = myReader.GetValue(2)
                End If
                If Not myReader.IsDBNull(3) Then
                    strMGR_Bezeichnung = myReader.GetString(3)
                End If
                ' The first row starts the first group; intADR_NrLast stays 0 only until a row is
                ' read.
                If intADR_NrLast = 0 Then
                    intADR_NrLast = intAdrNrbo
                End If
                If intAdrNrbo = intADR_NrLast Then
                    'Kundengruppe darf nicht INT-VW sein
                    If intMGR_GRUPPE > 0 And intMGR_GRUPPE < 100 And Math.Abs(monRabatt) > 0 Then
                        strBemerkungen += strMGR_Bezeichnung + " " + FormatNumber(monRabatt, 2) + "% / "
                    End If
                Else
                    'Schreiben
                    intAdressenId1 = AdresseBlueOfficeInSIEMIeinlesen(intADR_NrLast)
                    If intADR_NrLast > 0 AndAlso intAdressenId1 > 0 Then
                        SchreibenInProjektBemerkungen(strBemerkungen, "Bemerkungen5", intAdressenId1)
                    End If
                    strBemerkungen = ""
                    If intMGR_GRUPPE > 0 And intMGR_GRUPPE < 100 And Math.Abs(monRabatt) > 0 Then
                        strBemerkungen = strMGR_Bezeichnung + " " + FormatNumber(monRabatt, 2) + "% / "
                    End If
                    strMGR_Bezeichnung = ""
                    'Variablen wieder auf Anfangszustand setzen
                    intADR_NrLast = intAdrNrbo : intAdrNrbo = 0
                End If
            End While
            ' The last address never meets a number change inside the loop and is written here.
            ' This write uses the id from AdressenLesenFAdressenIdoSuchschluessel and happens only
            ' when the text is not blank.
            If intADR_NrLast > 0 Then
                intFAdrIdlast = AdressenLesenFAdressenIdoSuchschluessel(intADR_NrLast, "")
                If intFAdrIdlast > 0 And strBemerkungen.Trim.Length > 0 Then
                    SchreibenInProjektBemerkungen(strBemerkungen, "Bemerkungen5", intFAdrIdlast)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            blnFehler = True
        End Try
        ' This is recorded only when no step failed. The next run then reads only rows
        ' changed since the start of this run.
        If Not blnFehler Then
            SchreibenLetzterAbgleich(dtAbgleichStart)
        End If

    End Sub

    ''' <summary>
    ''' Counts contact persons of gFirma for local address intAdrId that have an e-mail or a letter
    ''' salutation; rows with both NULL are not counted.
    ''' </summary>
    Private Function LesenAnzahlAnsprechPersonen(ByVal intAdrId As Integer) As Integer
        'Anzahl der Ansprechpersonen zu einer Adresse lesen
        Dim intAnzahl As Integer = 0
        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim strSelect As String

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            ' For intAdrId of 0 or less no query is run and 0 is returned, though the connection
            ' is still opened and closed.
            If intAdrId > 0 Then
                strSelect = "SELECT EMail, Briefanrede from mAdressenAnsprechpersonen "
                strSelect += " where FirmaId = @FirmaId "
                strSelect += " AND AdressenId = @AdressenId "

                myCommand.Connection = myConnection
                myCommand.CommandText = strSelect

                myCommand.Parameters.Add(New SqlClient.SqlParameter("@FirmaId", SqlDbType.Int, 4, "FirmaId"))
                myCommand.Parameters.Add(New SqlClient.SqlParameter("@AdressenId", SqlDbType.Int, 4, "AdressenId"))
                myCommand.Parameters("@FirmaId").Value = gFirma
                myCommand.Parameters("@AdressenId").Value = intAdrId

                Dim myReader As SqlClient.SqlDataReader = myCommand.ExecuteReader()
                While myReader.Read
                    If Not myReader.IsDBNull(0) Or Not myReader.IsDBNull(1) Then
                        intAnzahl += 1
                    End If
                End While
                myReader.Close()
                myCommand.Dispose()
            End If
        Catch eSQL As SqlClient.SqlException
            MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
        End Try
        myCommand.Dispose()
        myConnection.Close()
        Return intAnzahl

    End Function

    ''' <summary>
    ''' Reports whether the second database has a contact person with exactly this name for address
    ''' id intAdrID.
    ''' </summary>
    Private Function AnsprechpersonInBlueOfficeVorhanden(ByVal intAdrID As Integer, ByVal strName As String) As Boolean
        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand

        SqlString = "select AAS_ID, AAS_ADR_ID from A_ANSPRECHPARTNER where AAS_ADR_ID=@AdrIdTest and AAS_Namen=@NameTest "

        Dim myReader As SqlClient.SqlDataReader


        Dim intAnsprenchpersonId As Integer

        Try
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add(New SqlClient.SqlParameter("@AdrIdTest", SqlDbType.Int, 4, "AAS_ADR_ID"))
            myCommand.Parameters.Add(New SqlClient.SqlParameter("@NameTest", SqlDbType.VarChar, 30, "AAS_Namen"))
            myCommand.Parameters("@AdrIdTest").Value = intAdrID
            ' Mid truncates the name to 30 characters to match the VarChar(30) parameter, so names
            ' that differ only after the 30th character are treated as equal.
            myCommand.Parameters("@NameTest").Value = Mid(strName, 1, 30)
            myReader = myCommand.ExecuteReader()
            ' Set inside the Try; on a SqlException it keeps its default of 0 and the function
            ' returns False.
            intAnsprenchpersonId = 0
            While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    intAnsprenchpersonId = myReader.GetValue(0)
                End If
            End While
            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        Catch eSQL As SqlClient.SqlException
            MsgBox(eSQL.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "SIEMI")
            myConnection.Close()
            myConnection.Dispose()
        End Try
        ' Any row with a positive AAS_ID counts as present; with several matches the last one read
        ' decides.
        If intAnsprenchpersonId > 0 Then
            AnsprechpersonInBlueOfficeVorhanden = True
        Else
            AnsprechpersonInBlueOfficeVorhanden = False
        End If

    End Function

End Class
