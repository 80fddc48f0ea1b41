' Copies address data from a second database, reached through myConnectionString2, into the local
' master tables, reached through myConnectionString. The group memberships read there become a
' sixty-position letter string in mAdressen.AdressenGruppen. Custom field values are written to
' mAdressenDetail under fixed detail numbers, and a billing address becomes a link row in
' mAdressenUnterAdressen. Group descriptions are condensed into project remarks, and the date of
' the last sync is read from and written to mFirma2012. Each method opens and releases its own
' connections, with failures reported through message boxes rather than thrown to the caller.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Color
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSpellChecker
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

#Region "Funktionen"

#End Region

#Region "Blue Office"

    ''' <summary>
    ''' Returns the group string it built and also stores it for the local address intAdrId and the
    ''' current firm gFirma. If intAdr_IDBO is zero or negative, nothing is read or written and an
    ''' empty string is returned.
    ''' </summary>
    Private Function AdressgruppenBlueOfficeLesen(intAdr_IDBO As Integer, intAdrId As Integer) As String

        Dim conBlueOffice As New SqlConnection
        Dim conStamm As New SqlConnection
        Dim comBlueOffice As New SqlCommand
        Dim comStamm As New SqlCommand
        Dim dteAktuell As String
        Dim strGruppen As String
        Dim strSQL As String
        Dim readerBO As SqlDataReader

        dteAktuell = CStr(Date.Now)

        strGruppen = ""
        strSQL = ""

        ' The SqlString used below is the shared variable, not a local one, so its text is
        ' overwritten here.
        If intAdr_IDBO > 0 Then

            ' Gruppeninfos aus Blue Office
            SqlString = "SELECT AZU_ADR, "
            SqlString += "AZU_Text "
            SqlString += "FROM A_ZUTEILUNG0 where AZU_ADR=@AZU_ADR "
            ' UNION merges the assignments from both tables and drops rows that are identical in
            ' both, so a group listed in both tables is converted only once.
            SqlString += "UNION "
            SqlString += "SELECT AZU_ADR, "
            SqlString += "AZU_Text "
            SqlString += "FROM A_ZUTEILUNG1 where AZU_ADR=@AZU_ADR "

            Try
                conBlueOffice.ConnectionString = myConnectionString2
                conBlueOffice.Open()

                conStamm.ConnectionString = myConnectionString
                conStamm.Open()

                comBlueOffice.Connection = conBlueOffice
                comBlueOffice.CommandText = SqlString
                ' Both halves of the UNION use the same @AZU_ADR name, so one parameter supplies
                ' the remote address number to each.
                comBlueOffice.Parameters.Add("@AZU_ADR", SqlDbType.Int, 4, "AZU_ADR").Value = intAdr_IDBO
                readerBO = comBlueOffice.ExecuteReader()

                ' Starts from the empty sixty-position pattern, so an address with no group texts
                ' still has its stored groups overwritten with this blank pattern.
                strSQL = "............................................................"

                ' Each non-null group text is followed by ";;", so three groups yield "a;;b;;c;;",
                ' with a trailing separator that the split later turns into an empty last piece.
                While readerBO.Read()
                    If Not readerBO.IsDBNull(1) Then
                        strGruppen = strGruppen + readerBO.GetString(1) + ";;"
                    End If
                End While

                If strGruppen.Trim.Length > 0 Then
                    strSQL = AdressGruppenBOZuString(strGruppen)
                End If

                ' Details in mAdressen schreiben
                SqlString = "UPDATE mAdressen Set AdressenGruppen = @Gruppe "
                SqlString += "where FirmaId = @FirmaId and "
                SqlString += "AdressenId = @AdressenId"
                Try
                    comStamm.Connection = conStamm
                    comStamm.CommandText = SqlString
                    ' The parameter is 60 characters wide, matching the sixty positions built by
                    ' AdressGruppenBOZuString.
                    comStamm.Parameters.Add("@Gruppe", SqlDbType.VarChar, 60, "Adressengruppen").Value = strSQL
                    comStamm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    comStamm.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    comStamm.ExecuteNonQuery()
                Catch ex As Exception

                    MsgBox(ex.Message)
                End Try

                comBlueOffice.Dispose()
                comStamm.Dispose()

                conStamm.Close()
                conStamm.Dispose()

                conBlueOffice.Close()
                conBlueOffice.Dispose()

            Catch myerror As SqlException
                MsgBox(myerror.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try

        End If

        ' Returns the empty string only when intAdr_IDBO is not positive. Otherwise it returns the
        ' dotted pattern, either filled or blank.
        Return strSQL

    End Function

    ''' <summary>
    ''' Turns the ";;"-joined group texts into a sixty-character string in which each group sets one
    ''' character at its own position and every other position keeps its dot.
    ''' </summary>
    Private Function AdressGruppenBOZuString(strGru As String) As String

        ' Nummern der Gruppen in Buchstabenstring umrechnen
        Dim strGru2 As String = "............................................................"
        Dim strZahl As String
        Dim intZahl As Short
        Dim strBuchstabe As String

        ' The trailing ";;" yields an empty last element, which is also passed to
        ' LesenAdressenGruppenCode.
        Dim s_array As String() = Split(strGru, ";;")
        Dim i As Int16

        For i = 0 To s_array.Length - 1

            ' Only a three-character code is used: two leading digits give the position, and the
            ' third character is the letter stored there. Codes of any other length, or whose
            ' first two characters are not numeric, are ignored.
            strZahl = LesenAdressenGruppenCode(s_array(i))

            If strZahl.Length = 3 Then
                If IsNumeric(Mid(strZahl, 1, 2)) Then
                    intZahl = CInt(Mid(strZahl, 1, 2))
                    strBuchstabe = Mid(strZahl, 3, 1)
                    ' Position 1 and position 60 have their own branches because the middle
                    ' formula would otherwise ask Mid for a slice before the first or after the
                    ' last character.
                    If intZahl = 1 Then
                        strGru2 = strBuchstabe + Mid(strGru2, intZahl + 1, 60 - intZahl)
                    ElseIf intZahl = 60 Then
                        strGru2 = Mid(strGru2, 1, 60 - 1) + strBuchstabe
                    Else
                        ' Worked example: code "05K" gives intZahl 5, so the result is characters
                        ' 1 to 4, then "K", then Mid(strGru2, 6, 55). Only position 5 changes. A
                        ' later code with the same number overwrites it.
                        strGru2 = Mid(strGru2, 1, intZahl - 1) + strBuchstabe + Mid(strGru2, intZahl + 1, 60 - intZahl)
                    End If

                End If

            End If

        Next i

        ' Groups are applied in the order they were read, so when two groups map to one position,
        ' the later one wins.
        Return strGru2

    End Function

#End Region

#Region "SIEMI"

    ''' <summary>
    ''' Reads up to ten named custom fields for the remote object intAdrIdBO and stores them as
    ''' detail rows of the local address intAdrId. The four cancellation-type fields are merged into
    ''' one text before saving. Always returns True; errors only produce messages.
    ''' </summary>
    Private Function ZusaetzeBlueOfficeLesen(intAdrIdBO As Integer, intAdrId As Integer) As Boolean

        ' Einlesen der import. Zusätze aus SOFAXIS in die Detail von SIEMI
        ' Paradoxindex und Feldname sind auszufüllen
        Dim lngParadoxIndex As Integer()
        Dim i As Short
        Dim conBlueOffice As New SqlConnection
        Dim comBlueOffice As New SqlCommand
        Dim readerBO As SqlDataReader
        Dim bolReturn As Boolean = True
        Dim strFeld As String()
        Dim strInhalt As String()
        Dim intDetNr As Integer()
        Dim intzahl1, intzahl As Integer
        Dim strSuche1 As String

        ' ReDim 11 gives twelve slots (0 to 11). Only slots 0 to 10 are filled, and slot 10 holds
        ' an empty name with detail number 0.
        ReDim strFeld(11)
        ReDim intDetNr(11)
        ReDim strInhalt(11)
        ReDim lngParadoxIndex(11)

        ' Each entry pairs a field name (strFeld), the control index that must match
        ' SOD_ControlIndex (intDetNr), and the local AdressenZusatzId under which the value is
        ' saved (lngParadoxIndex).
        strFeld(0) = "I_Kunden-Nr."
        intDetNr(0) = 1
        lngParadoxIndex(0) = 27
        strFeld(1) = "I_Kündigungen"
        intDetNr(1) = 1
        lngParadoxIndex(1) = 30
        strFeld(2) = "I_Installierte Version"
        intDetNr(2) = 1
        lngParadoxIndex(2) = 31
        strFeld(3) = "S_Installierte Version"
        intDetNr(3) = 3
        lngParadoxIndex(3) = 28
        strFeld(4) = "S_Kündigungen"
        intDetNr(4) = 3
        lngParadoxIndex(4) = 30
        strFeld(5) = "T_Treuhänder-Code"
        intDetNr(5) = 2
        lngParadoxIndex(5) = 35
        strFeld(6) = "T_Kündigungen"
        intDetNr(6) = 2
        lngParadoxIndex(6) = 30
        strFeld(7) = "T_Softwarelizenz"
        intDetNr(7) = 2
        lngParadoxIndex(7) = 33
        strFeld(8) = "B_Installierte Version"
        intDetNr(8) = 5
        lngParadoxIndex(8) = 34
        strFeld(9) = "B_Kündigungen"
        intDetNr(9) = 5
        lngParadoxIndex(9) = 30
        ' Entries 1, 4, 6 and 9 all target local detail 30, which is why they are combined into
        ' entry 1 below and only entry 1 is saved.
        strFeld(10) = ""
        intDetNr(10) = 0
        lngParadoxIndex(10) = 0

        '  Werte aus SOFAXIS Adressendetail holen

        For i = 0 To 10
            conBlueOffice = New SqlConnection
            comBlueOffice = New SqlCommand
            strInhalt(i) = ""

            ' A failed StartDBSQL2 only shows a message. The query below still runs on its own
            ' connection built from myConnectionString2.
            If Not StartDBSQL2("BRANEVO_AG", myServer) Then
                MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
            End If

            ' Builds a numeric suffix for the parameter names. For example, i = 3 with intDetNr 3
            ' gives 104 and 104, so the parameters are named @AdrId104104 and so on. A new command
            ' is created on each pass.
            intzahl1 = i + 1 + 100
            intzahl = intDetNr(i) + 1 + 100

            strSuche1 = intzahl1 & intzahl

            SqlString = "select S_OBJEKTFELDER.SOF_ValueText "
            SqlString += "from S_OBJEKTFELDER left outer join S_OBJEKTFELDER_DEF on S_OBJEKTFELDER.SOF_Key = S_OBJEKTFELDER_DEF.SOD_Key "
            ' The left outer join is effectively an inner join, because the WHERE clause filters
            ' on S_OBJEKTFELDER_DEF columns, which are null for unmatched rows.
            SqlString += "WHERE S_OBJEKTFELDER.SOF_ObjektID = @AdrId" & strSuche1 & " "
            SqlString += "And S_OBJEKTFELDER_DEF.SOD_Name = @Suche" & strSuche1 & " "
            SqlString += "And S_OBJEKTFELDER_DEF.SOD_ControlIndex = @Register" & strSuche1

            Try
                conBlueOffice.ConnectionString = myConnectionString2
                conBlueOffice.Open()
                comBlueOffice.Connection = conBlueOffice
                comBlueOffice.CommandText = SqlString
                comBlueOffice.Parameters.Add("@AdrId" & strSuche1, SqlDbType.Int, 4, "SOF_ObjektID").Value = intAdrIdBO
                comBlueOffice.Parameters.Add("@Suche" & strSuche1, SqlDbType.VarChar, 100, "SOD_Name").Value = strFeld(i)
                comBlueOffice.Parameters.Add("@Register" & strSuche1, SqlDbType.Int, 4, "SOD_ControlIndex").Value = intDetNr(i)
                readerBO = comBlueOffice.ExecuteReader()

                ' If several rows match, the last non-null value read is kept. An empty result
                ' leaves the slot as "".
                While readerBO.Read()

                    If Not readerBO.IsDBNull(0) Then
                        strInhalt(i) = readerBO.GetValue(0)
                    End If
                End While
                readerBO.Close()
                comBlueOffice.Dispose()
                conBlueOffice.Close()
                conBlueOffice.Dispose()
            Catch myerror As Exception
                MsgBox("Fehler beim Einlesen der Zusätze! " + myerror.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
        Next i

        ' Texte zusammensetzen 
        If strInhalt(1).Trim.Length > 0 Then
            ' Entry 1 becomes the combined cancellation text. Each non-blank value gets its own
            ' fixed label and is joined with " / ". For example, values only in slots 1 and 6 give
            ' "<label1> v1 / <label6> v6".
            strInhalt(1) = "Infoniqa " + strInhalt(1)
        End If
        ' When slot 1 was blank, the first non-blank one of slots 4, 6 and 9 starts the text
        ' without a leading separator.
        If strInhalt(4).Trim.Length > 0 Then
            If strInhalt(1).Trim.Length > 0 Then
                strInhalt(1) = strInhalt(1) + " / SIEMI " + strInhalt(4)
            Else
                strInhalt(1) = "SIEMI " + strInhalt(4)
            End If
        End If
        If strInhalt(6).Trim.Length > 0 Then
            If strInhalt(1).Trim.Length > 0 Then
                strInhalt(1) = strInhalt(1) + " / Topal " + strInhalt(6)
            Else
                strInhalt(1) = "Topal " + strInhalt(6)
            End If
        End If

        If strInhalt(9).Trim.Length > 0 Then
            If strInhalt(1).Trim.Length > 0 Then
                strInhalt(1) = strInhalt(1) + " / blue office " + strInhalt(9)
            Else
                strInhalt(1) = "blue office " + strInhalt(9)
            End If
        End If

        For i = 0 To 10
            ' Skips 4, 6 and 9 because they are already merged into entry 1, and skips 10 because
            ' it has no field. Detail numbers 27, 30, 31, 28, 35, 33 and 34 are saved for entries
            ' 0, 1, 2, 3, 5, 7 and 8.
            If Not (i = 4 Or i = 6 Or i >= 9) Then
                SIEMIZusatzSpeichern(intAdrId, strFeld(i), strInhalt(i), lngParadoxIndex(i))
            End If
        Next i

        ' Always True, because no path in this method changes bolReturn.
        Return bolReturn

    End Function

    ''' <summary>
    ''' Saves one value as detail intDetNr of the address intAdrId. It updates the existing row or
    ''' inserts a new one. Returns False only when a SqlException occurs while writing.
    ''' </summary>
    Private Function SIEMIZusatzSpeichern(intAdrId As Integer, strWas As String, strWert As String, intDetNr As Integer) As Boolean

        ' Erstmal alle Infos aufsammeln aus den Merkmalen
        Dim strFeld(11) As String
        Dim intDetNr2(11) As Short
        Dim strDetail1 As String
        Dim strDetail2 As String
        Dim strUpdate As String
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim dteAktuell As String
        Dim bolReturn As Boolean = True

        dteAktuell = CStr(Date.Now)

        If Not IsNothing(strWert) Then

            ' The value is split across two 100-character columns. A 250-character value stores
            ' characters 1 to 100 and 101 to 200, and the last 50 are not stored.
            If strWert.Length > 100 Then
                strDetail1 = Mid(strWert, 1, 100)
                strDetail2 = Mid(strWert, 101, 100)
            Else
                strDetail1 = strWert
                strDetail2 = ""
            End If
        Else
            strDetail1 = ""
            strDetail2 = ""
        End If

        ' Speichern der Infos in mAdressenDetail
        conStamm.ConnectionString = myConnectionString
        conStamm.Open()

        Try
            ' Nothing is written for a non-positive address id or a blank value, so a value that
            ' became empty leaves any stored detail unchanged.
            If intAdrId > 0 And strWert.Trim.Length > 0 Then
                If DetailAdressenVorhanden(intAdrId, intDetNr) Then
                    ' Update
                    strUpdate = "Update mAdressenDetail set "
                    strUpdate += "DetailText = @DetailText, "
                    strUpdate += "DetailText2 = @DetailText2 "
                    strUpdate += "where AdressenId = @AdressenId "
                    strUpdate += "AND AdressenZusatzId = @AdressenZusatzId "
                    ' The update changes only the two text columns. UpdatedBy and UpdatedDate are
                    ' set only on insert.
                    comStamm.Connection = conStamm
                    comStamm.CommandText = strUpdate
                    comStamm.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    comStamm.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intDetNr
                    comStamm.Parameters.Add("@DetailText", SqlDbType.VarChar, 100, "DetailText").Value = strDetail1
                    comStamm.Parameters.Add("@DetailText2", SqlDbType.VarChar, 100, "DetailText2").Value = strDetail2
                    comStamm.ExecuteNonQuery()
                Else
                    ' insert
                    strUpdate = "Insert Into mAdressenDetail (AdressenId, AdressenZusatzId, DetailText, DetailText2, UpdatedBy, UpdatedDate) Values "
                    ' The insert records gUserId and the current time, passed as a string to the
                    ' DateTime parameter, as the audit fields.
                    strUpdate += "(@AdressenId, @AdressenZusatzId, @DetailText, @DetailText2, @UpdatedBy, @UpdatedDate) "
                    comStamm.Connection = conStamm
                    comStamm.CommandText = strUpdate
                    comStamm.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                    comStamm.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intDetNr
                    comStamm.Parameters.Add("@DetailText", SqlDbType.VarChar, 100, "DetailText").Value = strDetail1
                    comStamm.Parameters.Add("@DetailText2", SqlDbType.VarChar, 100, "DetailText2").Value = strDetail2
                    comStamm.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    comStamm.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = dteAktuell
                    comStamm.ExecuteNonQuery()

                End If

            End If
        Catch myerror As SqlException
            ' Only SqlException is caught and turned into a False return; other exceptions
            ' propagate to the caller.
            MsgBox("Fehler beim Schreiben des Zusatzes: " + myerror.Message, MsgBoxStyle.Critical, gSIEMI)
            bolReturn = False
        End Try

        comStamm.Dispose()
        conStamm.Close()

        Return bolReturn

    End Function

    ''' <summary>
    ''' Returns True when mAdressenDetail already has at least one row for this address and detail
    ''' number. This decides between update and insert in SIEMIZusatzSpeichern.
    ''' </summary>
    Public Function DetailAdressenVorhanden(intAdrId As Integer, intDetailNr As Integer) As Boolean

        ' Überprüfung, ob es zu einer Adressendetailnummer schon Detailsätze gibt
        Dim bolReturn As Boolean = False
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim SqlString As String
        Dim readerStamm As SqlDataReader
        conStamm.ConnectionString = myConnectionString
        conStamm.Open()

        Try
            ' A detail number of zero or below returns False without querying, though the
            ' connection is still opened and closed.
            If intDetailNr > 0 Then

                SqlString = "select DetailText from mAdressenDetail "
                SqlString += " where AdressenId = @AdressenId "
                SqlString += " AND AdressenZusatzId = @AdressenZusatzId "

                comStamm.Connection = conStamm
                comStamm.CommandText = SqlString
                comStamm.Parameters.Add("@AdressenId", SqlDbType.Int, 4, "AdressenId").Value = intAdrId
                comStamm.Parameters.Add("@AdressenZusatzId", SqlDbType.Int, 4, "AdressenZusatzId").Value = intDetailNr
                readerStamm = comStamm.ExecuteReader

                ' HasRows is enough because only existence matters; the DetailText column selected
                ' is never read.
                If readerStamm.HasRows Then
                    bolReturn = True
                End If
                readerStamm.Close()
            End If

        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        comStamm.Dispose()
        conStamm.Close()

        Return bolReturn

    End Function

#End Region

#Region "Blue Office"

    ''' <summary>
    ''' Returns the last address sync date stored for firm gFirma in mFirma2012. If there is no row,
    ''' or the column is null, a fixed fallback date is returned.
    ''' </summary>
    Private Function LesenDatumAbgleich() As Date

        ' Letztes Abgleichdatum aus mFirma2012 holen
        Dim datReturn As Date
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim strSQL As String
        Dim readerStamm As SqlDataReader

        ' The fallback comes from converting a string literal to Date, so the resulting value
        ' depends on how the current culture reads that string.
        datReturn = "01.01.2025"

        ' The filter also fixes Version to a constant, so only that version's row per firm is
        ' read, matching the update in SchreibenLetzterAbgleich.
        strSQL = "SELECT DatumAbgleichAdressen from mFirma2012 where FirmaId = @FirmaId AND Version = 2023 "

        conStamm.ConnectionString = myConnectionString
        conStamm.Open()

        Try
            comStamm.Connection = conStamm
            comStamm.CommandText = strSQL
            comStamm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            readerStamm = comStamm.ExecuteReader()

            ' If more than one row matches, the last non-null date read wins.
            While readerStamm.Read()
                If Not readerStamm.IsDBNull(0) Then
                    datReturn = readerStamm.GetDateTime(0)
                End If
            End While

            readerStamm.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        conStamm.Close()
        comStamm.Dispose()

        Return datReturn

    End Function

    ''' <summary>
    ''' Stores dteDatum as the sync date in the same mFirma2012 row that LesenDatumAbgleich reads.
    ''' If that row does not exist, the update changes nothing and no row is created.
    ''' </summary>
    Private Sub SchreibenLetzterAbgleich(dteDatum As Date)

        Dim strAbgleich As String
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim strDatum As String

        ' The date goes through a string and is converted back by the DateTime parameter, so the
        ' round trip follows the current culture's date format.
        strDatum = CStr(dteDatum)

        ' speichern der Kennung
        strAbgleich = "Update mFirma2012 set DatumAbgleichAdressen = @DatumAbgleichAdressen "
        ' Firm and version filters mirror those in LesenDatumAbgleich so that both methods address
        ' the same row.
        strAbgleich += " Where FirmaId = @FirmaId "
        strAbgleich += " And Version = 2023"

        Try
            conStamm.ConnectionString = myConnectionString
            conStamm.Open()

            comStamm.CommandText = strAbgleich
            comStamm.Connection = conStamm

            comStamm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            comStamm.Parameters.Add("@DatumAbgleichAdressen", SqlDbType.DateTime, 8, "DatumAbgleichAdressen").Value = strDatum

            comStamm.ExecuteNonQuery()
            conStamm.Close()
            comStamm.Dispose()

        Catch myerror As SqlException
            MsgBox("Fehler beim Schreiben des Abgleichdatums der Adressen: " + myerror.Message, MsgBoxStyle.Critical, gSoftwareText)
        Finally
            ' The Finally block also releases the command and connection when the update fails,
            ' since the Close and Dispose inside the Try are then skipped.
            comStamm.Dispose()
            conStamm.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Links the local address intAdressenId to the local counterpart of the remote billing address
    ''' intAdrRE_IdBO, with the link code "Rechnungsadresse". No link is added if the counterpart is
    ''' not found or the link already exists.
    ''' </summary>
    Private Sub RechnungsadresseBOinSIEMIschreiben(intAdressenId As Integer, intAdrRE_IdBO As Integer)
        Dim intAdrId As Integer
        Dim dteAktuell As String
        Dim strName As String
        Dim strSQL As String
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim BlueOfficeReader As SqlDataReader


        dteAktuell = CStr(Date.Now)

        strName = ""
        ' This first query runs against myConnectionString2, despite the conStamm name, because
        ' the A_ADRESSEN table is read there.
        strSQL = "select ADR_NAME, ADR_VORNAME from A_ADRESSEN where ADR_NR = @ADR_NR"

        conStamm.ConnectionString = myConnectionString2
        conStamm.Open()

        Try
            comStamm.Connection = conStamm
            comStamm.CommandText = strSQL
            comStamm.Parameters.Add("@ADR_NR", SqlDbType.Int, 4, "ADR_NR").Value = intAdrRE_IdBO
            BlueOfficeReader = comStamm.ExecuteReader()
            ' Builds "first name surname". For example, surname S and first name F give "F S",
            ' while only a first name gives just that name. The result is upper-cased before the
            ' lookup.
            While BlueOfficeReader.Read()
                If Not BlueOfficeReader.IsDBNull(0) Then
                    strName = BlueOfficeReader.GetString(0)
                End If
                If Not BlueOfficeReader.IsDBNull(1) Then
                    If strName.Trim.Length > 0 Then
                        strName = BlueOfficeReader.GetString(1) + " " + strName
                    Else
                        strName = BlueOfficeReader.GetString(1)
                    End If
                End If
            End While
        Catch myerror As SqlException

            MsgBox(myerror.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        comStamm.Dispose()
        conStamm.Close()

        ' Welche Adresse hat intAdrRE_IdBO
        intAdrId = AdressenLesenFAdressenIdoSuchschluessel(intAdrRE_IdBO, strName.ToUpper)

        ' Wenn diese vorhanden ...
        If intAdrId > 0 And intAdressenId > 0 Then
            'Rechnungsadresse in mAdressenUnterAdressen
            If LesenUnterAdressenId(intAdressenId, intAdrId) <= 0 Then
                ' The same connection and command objects are reused for the local database, so
                ' the connection string is replaced before they are opened again.
                conStamm.ConnectionString = myConnectionString
                conStamm.Open()

                ' dann im Stamm eintragen, wenn sie nicht vorhanden ist
                strSQL = "INSERT INTO mAdressenUnterAdressen (UnterId, UnterAdressenCode, HauptId, UpdatedBy, UpdatedDate) "
                strSQL += " VALUES (@UnterId, @UnterAdressenCode, @HauptId, @UpdatedBy, @UpdatedDate)"

                ' The link stores the billing address as UnterId and the main address as HauptId,
                ' the same roles LesenUnterAdressenId queries.
                comStamm.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intAdrId
                comStamm.Parameters.Add("@UnterAdressenCode", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = "Rechnungsadresse"
                comStamm.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intAdressenId
                comStamm.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                comStamm.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = dteAktuell

                Try
                    comStamm.Connection = conStamm
                    comStamm.CommandText = strSQL
                    comStamm.ExecuteNonQuery()
                Catch myerror As SqlException
                    MsgBox(myerror.Message, MsgBoxStyle.Critical, gSoftwareText)
                End Try

                comStamm.Dispose()
                conStamm.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the UnterAdressenId of the "Rechnungsadresse" link between main address intAdrId and
    ''' sub address intUnterAdrId, or 0 when there is no such link. Callers treat a value of zero or
    ''' below as "not linked".
    ''' </summary>
    Private Function LesenUnterAdressenId(intAdrId As Integer, intUnterAdrId As Integer) As Integer

        Dim intReturn As Integer = 0
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim strSQL As String
        Dim readerStamm As SqlDataReader

        ' The code is fixed, so links of other types between the same two addresses are not found
        ' here.
        strSQL = "SELECT UnterAdressenId from mAdressenUnterAdressen where HauptId = @HauptId AND UnterId = @UnterId and UnterAdressenCode = @Code "

        conStamm.ConnectionString = myConnectionString
        conStamm.Open()

        Try
            comStamm.Connection = conStamm
            comStamm.CommandText = strSQL
            comStamm.Parameters.Add("@HauptId", SqlDbType.Int, 4, "HauptId").Value = intAdrId
            comStamm.Parameters.Add("@UnterId", SqlDbType.Int, 4, "UnterId").Value = intUnterAdrId
            comStamm.Parameters.Add("@Code", SqlDbType.VarChar, 40, "UnterAdressenCode").Value = "Rechnungsadresse"
            readerStamm = comStamm.ExecuteReader()

            ' If duplicate links exist, the id from the last row read is returned.
            While readerStamm.Read()
                If Not readerStamm.IsDBNull(0) Then
                    intReturn = readerStamm.GetValue(0)
                End If
            End While

            readerStamm.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message)
        End Try

        conStamm.Close()
        comStamm.Dispose()

        Return intReturn

    End Function

    ''' <summary>
    ''' Turns the group codes of an address into short remark texts and writes them to project
    ''' remarks 3 and 6 via SchreibenInProjektBemerkungen. Addresses whose groups yield no matching
    ''' descriptions leave the remarks untouched.
    ''' </summary>
    Private Sub SchreibenBemerkungen(strAdrGru As String, intAdrId As Integer)

        ' Gruppen Bemerkungen (Abo Vertrag) in Projektbemerkungen Nr. 3 und 6 schreiben..
        ' Gruppen ersetzen, mehrere Gruppen werden durch Kommata ersetzt
        Dim strGruTxTNeu As String
        Dim conStamm As New SqlConnection
        Dim comStamm As New SqlCommand
        Dim strBem3 As String
        Dim strBem5 As String
        Dim strBem6 As String
        Dim strIn As String
        Dim strTxt As String
        Dim strOT As String
        Dim readerStamm As SqlDataReader
        Dim strCodes As String()
        Dim strCode As String
        Dim sbCodes As StringBuilder
        Dim j As Integer

        strBem3 = ""
        strBem5 = ""
        strBem6 = ""

        ' AdressGruppenReturn yields a comma-separated list of codes. A blank result skips all
        ' database work.
        strGruTxTNeu = AdressGruppenReturn(strAdrGru)

        If strGruTxTNeu.Trim.Length > 0 Then
            strCodes = Split(strGruTxTNeu, ",")
            sbCodes = New StringBuilder
            ' @FirmaId is added before the code parameters, and all parameters sit on the command
            ' before its text is set, which is fine because they are matched by name at execution.
            comStamm.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            For j = 0 To strCodes.Length - 1
                strCode = strCodes(j).Trim
                ' A code written as a quoted SQL literal is unquoted and its doubled quotes
                ' collapsed. For example, 'A''B' becomes A'B, so quoted and bare codes bind the
                ' same value.
                If strCode.Length >= 2 AndAlso strCode.StartsWith("'") AndAlso strCode.EndsWith("'") Then
                    strCode = strCode.Substring(1, strCode.Length - 2).Replace("''", "'")
                End If
                If j > 0 Then
                    sbCodes.Append(", ")
                End If
                ' Each code gets its own parameter, so "A, B" produces "IN (@Code0, @Code1)" with
                ' values A and B instead of code text pasted into the SQL.
                sbCodes.Append("@Code" & j)
                comStamm.Parameters.Add("@Code" & j, SqlDbType.VarChar).Value = strCode
            Next j

            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            ' Ordering by code keeps the appended remark texts in a stable order from one run to
            ' the next.
            SqlString += "FirmaID = @FirmaId and Code In (" & sbCodes.ToString() & ") "
            SqlString += "Order By Code"

            conStamm.ConnectionString = myConnectionString
            conStamm.Open()

            Try
                comStamm.Connection = conStamm
                comStamm.CommandText = SqlString
                readerStamm = comStamm.ExecuteReader()

                While readerStamm.Read()
                    If Not readerStamm.IsDBNull(2) Then

                        strIn = readerStamm.GetString(2)
                        ' Checks run in this order, so a description containing both "Vertrag" and
                        ' "Abo" counts as "Vertrag". Both branches are handled identically below,
                        ' and "Rabatt" descriptions are classified but not written.
                        If InStr(strIn, "Vertrag") > 0 Then
                            strOT = "Vertrag"
                        ElseIf InStr(strIn, "Abo") > 0 Then
                            strOT = "Abo"
                        ElseIf InStr(strIn, "Rabatt") > 0 Then
                            strOT = "Rabatt"
                        Else
                            strOT = strIn
                        End If

                        If strOT = "Vertrag" Or strOT = "Abo" Then
                            ' Removes a fixed prefix and abbreviates the four update and support
                            ' phrases. For example, "Support-Vertrag Plus" becomes "SV Plus".
                            strTxt = Replace(strIn, "ONE 50 ", "")
                            strTxt = Replace(strTxt, "Update-Abo", "UA")
                            strTxt = Replace(strTxt, "Update-Vertrag", "UV")
                            strTxt = Replace(strTxt, "Support-Abo", "SA")
                            strTxt = Replace(strTxt, "Support-Vertrag", "SV")

                            ' Each text is appended with ", ", so the remarks end with a trailing
                            ' comma and space.
                            strBem3 = strBem3 + strTxt + ", "
                            strBem6 = strBem6 + strTxt + ", "

                        ElseIf strOT = "SofTax Hotline" Then
                            ' Only a description exactly equal to this one literal is copied
                            ' unabbreviated. Other descriptions without the keywords are dropped.
                            strBem3 = strBem3 + strIn + ", "
                            strBem6 = strBem6 + strIn + ", "

                        End If

                    End If
                End While

                readerStamm.Close()

                ' Remarks are written only when at least one description matched, so existing
                ' remarks are kept otherwise.
                If strBem3.Length > 0 Then
                    SchreibenInProjektBemerkungen(strBem3, "Bemerkungen3", intAdrId)
                End If

                If strBem5.Length > 0 Then
                    SchreibenInProjektBemerkungen(strBem5, "Bemerkungen5", intAdrId)
                End If

                If strBem6.Length > 0 Then
                    SchreibenInProjektBemerkungen(strBem6, "Bemerkungen6", intAdrId)
                End If

            Catch myerror As DataException
                MsgBox(myerror.Message, MsgBoxStyle.Critical, gSoftwareText)
            Finally
                comStamm.Dispose()
                conStamm.Close()
            End Try

        End If

    End Sub

#End Region

End Class
