' Copies address data between two databases: the main one (myConnectionString) and a second one
' (myConnectionString2) that StartDBSQL2 is asked to open first. The writes go to project comment
' fields, invoice sub-address links and the address group text. SchreibenInProjektBemerkungen
' writes a text into a named column of every project that belongs to an address, through
' SchreibenBemInProjekt, or creates a first project through ProjektNeu if the address has none.
' Each method opens and closes its own connection and sends parameterised SQL. The methods share
' the globals gFirma, gUserId and the two connection strings, and they report a DataException
' through MsgBox.
Imports System.Data.SqlClient

Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form


#Region "BO Abgleich"

    ''' <summary>
    ''' Looks up the projects of address intAdrId that belong to firm gFirma. Each non-null positive
    ''' ProjekteId gets the text written into column strFeld. If there are no rows at all, a new
    ''' project is created with that text instead.
    ''' </summary>
    Private Sub SchreibenInProjektBemerkungen(ByVal strBezeichung As String, ByVal strFeld As String, ByVal intAdrId As Integer)
        Dim intProId As Integer
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader

        ' SqlString is not declared in this method, so this assignment overwrites a variable that
        ' other code can also see.
        SqlString = "Select ProjekteId From mProjekte Where "
        SqlString += "FirmaID = @FirmaId and AdressenId = @AdressenId"

        myConnection.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so a failure to open goes to the caller without
        ' running the Finally.
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString

            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId

            ' The reader keeps this connection busy until the loop ends, which is why
            ' SchreibenBemInProjekt opens a second connection of its own for each update.
            myReader = myCommand.ExecuteReader()
            If myReader.HasRows = True Then
                Do While myReader.Read
                    If myReader.IsDBNull(0) = False Then
                        intProId = CInt(myReader.GetValue(0))
                        If intProId > 0 Then
                            ' The text is passed ByVal, so the two-character trimming in
                            ' SchreibenBemInProjekt works on its own copy, and every project gets
                            ' the same shortened value.
                            SchreibenBemInProjekt(intProId, strFeld, strBezeichung)
                        End If
                    End If
                Loop
                myReader.Close()
            Else
                myReader.Close()
                ' The reader must be closed before ProjektNeu runs. Rows that exist but carry only
                ' null or non-positive ids lead to neither an update nor a new project.
                ProjektNeu(intAdrId, strFeld, strBezeichung)
            End If

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites one column of a single mProjekte row with strBez and stamps UpdatedBy and
    ''' UpdatedDate. strFeldBez must be an actual column name of mProjekte.
    ''' </summary>
    Private Sub SchreibenBemInProjekt(ByVal intProId As Integer, ByVal strFeldBez As String, ByVal strBez As String)
        Dim sqlstring As String
        Dim dtmDate As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand

        dtmDate = CStr(DateTime.Now)
        ' Drops the last two characters of a non-blank text, which callers use as a trailing
        ' separator. For example, "Gold, Silber, " (14 characters) becomes "Gold, Silber". A
        ' non-blank text must have at least two characters, because Strings.Left does not accept a
        ' negative length.
        If strBez.Trim.Length > 0 Then strBez = Strings.Left(strBez, strBez.Length - 2)

        ' A column name cannot be a parameter, so it is spliced into the SQL inside brackets. Any
        ' "]" is doubled so the name stays one bracketed identifier.
        sqlstring = "Update mProjekte set [" & Replace(strFeldBez, "]", "]]") & "] = @Bez, "
        sqlstring += " UpdatedBy = @Updatedby, "
        sqlstring += " UpdatedDate = @UpdatedDate "
        sqlstring += " Where ProjekteId = @ProjekteId"

        Try
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            myCommand.CommandText = sqlstring
            myCommand.Connection = myConnection

            ' The size of 100 limits how much of strBez is sent. The source-column argument here,
            ' and on the other Parameters.Add calls, only matters for data-adapter updates, not
            ' for ExecuteNonQuery.
            myCommand.Parameters.Add("@Bez", SqlDbType.VarChar, 100, strFeldBez).Value = strBez
            myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = dtmDate
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProId

            myCommand.ExecuteNonQuery()

            ' The Finally also calls Close. Closing an already closed SqlConnection has no effect.
            myConnection.Close()
            myCommand.Dispose()

        Catch ex As DataException
            MsgBox("Fehler beim Schreiben des Abgleichdatums der Adressen: " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            myConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the ADR_RechnungsNr stored in A_ADRESSEN on the second database for address number
    ''' intAdrNr. It returns 0 when no row matches or the read fails with a SqlException.
    ''' </summary>
    Private Function LesenRechnungsadresseNrBO(ByVal intAdrNr As Integer)
        Dim intRechnungsAdrNr As Integer = 0
        Dim strSqlCommand As String

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader

        strSqlCommand = "select ADR_RechnungsNr from A_ADRESSEN where ADR_Nr=@Adr_Nr"

        ' A failed StartDBSQL2 only shows a message. The method still goes on and opens whatever
        ' myConnectionString2 currently holds.
        If StartDBSQL2("BRANEVO_AG", myServer) = False Then
            MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
        End If

        myConnection.ConnectionString = myConnectionString2
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSqlCommand
            myCommand.Parameters.Add("@ADR_Nr", SqlDbType.Int, 4, "ADR_Nr").Value = intAdrNr

            myReader = myCommand.ExecuteReader
            ' If several rows match, the last one read wins.
            Do While myReader.Read
                intRechnungsAdrNr = CInt(myReader.GetValue(0))
            Loop
            myReader.Close()

            myCommand.Dispose()

        Catch ex As SqlException
            MsgBox("Rechnungsadresse konnte in blue office nicht gelesen werden! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        Finally
            myConnection.Close()
        End Try

        Return intRechnungsAdrNr

    End Function

    ''' <summary>
    ''' Makes the invoice sub-address link of main address intHauptId in mAdressenUnterAdressen
    ''' point to intUnterId. The existing link is kept, updated, deleted or newly inserted,
    ''' depending on what is stored. An intUnterId of 0 means there is no invoice address on the
    ''' other side.
    ''' </summary>
    Private Sub UnterAdresseSIEMI_NeuOderMut(ByVal intHauptId As Integer, ByVal intUnterId As Integer)
        Dim strBoDate As String = CStr(DateTime.Now)
        Dim strSqlString As String
        Dim strSqlCommand As String
        Dim myReader As SqlDataReader
        Dim intUnterAdrId As Integer = 0
        Dim intAktUnterId As Integer = 0

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim myCommand2 As New SqlCommand

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        ' Both the short code 'R' and the long form 'Rechnungsadresse' count as an invoice link.
        strSqlString = "select UnterAdressenId, UnterId from mAdressenUnterAdressen where HauptId=@HauptId and "
        strSqlString += "(UnterAdressenCode='R' or UnterAdressenCode='Rechnungsadresse')"

        Try
            myCommand2.Connection = myConnection
            myCommand2.CommandText = strSqlString
            myCommand2.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intHauptId

            myReader = myCommand2.ExecuteReader()
            If myReader.HasRows = True Then
                ' Both branches leave the loop, so only the first matching row is used, even when
                ' several exist.
                Do While myReader.Read
                    If myReader.IsDBNull(0) = False Then intUnterAdrId = CInt(myReader.GetValue(0))
                    ' A null UnterId leaves intAktUnterId at 0. That row then counts as unchanged
                    ' when intUnterId is also 0.
                    If myReader.IsDBNull(1) = True Then
                        Exit Do
                    Else
                        intAktUnterId = CInt(myReader.GetValue(1))
                        Exit Do
                    End If

                Loop
            End If
            myReader.Close()

            ' The first row is worked out as (UnterAdressenId 17, UnterId 5). With intUnterId 5,
            ' nothing changes. With 8, row 17 is updated to 8. With 0, row 17 is deleted. With no
            ' row found, a new row is inserted. The tests run in this order, so the no-change case
            ' takes priority over the delete.
            If intUnterAdrId > 0 And intAktUnterId = intUnterId Then
                'Hier keine Änderung nötig
            Else
                ' The row is removed by its own key, so only the first invoice link found is
                ' deleted. Any others stay.
                If intUnterAdrId > 0 And intUnterId = 0 Then 'Rechnungsadresse löschen, weil in blue office keine mehr vorhanden ist
                    strSqlCommand = "delete from mAdressenUnterAdressen  "
                    strSqlCommand += " Where UnterAdressenId = @UnterAdressenId2"
                    Try
                        myCommand.Connection = myConnection
                        myCommand.CommandText = strSqlCommand

                        myCommand.Parameters.Add("@UnterAdressenId2", SqlDbType.Int, 4, "UnterAdressenId").Value = intUnterAdrId

                        myCommand.ExecuteNonQuery()
                        myCommand.Dispose()

                    Catch ex As DataException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                    End Try
                Else
                    ' The update also rewrites the code to the long form, so a row stored as 'R'
                    ' is normalised here.
                    If intUnterAdrId > 0 And intAktUnterId <> intUnterId Then
                        strSqlCommand = "UPDATE mAdressenUnterAdressen Set "
                        strSqlCommand += " UnterId = @UnterId1, "
                        strSqlCommand += " UnterAdressenCode = @UnterAdressenCode1, "
                        strSqlCommand += " UpdatedBy = @UpdatedBy1, "
                        strSqlCommand += " UpdatedDate = @UpdatedDate1 "
                        strSqlCommand += " Where UnterAdressenId = @UnterAdressenId1"

                        Try
                            myCommand.Connection = myConnection
                            myCommand.CommandText = strSqlCommand

                            myCommand.Parameters.Add("@UnterId1", SqlDbType.Int, 4, "UnterId").Value = intUnterId
                            myCommand.Parameters.Add("@UnterAdressenCode1", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = "Rechnungsadresse"
                            myCommand.Parameters.Add("@UpdatedBy1", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                            myCommand.Parameters.Add("@UpdatedDate1", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = strBoDate
                            myCommand.Parameters.Add("@UnterAdressenId1", SqlDbType.Int, 4, "UnterAdressenId").Value = intUnterAdrId

                            myCommand.ExecuteNonQuery()
                            myCommand.Dispose()

                        Catch ex As DataException
                            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                        End Try
                    Else
                        ' This branch is reached whenever no matching row was found, whatever
                        ' intUnterId is.
                        strSqlCommand = "INSERT INTO mAdressenUnterAdressen (UnterId, UnterAdressenCode, HauptId, UpdatedBy, UpdatedDate) "
                        strSqlCommand += " VALUES (@UnterId, @UnterAdressenCode, @HauptId, @UpdatedBy, @UpdatedDate)"

                        ' The parameters can be added before CommandText is set, because they are
                        ' only bound when the command runs.
                        myCommand.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intHauptId
                        myCommand.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intUnterId
                        myCommand.Parameters.Add("@UnterAdressenCode", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = "Rechnungsadresse"
                        myCommand.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        myCommand.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = strBoDate

                        Try
                            myCommand.Connection = myConnection
                            myCommand.CommandText = strSqlCommand

                            myCommand.ExecuteNonQuery()
                            myCommand.Dispose()

                        Catch ex As DataException
                            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                        End Try
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try

        ' The outer handler catches every Exception, so these lines are also reached after a
        ' failure in any branch.
        myConnection.Close()
        myConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Removes every invoice sub-address link of main address intAdrId. Both the 'Rechnungsadresse'
    ''' and the 'R' spelling of the code are covered, so a later insert in
    ''' UnterAdresseSIEMI_NeuOderMut starts from a clean state.
    ''' </summary>
    Private Sub UnterReAdressenSIEMILoeschen(ByVal intAdrId As Integer)
        Dim myConnection As New SqlConnection
        Dim myDataAdapter As New SqlDataAdapter
        Dim myCommand As New SqlCommand
        Dim SqlString As String

        SqlString = "Delete From mAdressenUnterAdressen"
        SqlString += " Where HauptId = @HauptId and (UnteradressenCode=@Code1 or UnteradressenCode=@Code2)"

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString

            myCommand.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intAdrId
            myCommand.Parameters.Add("@Code1", SqlDbType.VarChar, 40, "Code1").Value = "Rechnungsadresse"
            myCommand.Parameters.Add("@Code2", SqlDbType.VarChar, 40, "Code2").Value = "R"

            myCommand.ExecuteNonQuery()

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
        myConnection.Close()
        myConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Overwrites the AdressenGruppen text of one mAdressen row. If no row matches intAdrId, the
    ''' statement simply changes nothing.
    ''' </summary>
    Private Sub SchreibenAdressgruppenInSIEMI(ByVal strGruppe As String, ByVal intAdrId As Integer)
        Dim sqlstring As String
        Dim myConnection As New SqlConnection
        Dim myDataAdapter As New SqlDataAdapter
        Dim myCommand As New SqlCommand

        sqlstring = "Update mAdressen set AdressenGruppen = @AdrGru"
        sqlstring += " Where AdressenId = @AdressenId"

        myConnection.ConnectionString = myConnectionString

        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlstring

            ' The parameter size of 60 caps how much of strGruppe is sent.
            myCommand.Parameters.Add("@AdrGru", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strGruppe
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
            myCommand.ExecuteNonQuery()

        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
        myConnection.Close()
        myConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Tells whether column strFeldBez of A_Adressen in the second database holds non-blank text
    ''' for ADR_Id intAdrId. No row, a null value or only whitespace all give False.
    ''' </summary>
    Private Function VorhandenInBO(ByVal intAdrId As Integer, ByVal strFeldBez As String) As Boolean
        Dim bolVorhanden As Boolean = False
        Dim sSqlCommand As String
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim strInhalt As String

        If StartDBSQL2("BRANEVO_AG", myServer) = False Then
            MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
        End If

        ' The column name is quoted the same way as in SchreibenBemInProjekt, with brackets and
        ' any "]" doubled.
        sSqlCommand = "Select [" & Replace(strFeldBez, "]", "]]") & "]"
        sSqlCommand += " From A_Adressen "
        sSqlCommand += " Where ADR_Id = @Adr_Id"

        Try
            myConnection.ConnectionString = myConnectionString2
            myConnection.Open()

            myCommand.CommandText = sSqlCommand
            myCommand.Connection = myConnection

            myCommand.Parameters.Add("@Adr_Id", SqlDbType.Int, 4, "Adr_Id").Value = intAdrId

            Dim reader As SqlDataReader = myCommand.ExecuteReader
            strInhalt = ""
            If reader.HasRows Then
                Do While reader.Read
                    ' GetString requires the column to be a character type. If several rows match,
                    ' the last non-null value wins.
                    If reader.IsDBNull(0) = False Then strInhalt = reader.GetString(0)
                Loop
            End If
            If strInhalt.Trim.Length > 0 Then bolVorhanden = True
            reader.Close()
            myConnection.Close()
            myCommand.Dispose()

        Catch ex As DataException
            MsgBox("Fehler beim Lesen des Eintrags in " & strFeldBez & ": " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            myConnection.Close()
        End Try
        Return bolVorhanden
    End Function

    ''' <summary>
    ''' Inserts a new mProjekte row for address intAdrId under firm gFirma. Its ProjekteCode comes
    ''' from AdressenCodeLesen, and the optional text goes into the comment column named by strFeld.
    ''' Every other numeric or flag column starts at the fixed default set below.
    ''' </summary>
    Private Sub ProjektNeu(ByVal intAdrId As Integer, Optional ByVal strFeld As String = "", Optional ByVal strBezeichnung As String = "")
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim intProNr As Integer
        Dim intWhg As Integer
        Dim sSqlCommand As String
        Dim dtmDate As String

        dtmDate = CStr(DateTime.Now)

        ' With numbering turned off, the project number stays 0, which is stored as an empty
        ' ProjekteNummer below.
        If gProjektNrAktiv = True Then
            intProNr = NeueProjektNummerBestimmen()
        Else
            intProNr = 0
        End If

        ' Same two-character trimming as in SchreibenBemInProjekt, so a new project and an updated
        ' one store the same text.
        If strBezeichnung.Trim.Length > 0 Then strBezeichnung = Strings.Left(strBezeichnung, strBezeichnung.Length - 2)

        intWhg = WaehrungIdLesen(gLeitWaehrung) 'Leitwährung des Mandanten

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        sSqlCommand = "Insert Into mProjekte (FirmaId,ProjekteCode,AdressenId,ProjekteNummer,PersonenKonto,FibuKonto,Bemerkungen1,Bemerkungen2,Bemerkungen3,Bemerkungen4,Bemerkungen5,Bemerkungen6,RapportJahr,ProjekteGruppen,"
        sSqlCommand += "AnsatzNummer,AnsatzBetrag,Budget,BudgetStd,Limite,LimiteStd,"
        sSqlCommand += "MWSTBerechnen,Gesperrt,RabattRechnungen,RabattLeistungen,LeistungenGruppenId, WaehrungId, UpdatedBy,UpdatedDate,Status,Versandart)"
        sSqlCommand += " Values (@FirmaId,@ProjekteCode,@AdressenId,@ProjekteNummer,@PersonenKonto,@FibuKonto,@Bemerkungen1,@Bemerkungen2,@Bemerkungen3,@Bemerkungen4,@Bemerkungen5,@Bemerkungen6,@RapportJahr,@ProjekteGruppen,"
        sSqlCommand += "@AnsatzNummer,@AnsatzBetrag,@Budget,@BudgetStd,@Limite,@LimiteStd,"
        sSqlCommand += "@MWSTBerechnen,@Gesperrt,@RabattRechnungen,@RabattLeistungen,@LeistungenGruppenId,@WaehrungId,@UpdatedBy,@UpdatedDate,@Status,@Versandart)"
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sSqlCommand

            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myCommand.Parameters.Add("@ProjekteCode", SqlDbType.VarChar, 50, "ProjekteCode").Value = AdressenCodeLesen(intAdrId)
            myCommand.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
            ' A number of 0 is written as an empty string rather than "0".
            If intProNr > 0 Then
                myCommand.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 10, "ProjekteNummer").Value = CStr(intProNr)
            Else
                myCommand.Parameters.Add("@ProjekteNummer", SqlDbType.VarChar, 10, "ProjekteNummer").Value = ""
            End If
            myCommand.Parameters.Add("@PersonenKonto", SqlDbType.Int, 4, "PersonenKonto").Value = 0
            myCommand.Parameters.Add("@FibuKonto", SqlDbType.Int, 4, "FibuKonto").Value = 0
            myCommand.Parameters.Add("@Bemerkungen1", SqlDbType.VarChar, 50, "Bemerkungen1").Value = ""
            myCommand.Parameters.Add("@Bemerkungen2", SqlDbType.VarChar, 50, "Bemerkungen2").Value = ""
            ' Only Bemerkungen3 to Bemerkungen6 can receive the text. Any other strFeld, including
            ' Bemerkungen1, Bemerkungen2 or the default empty string, leaves all six comment
            ' columns empty.
            If strFeld = "Bemerkungen3" Then
                myCommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 50, "Bemerkungen3").Value = strBezeichnung
            Else
                myCommand.Parameters.Add("@Bemerkungen3", SqlDbType.VarChar, 50, "Bemerkungen3").Value = ""
            End If
            If strFeld = "Bemerkungen4" Then
                myCommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 50, "Bemerkungen4").Value = strBezeichnung
            Else
                myCommand.Parameters.Add("@Bemerkungen4", SqlDbType.VarChar, 50, "Bemerkungen4").Value = ""
            End If
            If strFeld = "Bemerkungen5" Then
                myCommand.Parameters.Add("@Bemerkungen5", SqlDbType.VarChar, 50, "Bemerkungen5").Value = strBezeichnung
            Else
                myCommand.Parameters.Add("@Bemerkungen5", SqlDbType.VarChar, 50, "Bemerkungen5").Value = ""
            End If
            If strFeld = "Bemerkungen6" Then
                myCommand.Parameters.Add("@Bemerkungen6", SqlDbType.VarChar, 50, "Bemerkungen6").Value = strBezeichnung
            Else
                myCommand.Parameters.Add("@Bemerkungen6", SqlDbType.VarChar, 50, "Bemerkungen6").Value = ""
            End If
            myCommand.Parameters.Add("@RapportJahr", SqlDbType.VarChar, 4, "RapportJahr").Value = ""
            myCommand.Parameters.Add("@ProjekteGruppen", SqlDbType.VarChar, 40, "ProjekteGruppen").Value = LeereProjektgruppe()
            ' AnsatzNummer 1 and Versandart 1 are the only non-zero numbers in the defaults. The
            ' flag columns MWSTBerechnen, Gesperrt and Status are single characters set to "0".
            myCommand.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = 1
            myCommand.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 8, "AnsatzBetrag").Value = 0
            myCommand.Parameters.Add("@Budget", SqlDbType.Float, 8, "Budget").Value = 0
            myCommand.Parameters.Add("@BudgetStd", SqlDbType.Float, 8, "BudgetStd").Value = 0
            myCommand.Parameters.Add("@Limite", SqlDbType.Float, 8, "Limite").Value = 0.0#
            myCommand.Parameters.Add("@LimiteStd", SqlDbType.Float, 8, "LimiteStd").Value = 0

            myCommand.Parameters.Add("@MWSTberechnen", SqlDbType.VarChar, 1, "MWSTberechnen").Value = "0"
            myCommand.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"
            myCommand.Parameters.Add("@RabattRechnungen", SqlDbType.Float, 8, "RabattRechnungen").Value = 0
            myCommand.Parameters.Add("@RabattLeistungen", SqlDbType.Float, 8, "RabattLeistungen").Value = 0
            myCommand.Parameters.Add("@LeistungenGruppenId", SqlDbType.Int, 4, "LeistungenGruppenId").Value = 0
            myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWhg

            myCommand.Parameters.Add("@Versandart", SqlDbType.Int, 4, "Versandart").Value = 1

            myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            ' The timestamp was taken once as text at the start of the method, so it marks the
            ' time the method was called, not the moment of the insert.
            myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = dtmDate
            myCommand.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"

            myCommand.ExecuteNonQuery()
        Catch ex As DataException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try

        ' The connection is closed after the Try rather than in a Finally. Only a DataException is
        ' handled here, so any other exception from the insert reaches the caller before this line
        ' runs.
        myConnection.Close()
        myCommand.Dispose()
    End Sub

#End Region

End Class
