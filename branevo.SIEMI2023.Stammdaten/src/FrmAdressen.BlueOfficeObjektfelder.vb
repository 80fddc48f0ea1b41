' Writes address data from the address form into the database reached through myConnectionString2,
' and fills the CmbCode5 combo box from the database behind myConnectionString. Each writer
' function first calls StartDBSQL2 and then runs its statements over its own SqlConnection, mostly
' a lookup followed by an update or insert chosen by what the lookup found. All of them build
' their SQL in the shared SqlString, which each step overwrites, so the text must be assigned just
' before the command that uses it. Most errors are shown to the user in message boxes rather than
' thrown, and the caller learns the outcome only from the return value.
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ' Deklaration der SQL-String-Varibale

    Private Function BlueOfficeUpdate_S_OBJEKTFELDER(ByVal intSOFId As Integer, ByVal strWert As String, ByVal strTyp As String) As Boolean
        ' Starts as False, so any path that does not reach the end of the Try returns False.
        BlueOfficeUpdate_S_OBJEKTFELDER = False


        Dim MyConnection As New SqlConnection
        Dim MySelCommand As New SqlCommand

        'Datenbank BRANEVO_AG auf dem Activ-System öffnen
        Dim strDBSystem As String = "BRANEVO_AG"
        ' A failure here is only reported in a message box, and the method still goes on to open
        ' its own connection with myConnectionString2.
        If Not StartDBSQL2(strDBSystem, myServer) Then
            MsgBox("Datenbank " & strDBSystem & " auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)

        End If

        ' strTyp picks the column. "Memo" writes SOF_ValueMemo and any other value writes
        ' SOF_ValueText, so the parameter added below must carry the matching name.
        If strTyp = "Memo" Then
            SqlString = "Update S_OBJEKTFELDER set SOF_ValueMemo=@SOF_ValueMemo Where SOF_ID = @SOF_ID"
        Else
            SqlString = "Update S_OBJEKTFELDER set SOF_ValueText=@SOF_ValueText Where SOF_ID = @SOF_ID"
        End If

        MyConnection.ConnectionString = myConnectionString2
        ' Open sits outside the Try, so a connection failure is not caught by the handler below.
        MyConnection.Open()

        Try

            MySelCommand.Connection = MyConnection
            MySelCommand.CommandText = SqlString

            ' SOF_ID selects the row to change. The value parameter sizes follow the columns: 255
            ' characters for text and 8000 for memo.
            MySelCommand.Parameters.Add("@SOF_ID", SqlDbType.Int, 4, "SOF_ID").Value = intSOFId
            If strTyp = "Text" Then
                MySelCommand.Parameters.Add("@SOF_ValueText", SqlDbType.VarChar, 255, "SOF_ValueText").Value = strWert
            ElseIf strTyp = "Memo" Then
                MySelCommand.Parameters.Add("@SOF_ValueMemo", SqlDbType.VarChar, 8000, "SOF_ValueMemo").Value = strWert
            End If
            MySelCommand.ExecuteNonQuery()

            ' Set as soon as the statement runs, even when no row matched intSOFId, because the
            ' affected-row count returned by ExecuteNonQuery is not checked.
            BlueOfficeUpdate_S_OBJEKTFELDER = True

        Catch eR As Exception
            MsgBox("Fehler beim Einfügen des Wertes! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        ' Cleanup runs after success and after a caught error alike.
        MySelCommand.Dispose()
        MyConnection.Close()
        MyConnection.Dispose()

    End Function

    ''' <summary>
    ''' Works in two steps. It first resolves the field key from S_OBJEKTFELDER_DEF by field name
    ''' and register (SOD_ControlIndex), then inserts an S_OBJEKTFELDER row of object type "ADR" for
    ''' the address. Returns True only when the insert ran. When no key is found, nothing is written
    ''' and it returns False without a message.
    ''' </summary>
    Private Function BlueOfficeInsert_S_OBJEKTFELDER(ByVal intAdrId As Integer, ByVal strFeld As String, ByVal strWert As String, ByVal intRegister As Int16) As Boolean
        BlueOfficeInsert_S_OBJEKTFELDER = False
        Dim MyConnection As New SqlConnection
        Dim MySelCommand As New SqlCommand
        Dim myReader As SqlDataReader

        ' Holds the key as text, whatever its prefix suggests. An empty string means the
        ' definition lookup found nothing.
        Dim intSOD_KEY As String = ""

        'Datenbank BRANEVO_AG auf dem Activ-System öffnen
        Dim strDBSystem As String = "BRANEVO_AG"
        If Not StartDBSQL2(strDBSystem, myServer) Then
            MsgBox("Datenbank " & strDBSystem & " auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)

        End If

        SqlString = "select S_OBJEKTFELDER_DEF.SOD_Key "
        SqlString &= "from S_OBJEKTFELDER_DEF "
        SqlString &= "WHERE S_OBJEKTFELDER_DEF.SOD_Name = @Suche "
        SqlString &= "And S_OBJEKTFELDER_DEF.SOD_ControlIndex = @Register "


        MyConnection.ConnectionString = myConnectionString2
        MyConnection.Open()

        Try

            MySelCommand.Connection = MyConnection
            MySelCommand.CommandText = SqlString

            MySelCommand.Parameters.Add("@Suche", SqlDbType.VarChar, 50, "SOD_Name").Value = strFeld
            MySelCommand.Parameters.Add("@Register", SqlDbType.Int, 4, "SOD_ControlIndex").Value = intRegister

            myReader = MySelCommand.ExecuteReader()

            ' When several definitions match, the key of the last row read is kept.
            While myReader.Read
                ' GetString requires SOD_Key to come back as a non-null text column.
                intSOD_KEY = myReader.GetString(0)

            End While

            MySelCommand.Dispose()
        Catch eR As Exception
            MsgBox("Fehler beim Suchen von " & strFeld & " in blue office! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        ' The lookup connection is closed before the insert reopens the same object with the same
        ' connection string.
        MyConnection.Close()
        MyConnection.Dispose()

        ' Zusammen mit dem gefunden Key das Feld einfügen
        If intSOD_KEY.Trim.Length > 0 Then

            ' Every value column is filled. The number and check columns get 0, and the value goes
            ' into either the text or the memo column while the other receives an empty string.
            SqlString = "Insert into S_OBJEKTFELDER (SOF_ObjektID,SOF_ObjektTyp,SOF_Key,SOF_ValueText, SOF_ValueNumber, SOF_ValueCheck, SOF_ValueMemo)"
            SqlString &= "Values (@AdrId, @Typ, @Key, @Wert_Text, @Wert_Number, @Wert_Check, @Wert_Memo)"

            MyConnection.ConnectionString = myConnectionString2
            MyConnection.Open()

            Try

                MySelCommand.Connection = MyConnection
                MySelCommand.CommandText = SqlString

                MySelCommand.Parameters.Add("@AdrId", SqlDbType.Int, 4, "SOF_ObjektID").Value = intAdrId
                MySelCommand.Parameters.Add("@Typ", SqlDbType.VarChar, 6, "SOF_ObjektTyp").Value = "ADR"
                MySelCommand.Parameters.Add("@Key", SqlDbType.VarChar, 50, "SOF_Key").Value = intSOD_KEY
                ' "Memo 1" and "S_Bemerkungen" are the only field names whose value goes to
                ' SOF_ValueMemo (up to 8000 characters). For example, strFeld "Memo 1" with
                ' strWert "abc" stores "" in SOF_ValueText and "abc" in SOF_ValueMemo.
                If strFeld = "Memo 1" Or strFeld = "S_Bemerkungen" Then
                    MySelCommand.Parameters.Add("@Wert_Text", SqlDbType.VarChar, 255, "SOF_ValueText").Value = ""
                Else
                    MySelCommand.Parameters.Add("@Wert_Text", SqlDbType.VarChar, 255, "SOF_ValueText").Value = strWert
                End If
                MySelCommand.Parameters.Add("@Wert_Number", SqlDbType.Float, 8, "SOF_ValueNumber").Value = 0
                MySelCommand.Parameters.Add("@Wert_Check", SqlDbType.Bit, 1, "SOF_ValueCheck").Value = 0
                If strFeld = "Memo 1" Or strFeld = "S_Bemerkungen" Then
                    MySelCommand.Parameters.Add("@Wert_Memo", SqlDbType.VarChar, 8000, "SOF_ValueMemo").Value = strWert
                Else
                    MySelCommand.Parameters.Add("@Wert_Memo", SqlDbType.VarChar, 8000, "SOF_ValueMemo").Value = ""
                End If

                MySelCommand.ExecuteNonQuery()

                BlueOfficeInsert_S_OBJEKTFELDER = True

            Catch eR As Exception
                MsgBox("Fehler beim Einfügen des Wertes! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            MySelCommand.Dispose()

        End If

        ' Also runs when no key was found, in which case the connection was already closed above.
        MyConnection.Close()
        MyConnection.Dispose()

    End Function

    ''' <summary>
    ''' Ensures the address has a print template row with status "R" and report "Rechnung.rpt" that
    ''' carries the e-mail address and intVersandart as ADV_AusgabeTyp. An existing row is updated,
    ''' otherwise a new one is inserted. The flag starts True, any failure sets it False, and it is
    ''' inverted at the end, so the function returns False on success and True on failure.
    ''' </summary>
    Private Function BlueOfficeSchreibenRechnungsadresse(ByVal intAdrID As Integer, ByVal strEMail As String, ByVal intVersandart As Int16) As Boolean
        BlueOfficeSchreibenRechnungsadresse = True

        Dim intAdrValue As Integer = 0
        Dim MyConnection As New SqlConnection
        Dim MySelCommand As New SqlCommand
        Dim myReader As SqlDataReader

        Try
            'Datenbank BRANEVO_AG auf dem Activ-System öffnen
            Dim strDBSystem As String = "BRANEVO_AG"
            If Not StartDBSQL2(strDBSystem, myServer) Then
                MsgBox("Datenbank " & strDBSystem & " auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)

            End If

            ' Only rows with ADV_Status 'R' count. If several exist, the loop below keeps the last
            ' ADV_Id read, and only that row is updated.
            SqlString = "select ADV_Id from A_ADRESSDRUCKVORLAGE where ADV_ADR_ID=@ADV_ADR_ID and ADV_Status='R'"

            MyConnection.ConnectionString = myConnectionString2
            MyConnection.Open()

            Try

                MySelCommand.Connection = MyConnection
                MySelCommand.CommandText = SqlString

                MySelCommand.Parameters.Add("@ADV_ADR_ID", SqlDbType.Int, 4, "ADV_ADR_ID").Value = intAdrID

                myReader = MySelCommand.ExecuteReader()

                While myReader.Read
                    ' GetInt32 expects ADV_Id to be a non-null int column.
                    intAdrValue = myReader.GetInt32(0)

                End While

                MySelCommand.Dispose()

                MyConnection.Close()
                MyConnection.Dispose()

            Catch eR As Exception
                MsgBox("Fehler beim Einfügen des Artikels! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                MyConnection.Close()
                BlueOfficeSchreibenRechnungsadresse = False
            End Try

            ' The update path needs both a successful lookup and an ID above zero. Every other
            ' case, a failed lookup included, inserts a new row.
            If BlueOfficeSchreibenRechnungsadresse And intAdrValue > 0 Then
                SqlString = "Update A_ADRESSDRUCKVORLAGE set ADV_Status=@ADV_Status ,ADV_Report= @ADV_Report , ADV_Email=@ADV_Email , ADV_AusgabeTyp=@ADV_AusgabeTyp , ADV_AAS_ID=@ADV_AAS_ID "
                SqlString &= "Where ADV_ID=@ADV_ID"

                MyConnection.ConnectionString = myConnectionString2
                MyConnection.Open()

                Try

                    MySelCommand.Connection = MyConnection
                    MySelCommand.CommandText = SqlString

                    ' Status and report are written again with the same fixed values the lookup
                    ' required, and ADV_AAS_ID is reset to 0.
                    MySelCommand.Parameters.Add("@ADV_Status", SqlDbType.VarChar, 2, "ADV_Status").Value = "R"
                    MySelCommand.Parameters.Add("@ADV_Report", SqlDbType.VarChar, 255, "ADV_Report").Value = "Rechnung.rpt"
                    MySelCommand.Parameters.Add("@ADV_Email", SqlDbType.VarChar, 255, "ADV_Email").Value = strEMail
                    MySelCommand.Parameters.Add("@ADV_AusgabeTyp", SqlDbType.Int, 4, "ADV_AusgabeTyp").Value = intVersandart
                    MySelCommand.Parameters.Add("@ADV_AAS_ID", SqlDbType.Int, 4, "ADV_AAS_ID").Value = 0
                    MySelCommand.Parameters.Add("@ADV_ID", SqlDbType.Int, 4, "ADV_ID").Value = intAdrValue

                    MySelCommand.ExecuteNonQuery()

                Catch eR As System.Data.DataException
                    ' Only DataException is caught here. Other exception types leave this block
                    ' and reach the outer handler, which also clears the flag.
                    MsgBox("Fehler beim Updaten der E-Mail für die Rechnungen! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                    BlueOfficeSchreibenRechnungsadresse = False
                End Try

                MyConnection.Close()
                MyConnection.Dispose()
            Else
                ' The parameter names end in 2 because MySelCommand still holds @ADV_ADR_ID from
                ' the lookup, and its parameter collection is never cleared in this method. A
                ' second parameter with the same name would clash.
                SqlString = "Insert into A_ADRESSDRUCKVORLAGE (ADV_ADR_ID, ADV_Status,ADV_Report, ADV_Email, ADV_AusgabeTyp, ADV_AAS_ID) Values (@ADV_ADR_ID2, @ADV_Status2, @ADV_Report2, @ADV_Email2, @ADV_AusgabeTyp2, @ADV_AAS_ID2)"

                MyConnection.ConnectionString = myConnectionString2
                MyConnection.Open()

                Try

                    MySelCommand.Connection = MyConnection
                    MySelCommand.CommandText = SqlString

                    MySelCommand.Parameters.Add("@ADV_ADR_ID2", SqlDbType.Int, 4, "ADV_ADR_ID").Value = intAdrID
                    MySelCommand.Parameters.Add("@ADV_Status2", SqlDbType.VarChar, 2, "ADV_Status").Value = "R"
                    MySelCommand.Parameters.Add("@ADV_Report2", SqlDbType.VarChar, 255, "ADV_Report").Value = "Rechnung.rpt"
                    MySelCommand.Parameters.Add("@ADV_Email2", SqlDbType.VarChar, 255, "ADV_Email").Value = strEMail
                    MySelCommand.Parameters.Add("@ADV_AusgabeTyp2", SqlDbType.Int, 4, "ADV_AusgabeTyp").Value = intVersandart
                    MySelCommand.Parameters.Add("@ADV_AAS_ID2", SqlDbType.Int, 4, "ADV_AAS_ID").Value = 0

                    MySelCommand.ExecuteNonQuery()

                Catch eR As System.Data.DataException
                    MsgBox("Fehler beim Einfügen der E-Mail für die Rechnungen! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                    BlueOfficeSchreibenRechnungsadresse = False
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            End If

        Catch eR As Exception
            MsgBox("Fehler beim Einfügen der E-Mail für die Rechnungen! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
            BlueOfficeSchreibenRechnungsadresse = False

        End Try

        ' For example, when the lookup and the write both succeed the flag is still True here, so
        ' the caller receives False. Any failure makes the result True.
        BlueOfficeSchreibenRechnungsadresse = Not BlueOfficeSchreibenRechnungsadresse

    End Function

    Private Sub CmbCode5_ValueChanged(sender As Object, e As EventArgs) Handles CmbCode5.ValueChanged
        ' Seite5Geaendert runs only while bolChange is True. Changes to CmbCode5 made while it is
        ' False are not passed on.
        If bolChange Then
            Seite5Geaendert()
        End If
    End Sub

    ''' <summary>
    ''' Ensures the address is set up as a debtor and has an options record. When no debtor row
    ''' exists, it inserts an A_DEBITOR row with fixed default values and sets ADR_KUNDE to 1 in
    ''' A_Adressen. It then inserts an A_OPTIONEN row with AOP_Kennung 100 when none exists. Like
    ''' the invoice template function, it returns False when every step succeeded and True when any
    ''' step failed.
    ''' </summary>
    Private Function BlueOfficeSchreibenProjekt(ByVal intAdrID As Integer) As Boolean
        BlueOfficeSchreibenProjekt = True

        Dim bolExist As Boolean = False
        Dim MyConnection As New SqlConnection
        Dim MySelCommand As New SqlCommand
        Dim myReader As SqlDataReader

        'Datenbank BRANEVO_AG auf dem Activ-System öffnen
        Dim strDBSystem As String = "BRANEVO_AG"
        If Not StartDBSQL2(strDBSystem, myServer) Then
            MsgBox("Datenbank " & strDBSystem & " auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)

        End If

        SqlString = "select ADE_ADR from A_DEBITOR where ADE_ADR=@ADE_ADR"

        MyConnection.ConnectionString = myConnectionString2
        MyConnection.Open()

        Try
            MySelCommand.Connection = MyConnection
            MySelCommand.CommandText = SqlString

            MySelCommand.Parameters.Add("@ADE_ADR", SqlDbType.Int, 4, "ADE_ADR").Value = intAdrID

            myReader = MySelCommand.ExecuteReader()

            ' HasRows is enough here, since only the existence of a debtor row for the address
            ' matters, not its content.
            If myReader.HasRows Then
                bolExist = True
            End If

            MySelCommand.Dispose()
            MyConnection.Close()
            MyConnection.Dispose()

        Catch eR As Exception
            MsgBox("Fehler beim Prüfen, ob die Adresse eine Debitorenadresse ist! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
            MyConnection.Close()
            BlueOfficeSchreibenProjekt = False
        End Try

        ' Debitorenadreese hinzufügen
        If Not bolExist Then
            ' Skipped when a debtor row exists, so an existing debtor's settings and its ADR_KUNDE
            ' stay unchanged. If the existence check itself failed, bolExist stays False and the
            ' insert is attempted.
            Try
                SqlString = "Insert into A_DEBITOR (ADE_ADR, ADE_Netto, ADE_VP, ADE_RabattStaffel, ADE_MWSTExcl, ADE_Bank, ADE_ERFDAT, ADE_ERFUSER, ADE_MUTDAT, ADE_MUTUSER,ADE_Waehrung_ID, ADE_DebitorKto, ADE_ZKD)"
                SqlString &= "Values (@ADE_ADR, @ADE_Netto, @ADE_VP, @ADE_RabattStaffel, @ADE_MWSTExcl, @ADE_Bank, @ADE_ERFDAT, @ADE_ERFUSER, @ADE_MUTDAT, @ADE_MUTUSER, @ADE_Waehrung_ID, @ADE_DebitorKto, @ADE_ZKD)"

                MyConnection.ConnectionString = myConnectionString2
                MyConnection.Open()

                MySelCommand.Connection = MyConnection
                MySelCommand.CommandText = SqlString


                MySelCommand.Parameters.Add("@ADV_ADR", SqlDbType.Int, 4, "ADV_ADR").Value = intAdrID
                ' These are fixed defaults for the new debtor and are not taken from the form.
                MySelCommand.Parameters.Add("@ADE_Netto", SqlDbType.Int, 4, "ADE_Netto").Value = 14
                MySelCommand.Parameters.Add("@ADE_VP", SqlDbType.Int, 4, "ADE_VP").Value = 0
                MySelCommand.Parameters.Add("@ADE_RabattStaffel", SqlDbType.Int, 4, "ADE_RabattStaffel").Value = 1
                MySelCommand.Parameters.Add("@ADE_MWSTExcl", SqlDbType.Int, 4, "ADE_MWSTExcl").Value = 1
                MySelCommand.Parameters.Add("@ADE_Bank", SqlDbType.Int, 4, "ADE_Bank").Value = 1
                ' Creation and change date both get the current time, and the user columns get the
                ' same fixed value.
                MySelCommand.Parameters.Add("@ADE_ERFDAT", SqlDbType.DateTime, 8, "ADE_ERFDAT").Value = Date.Now
                MySelCommand.Parameters.Add("@ADE_ERFUSER", SqlDbType.VarChar, 20, "ADE_ERFUSER").Value = "Mustermann"
                MySelCommand.Parameters.Add("@ADE_MUTDAT", SqlDbType.DateTime, 8, "ADE_MUTDAT").Value = Date.Now
                MySelCommand.Parameters.Add("@ADE_MUTUSER", SqlDbType.VarChar, 20, "ADE_MUTUSER").Value = "Mustermann"
                MySelCommand.Parameters.Add("@ADE_Waehrung_ID", SqlDbType.Int, 4, "ADE_Waehrung_ID").Value = 1
                MySelCommand.Parameters.Add("@ADE_DebitorKto", SqlDbType.Int, 4, "ADE_DebitorKto").Value = 1100
                MySelCommand.Parameters.Add("@ADE_ZKD", SqlDbType.VarChar, 5, "ADE_ZKD").Value = "14TN"

                MySelCommand.ExecuteNonQuery()

            Catch eR As Exception
                MsgBox("Fehler beim Einfügen der Debitorenadresse! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                BlueOfficeSchreibenProjekt = False
            End Try

            MyConnection.Close()
            MyConnection.Dispose()

            'Projektadresse in StammAdressen zuweisen
            SqlString = "UPDATE A_Adressen Set ADR_KUNDE = @ADR_KUNDE3 "
            SqlString &= "Where ADR_ID = @AdrId3 "

            ' Marks the address as a customer in the master table. This step runs only in the
            ' branch that creates the debtor row.
            MyConnection.ConnectionString = myConnectionString2
            MyConnection.Open()

            Try

                MySelCommand.Connection = MyConnection
                MySelCommand.CommandText = SqlString

                ' The suffixes 3, 4 and 5 on parameter names keep them distinct from parameters
                ' already added to the same command, whose collection is never cleared in this
                ' method.
                MySelCommand.Parameters.Add("@ADR_KUNDE3", SqlDbType.Int, 4, "ADR_KUNDE").Value = 1
                MySelCommand.Parameters.Add("@AdrId3", SqlDbType.Int, 4, "ADR_ID").Value = intAdrID

                MySelCommand.ExecuteNonQuery()

            Catch eR As Exception
                MsgBox("Fehler beim Einfügen der Debitorenadresse! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                BlueOfficeSchreibenProjekt = False

            End Try

            MyConnection.Close()
            MyConnection.Dispose()

        End If

        ' prüfen, ob Adresse in Optionen vorhanden ist
        Dim intAdrValue As Integer = 0

        ' Runs for every address, whether or not a debtor row was just created.
        SqlString = "select AOP_ID from A_OPTIONEN where AOP_ADR_ID=@AOP_ADR_ID4"

        MyConnection.ConnectionString = myConnectionString2
        MyConnection.Open()

        Try
            MySelCommand.Connection = MyConnection
            MySelCommand.CommandText = SqlString

            MySelCommand.Parameters.Add("@AOP_ADR_ID4", SqlDbType.Int, 4, "AOP_ADR_ID").Value = intAdrID

            myReader = MySelCommand.ExecuteReader()

            While myReader.Read
                ' If several option rows exist, the last AOP_ID read is kept. A value of 0 means
                ' none was found.
                intAdrValue = myReader.GetInt32(0)

            End While

            MySelCommand.Dispose()
            MyConnection.Close()
            MyConnection.Dispose()

        Catch eR As Exception
            MsgBox("Fehler beim Prüfen, ob die Adresse in den Optionen vorhanden ist! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
            MyConnection.Close()
            BlueOfficeSchreibenProjekt = False
        End Try

        ' Datensatz in Optionen hinzufügen, falls noch nicht vorhanden
        If intAdrValue <= 0 Then
            ' Inserted when no AOP_ID above zero was found, which is also the case when the lookup
            ' itself failed.
            Try
                SqlString = "Insert into A_OPTIONEN (AOP_ADR_ID, AOP_Kennung)"
                SqlString &= "Values (@AOP_ADR_ID5, @AOP_Kennung5)"

                MyConnection.ConnectionString = myConnectionString2
                MyConnection.Open()

                MySelCommand.Connection = MyConnection
                MySelCommand.CommandText = SqlString


                MySelCommand.Parameters.Add("@AOP_ADR_ID5", SqlDbType.Int, 4, "AOP_ADR_ID").Value = intAdrID
                MySelCommand.Parameters.Add("@AOP_Kennung5", SqlDbType.Int, 4, "AOP_Kennung").Value = 100

                MySelCommand.ExecuteNonQuery()

            Catch eR As Exception
                MsgBox("Fehler beim Einfügen der Optionen! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                BlueOfficeSchreibenProjekt = False
            End Try

            MyConnection.Close()
            MyConnection.Dispose()

        End If

        ' Inverts the flag, so all steps succeeding gives False and any failure gives True.
        BlueOfficeSchreibenProjekt = Not BlueOfficeSchreibenProjekt

    End Function

    ''' <summary>
    ''' Deletes the address's S_OBJEKTFELDER rows for the field named strSuche on each of the
    ''' registers 1 to 4. For each register it looks up the matching keys in S_OBJEKTFELDER_DEF and
    ''' deletes the field rows with that key and object ID. Returns an Integer that is 0 when no
    ''' delete reported a DataException and -1 otherwise.
    ''' </summary>
    Private Function BlueOfficeLesen_S_OBJEKTFELDER_Loeschen(ByVal intAdrID As Integer, ByVal strSuche As String) As Integer

        Dim MyConnection1 As New SqlConnection
        ' A second connection is needed because each delete runs while the reader on MyConnection1
        ' is still open.
        Dim MyConnection2 As New SqlConnection
        Dim MySelCommand1 As New SqlCommand
        Dim MySelCommand2 As New SqlCommand
        Dim myReader As SqlDataReader
        Dim strKey As String
        Dim bolReturn As Boolean = True

        'Datenbank BRANEVO_AG auf dem Activ-System öffnen
        Dim strDBSystem As String = "BRANEVO_AG"
        If Not StartDBSQL2(strDBSystem, myServer) Then
            MsgBox("Datenbank " & strDBSystem & " auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)

        End If

        ' SOD_ControlIndex is matched against the loop counter, so registers 1, 2, 3 and 4 are
        ' searched in turn.
        For intIndex As Int16 = 1 To 4
            SqlString = "select S_OBJEKTFELDER_DEF.SOD_Key from S_OBJEKTFELDER_DEF "
            ' The counter is appended to the parameter names because MySelCommand1 is reused
            ' across iterations without clearing its parameters. For example, the second pass adds
            ' @Suche2 and @Register2 beside @Suche1 and @Register1.
            SqlString &= "WHERE S_OBJEKTFELDER_DEF.SOD_Name = @Suche" & intIndex
            SqlString &= " And S_OBJEKTFELDER_DEF.SOD_ControlIndex = @Register" & intIndex

            MyConnection1.ConnectionString = myConnectionString2
            MyConnection1.Open()

            Try

                MySelCommand1.Connection = MyConnection1
                MySelCommand1.CommandText = SqlString

                MySelCommand1.Parameters.Add("@Suche" & intIndex, SqlDbType.VarChar, 50, "SOD_Name").Value = strSuche
                MySelCommand1.Parameters.Add("@Register" & intIndex, SqlDbType.Int, 4, "SOD_ControlIndex").Value = intIndex

                myReader = MySelCommand1.ExecuteReader()

                While myReader.Read
                    ' Each matching definition row triggers its own delete, and a blank key is
                    ' skipped.
                    strKey = myReader.GetString(0)

                    ' Mit dem gefundenen Key das Feld löschen, falls gefunden
                    If strKey.Trim.Length > 0 Then
                        MyConnection2.ConnectionString = myConnectionString2
                        MyConnection2.Open()

                        SqlString = "Delete from S_OBJEKTFELDER WHERE SOF_Key = @Key" & intIndex
                        SqlString &= " And SOF_ObjektId = @AdrId" & intIndex

                        Try
                            MySelCommand2.Connection = MyConnection2
                            MySelCommand2.CommandText = SqlString
                            ' MySelCommand2 is cleared before each delete, so its parameters do
                            ' not pile up across rows or registers.
                            MySelCommand2.Parameters.Clear()

                            MySelCommand2.Parameters.Add("@AdrId" & intIndex, SqlDbType.Int, 4, "SOF_ObjektId").Value = intAdrID
                            MySelCommand2.Parameters.Add("@Key" & intIndex, SqlDbType.VarChar, 50, "SOD_Name").Value = strKey

                            MySelCommand2.ExecuteNonQuery()

                        Catch eR As System.Data.DataException
                            MsgBox("Fehler beim Löschen der Objektfelder! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
                            bolReturn = False
                        End Try

                        MySelCommand2.Dispose()
                        MyConnection2.Close()
                        MyConnection2.Dispose()

                    End If
                End While

                MySelCommand1.Dispose()

            Catch eR As Exception
                MsgBox("Fehler beim Suchen von " & strSuche & " in blue office! " & eR.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

            MyConnection1.Close()
            MyConnection1.Dispose()

        Next

        ' For example, bolReturn True becomes Not True = False, and CInt(False) is 0. bolReturn
        ' False gives CInt(True) = -1.
        BlueOfficeLesen_S_OBJEKTFELDER_Loeschen = CInt(Not bolReturn)

    End Function

    ''' <summary>
    ''' Fills CmbCode5 with the codes from mCode whose Unteradresse is 1, sorted by code, after an
    ''' empty first entry that lets the user choose no code. It connects with myConnectionString,
    ''' not the connection string the writer functions use.
    ''' </summary>
    Private Sub PopulateCode5()

        Dim conn As SqlConnection = New SqlConnection()
        Dim cmd As SqlCommand = New SqlCommand()

        'SQLString aufbauen
        SqlString = "SELECT Code from mCode where Unteradresse = 1 "
        SqlString &= " ORDER BY Code"

        conn.ConnectionString = myConnectionString
        conn.Open()

        Dim myReader As SqlDataReader
        Try
            cmd.Connection = conn
            cmd.CommandText = SqlString

            myReader = cmd.ExecuteReader()

            ' The list is cleared only after the query has succeeded, so a failing query leaves
            ' the previous entries in place.
            CmbCode5.Items.Clear()
            CmbCode5.Items.Add("")

            While myReader.Read
                ' GetSqlString adds System.Data.SqlTypes.SqlString values, so the items after the
                ' empty entry are of that type, not String.
                CmbCode5.Items.Add(myReader.GetSqlString(0))

            End While

            myReader.Close()

        Catch eR As SqlException
            ' Only SqlException is caught here. Any other exception type propagates to the caller.
            MsgBox(eR.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try

        ' Runs after a caught SqlException too. Open sits outside the Try, so a failure there is
        ' not caught.
        conn.Close()

    End Sub

End Class
