' Copies one address, found by its search key in the main database, into the A_Adressen table of
' the second database (BO), then carries over its contact persons, groups, a detail sheet and
' project and billing data. The source row is read once, and its four typed phone slots are sorted
' into fixed target fields. The function then either updates an existing BO row or inserts a new
' one numbered max(ADR_Nr)+1. An existing row is found through the number stored on the source, or
' through a name, first name and postal-code match. After the write, UpdateFAdressenId stores the
' BO number back on the source, so the next transfer of the same address takes the update path.
' The follow-up steps run only while the error flag bTransferFehler is clear and a BO row key is
' known, and each step's return value replaces that flag.
Imports branevo.SIEMI2023.Common
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports System.Math
Imports GemBox.Document
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinToolTip
Imports System.Text

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the source search key and writes it to BO. The result is False only on the two early
    ''' exits: when StartDBSQL2 cannot open the second database, or when no new ADR_Nr can be
    ''' determined. All other problems are reported by message boxes and, through bTransferFehler,
    ''' by the closing warning.
    ''' </summary>
    Private Function AdressenTransferieren(ByVal strAdresseZuUe As String) As Boolean

        ' Set to True here and changed only on the two early exits, so it is the value returned at
        ' the end in every other case.
        Dim bAdressenTransferieren As Boolean
        bAdressenTransferieren = True

        Dim AdrVL As New SqlConnection
        Dim AdrVLCommand As New SqlCommand
        Dim AdrVLRead As SqlDataReader

        ' This flag is set to False on every path in this function and is only handed on to
        ' BlueOfficeSchreibenDetail.
        Dim bRechnungsAdresseNochImVertreiber As Boolean = False

        ' Collects failures of the BO steps. While it is True, the contact person, group, detail
        ' and project steps are skipped, and at the end it triggers the "not completely
        ' transferred" message.
        Dim bTransferFehler As Boolean = False

        Dim strSQL As String
        Dim strSortierung As String
        Dim iSprache As Integer
        Dim iAdressenAdrId As Integer
        ' intAdrId carries the BO number (ADR_NR), the value written as ADR_Nr, Barcode and
        ' possibly RechnungsNr and stored back on the source. iBoAdrId carries the BO row key
        ' ADR_ID, which the UPDATE matches on and which every follow-up writer receives.
        Dim intAdrId As Integer
        Dim iBoAdrId As Integer

        Dim str_ADR_Anrede As String
        Dim str_ADR_Name As String
        Dim str_ADR_Vorname As String
        Dim str_ADR_Zusatz As String
        Dim str_ADR_Abteilung As String
        Dim str_ADR_Strasse As String
        Dim str_ADR_PostFach As String
        Dim str_ADR_Land As String
        Dim str_ADR_PLZ As String
        Dim str_ADR_Ort As String
        Dim str_ADR_Kanton As String
        Dim strTel1B As String
        Dim strTel1 As String
        Dim strTel2B As String
        Dim strTel2 As String
        Dim strTel3B As String
        Dim strTel3 As String
        Dim strTel4B As String
        Dim strTel4 As String
        Dim strTelArt As String
        Dim strTelNr As String
        Dim str_ADR_Tel1 As String
        Dim str_ADR_Tel2 As String
        Dim str_ADR_Tel3 As String
        Dim str_ADR_Tel4 As String
        Dim str_ADR_FAX As String
        Dim str_ADR_eMail As String
        Dim str_ADR_Internet As String
        Dim str_ADR_VersichertenNr As String
        Dim bool_ADR_Inaktiv As Boolean
        Dim str_ADR_Language As String
        Dim str_ADR_Briefanrede As String
        Dim str_ADR_Text1 As String
        Dim str_ADR_Text2 As String
        Dim str_ADR_Text3 As String
        Dim str_ADR_Text4 As String
        Dim str_ADR_Gruppen As String
        Dim str_ADR_FAdressenId As String
        ' dtpLeer serves as the "no birthday" marker. As long as this variable still equals it,
        ' the Geburtstag column is left out of both the UPDATE and the INSERT text.
        Dim dat_ADR_Geburtstag As Date = dtpLeer
        ' Filled only on the update path from LesenRechnungsadresseNrBO. It stays 0 for a new BO
        ' row, which matters for the comparison before the billing address is written at the end.
        Dim iRechnungsNrBO As Integer = 0

        ' Switches to the busy-but-usable cursor while the database round trips below run.
        Cursor.Current = Cursors.AppStarting

        ' Resolves the billing address belonging to this search key to its source id. That id is
        ' later used to read the billing e-mail.
        Dim iRechnungsAdrId As Integer = AdressenIdLesen(RechnungsAdresseLesen(strAdresseZuUe))
        ' The BO number of the billing address. When it is positive it becomes ADR_RechnungsNr of
        ' the transferred row; when it is 0 the row's own number is used instead.
        Dim iRechnungsNr As Integer = BlueOffice_Lesen_AdrNr(iRechnungsAdrId)

        '
        ' Daten der Adresse bereitstellen
        '
        iAdressenAdrId = 0
        ' Every text field starts empty because the reader below skips NULL columns, and the later
        ' .Length, .Trim and comparison checks need a defined string rather than Nothing.
        str_ADR_Anrede = ""
        str_ADR_Vorname = ""
        str_ADR_Name = ""
        str_ADR_Zusatz = ""
        str_ADR_PostFach = ""
        str_ADR_Strasse = ""
        str_ADR_PLZ = ""
        str_ADR_Ort = ""
        str_ADR_Land = ""
        strTel1B = ""
        strTel1 = ""
        strTel2B = ""
        strTel2 = ""
        strTel3B = ""
        strTel3 = ""
        strTel4B = ""
        strTel4 = ""
        str_ADR_eMail = ""
        bool_ADR_Inaktiv = False
        str_ADR_Internet = ""
        str_ADR_VersichertenNr = ""
        str_ADR_Language = ""
        str_ADR_Briefanrede = ""
        str_ADR_Text1 = ""
        str_ADR_Text2 = ""
        str_ADR_Text3 = ""
        str_ADR_Text4 = ""
        str_ADR_Gruppen = ""
        str_ADR_Tel1 = ""
        str_ADR_Tel3 = ""
        str_ADR_FAX = ""
        str_ADR_Tel4 = ""
        str_ADR_Tel2 = ""
        str_ADR_FAdressenId = ""

        ' The reader below accesses columns by position. The comment numbers refer to this select
        ' list: 0 AdressenId, 21 SpracheName, 29 EMail1, 39 FAdressenId, 42 AHVN, 46 Gesperrt.
        ' Inserting or removing a column here shifts every later index.
        strSQL = "SELECT mAdressen.AdressenId, mAdressen.Anrede, mAdressen.Name, mAdressen.VorName, "
        strSQL &= "mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Tel1B, mAdressen.Tel1, "
        strSQL &= "mAdressen.Tel2B, mAdressen.Tel2, mAdressen.Tel3B, mAdressen.Tel3, "
        strSQL &= "mAdressen.Tel4B, mAdressen.Tel4, mAdressen.Geburtstag, mAdressen.Strasse, "
        strSQL &= "mAdressen.AHV,mAdressen.PostFach, mAdressen.PLZ, mAdressen.Land, mAdressen.Ort, "
        strSQL &= "mSprache.SpracheName, mAdressen.Briefanrede1, mAdressen.Briefanrede2, "
        strSQL &= "mAdressen.kurzadresse, mAdressen.Bemerkung1, mAdressen.Bemerkung2, mAdressen.Bemerkung3, "
        strSQL &= "mAdressen.Bemerkung4, mAdressen.EMail1, mAdressen.EMail2, mAdressen.EMail3, mAdressen.EMail4, mAdressen.Homepage, "
        strSQL &= "mAdressen.AdressenGruppen, mAdressen.FrauName, mAdressen.FrauVorName, "
        strSQL &= "mAdressen.FrauGeburtstag, mAdressen.FrauVerwenden, mAdressen.FAdressenId, mAdressen.AdressenId, m_SteuerDaten.SteuernId,mAdressen.AHVN,mAdressen.AHVF,mAdressen.AHVFN, mAdressen.UID, mAdressen.Gesperrt, "
        strSQL &= "mAdressenAnsprechpersonen.AdressenId, mAdressenUnterAdressen.HauptId,mAdressen.UpdatedDate, mBenutzer.BenutzerName, mAdressen.Hausnummer "
        ' The INNER JOIN on mSprache drops an address without a matching language row. In that
        ' case iAdressenAdrId stays 0 and nothing is transferred. The outer joins to contact
        ' persons and sub-addresses can return several rows for one address.
        strSQL &= "FROM mAdressen INNER JOIN mSprache ON mAdressen.SpracheId = mSprache.SpracheId "
        strSQL &= "Left OUTER JOIN m_SteuerDaten ON mAdressen.AdressenId = m_SteuerDaten.AdressenId "
        strSQL &= "left outer join mAdressenAnsprechpersonen on mAdressen.AdressenId=mAdressenAnsprechpersonen.AdressenId "
        strSQL &= "left join mAdressenUnterAdressen on mAdressen.AdressenId=mAdressenUnterAdressen.HauptId "
        strSQL &= "left join mBenutzer on mAdressen.UpdatedBy=mBenutzer.MitarbeiterId "
        strSQL &= "Where mAdressen.Suchschluessel = @Suchschluessel "

        ' The open happens before the Try, so a connection error here is not handled by the Catch
        ' below and leaves the function.
        AdrVL.ConnectionString = myConnectionString
        AdrVL.Open()

        Try
            '
            ' Command objekt inizialisieren
            '
            AdrVLCommand.Connection = AdrVL
            ' The search key travels as a VarChar(50) parameter, not as part of the SQL text.
            AdrVLCommand.CommandText = strSQL
            '
            ' Parameter zufügen
            '
            AdrVLCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = strAdresseZuUe
            '
            ' SQL ausführen
            '
            AdrVLRead = AdrVLCommand.ExecuteReader()

            ' When the joins produce several rows, each row overwrites the values of the previous
            ' one for every non-NULL column, so the last row read decides.
            While AdrVLRead.Read()

                ' A positive id is the later signal that the address was found at all. With 0, the
                ' whole transfer block is skipped.
                If Not AdrVLRead.IsDBNull(0) Then iAdressenAdrId = AdrVLRead.GetInt32(0)
                If Not AdrVLRead.IsDBNull(1) Then str_ADR_Anrede = AdrVLRead.GetString(1)
                If Not AdrVLRead.IsDBNull(2) Then str_ADR_Name = AdrVLRead.GetString(2)
                If Not AdrVLRead.IsDBNull(3) Then str_ADR_Vorname = AdrVLRead.GetString(3)
                If Not AdrVLRead.IsDBNull(4) Then str_ADR_Zusatz = AdrVLRead.GetString(4)
                If Not AdrVLRead.IsDBNull(5) Then str_ADR_Abteilung = AdrVLRead.GetString(5) 'strAbteilung in BlueOffice Zusatz 2
                If Not AdrVLRead.IsDBNull(6) Then strTel1B = AdrVLRead.GetString(6)
                If Not AdrVLRead.IsDBNull(7) Then strTel1 = AdrVLRead.GetString(7)
                If Not AdrVLRead.IsDBNull(8) Then strTel2B = AdrVLRead.GetString(8)
                If Not AdrVLRead.IsDBNull(9) Then strTel2 = AdrVLRead.GetString(9)
                If Not AdrVLRead.IsDBNull(10) Then strTel3B = AdrVLRead.GetString(10)
                If Not AdrVLRead.IsDBNull(11) Then strTel3 = AdrVLRead.GetString(11)
                If Not AdrVLRead.IsDBNull(12) Then strTel4B = AdrVLRead.GetString(12)
                If Not AdrVLRead.IsDBNull(13) Then strTel4 = AdrVLRead.GetString(13)
                ' A non-NULL birthday replaces the dtpLeer marker and so switches on the
                ' Geburtstag column in the BO statements.
                If Not AdrVLRead.IsDBNull(14) Then dat_ADR_Geburtstag = AdrVLRead.GetDateTime(14)
                If Not AdrVLRead.IsDBNull(15) Then str_ADR_Strasse = AdrVLRead.GetString(15)
                ' Column 16 (AHV) is not read. The post box comes from column 17.
                If Not AdrVLRead.IsDBNull(17) Then str_ADR_PostFach = AdrVLRead.GetString(17)
                If Not AdrVLRead.IsDBNull(18) Then str_ADR_PLZ = AdrVLRead.GetString(18)
                If Not AdrVLRead.IsDBNull(19) Then str_ADR_Land = AdrVLRead.GetString(19)
                If Not AdrVLRead.IsDBNull(20) Then str_ADR_Ort = AdrVLRead.GetString(20)
                ' The language name is mapped to a BO language number further down.
                If Not AdrVLRead.IsDBNull(21) Then str_ADR_Language = AdrVLRead.GetString(21)
                ' Only Briefanrede1 (column 22) is taken. Columns 23 and 24 are not read.
                If Not AdrVLRead.IsDBNull(22) Then str_ADR_Briefanrede = AdrVLRead.GetString(22)
                ' Bemerkung1 to Bemerkung4 (columns 25 to 28) become BO Text1 to Text4. Text4
                ' later also receives strSuchschluessel.
                If Not AdrVLRead.IsDBNull(25) Then str_ADR_Text1 = AdrVLRead.GetString(25)
                If Not AdrVLRead.IsDBNull(26) Then str_ADR_Text2 = AdrVLRead.GetString(26)
                If Not AdrVLRead.IsDBNull(27) Then str_ADR_Text3 = AdrVLRead.GetString(27)
                If Not AdrVLRead.IsDBNull(28) Then str_ADR_Text4 = AdrVLRead.GetString(28)
                ' Only EMail1 (column 29) feeds the BO e-mail field.
                If Not AdrVLRead.IsDBNull(29) Then str_ADR_eMail = AdrVLRead.GetString(29)
                If Not AdrVLRead.IsDBNull(30) Then AdrVLRead.GetString(30)
                If Not AdrVLRead.IsDBNull(31) Then AdrVLRead.GetString(31)
                If Not AdrVLRead.IsDBNull(32) Then AdrVLRead.GetString(32)
                ' Homepage is carried over as the BO Internet field.
                If Not AdrVLRead.IsDBNull(33) Then str_ADR_Internet = AdrVLRead.GetString(33)
                ' The raw group string is converted and split into group codes after the BO row
                ' exists.
                If Not AdrVLRead.IsDBNull(34) Then str_ADR_Gruppen = AdrVLRead.GetString(34)
                ' Column 39 holds the BO number written back by UpdateFAdressenId on an earlier
                ' transfer. A numeric value there leads to the update path.
                If Not AdrVLRead.IsDBNull(39) Then str_ADR_FAdressenId = AdrVLRead.GetString(39)
                If Not AdrVLRead.IsDBNull(41) Then AdrVLRead.GetInt32(41)
                ' Column 42 (AHVN) is what ends up in ADR_VersichertenNr.
                If Not AdrVLRead.IsDBNull(42) Then str_ADR_VersichertenNr = AdrVLRead.GetString(42)
                If Not AdrVLRead.IsDBNull(45) Then AdrVLRead.GetString(45)
                ' Gesperrt is read as text and compared numerically with 0. "0" keeps the address
                ' active in BO, and any other number marks it inactive.
                If Not AdrVLRead.IsDBNull(46) Then
                    If AdrVLRead.GetString(46) = 0 Then
                        bool_ADR_Inaktiv = False
                    Else
                        bool_ADR_Inaktiv = True
                    End If
                End If
                '
                ' Feststellen ob die Adresse schon zur Rechnungsadresse transferiert wurde.
                '
                If Not AdrVLRead.IsDBNull(51) Then str_ADR_FAdressenId = AdrVLRead.GetString(51)
            End While
            '
            ' aufräumen
            '
            AdrVLCommand.Dispose()
            ' Connection and command are released here at the end of the read, so the following
            ' steps open their own connections.
            AdrVL.Close()
            AdrVL.Dispose()
        Catch ex As Exception
            ' After a read error the function goes on. If no id was read by then, iAdressenAdrId
            ' is still 0 and the transfer block below is skipped.
            MsgBox("Fehler beim Lesen der Adressen! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        '
        ' nur aufzeichnen wenn eine Adresse gefunden wurde
        '
        If iAdressenAdrId > 0 Then
            '
            ' Test die 4 Telefonnummern zum nachsehen
            '
            strTelArt = strTel1B
            ' A leading 0 is replaced by +41 after FncStr_TrimAll. For example "0791234567"
            ' becomes "+41791234567". A number that does not start with 0, such as "+4144...",
            ' stays as it is.
            strTelNr = FncStr_TrimAll(strTel1)
            If strTelNr.Length > 0 AndAlso Mid(strTelNr, 1, 1) = "0" Then strTelNr = "+41" & Mid(strTelNr, 2, strTelNr.Length - 1)
            If strTelNr.Length > 0 Then
                ' The type letter picks the target field: G or T go to Tel1, P to Tel2, M or N to
                ' Tel3, F to FAX and D to Tel4. Any other letter, including an empty one, drops
                ' the number. A field is filled only while it is still empty, so when two slots
                ' carry "G", the earlier slot wins.
                Select Case strTelArt
                    Case "G", "T"
                        If str_ADR_Tel1.Length = 0 Then str_ADR_Tel1 = strTelNr
                    Case "P"
                        If str_ADR_Tel2.Length = 0 Then str_ADR_Tel2 = strTelNr
                    Case "M", "N"
                        If str_ADR_Tel3.Length = 0 Then str_ADR_Tel3 = strTelNr
                    Case "F"
                        If str_ADR_FAX.Length = 0 Then str_ADR_FAX = strTelNr
                    Case "D"
                        If str_ADR_Tel4.Length = 0 Then str_ADR_Tel4 = strTelNr
                End Select
            End If

            ' Second slot, same rule. It can only fill target fields that slot 1 left empty.
            strTelArt = strTel2B
            strTelNr = FncStr_TrimAll(strTel2)
            If strTelNr.Length > 0 AndAlso Mid(strTelNr, 1, 1) = "0" Then strTelNr = "+41" & Mid(strTelNr, 2, strTelNr.Length - 1)
            If strTelNr.Length > 0 Then
                Select Case strTelArt
                    Case "G", "T"
                        If str_ADR_Tel1.Length = 0 Then str_ADR_Tel1 = strTelNr
                    Case "P"
                        If str_ADR_Tel2.Length = 0 Then str_ADR_Tel2 = strTelNr
                    Case "M", "N"
                        If str_ADR_Tel3.Length = 0 Then str_ADR_Tel3 = strTelNr
                    Case "F"
                        If str_ADR_FAX.Length = 0 Then str_ADR_FAX = strTelNr
                    Case "D"
                        If str_ADR_Tel4.Length = 0 Then str_ADR_Tel4 = strTelNr
                End Select
            End If

            ' Third slot, same rule and same first-come order.
            strTelArt = strTel3B
            strTelNr = FncStr_TrimAll(strTel3)
            If strTelNr.Length > 0 AndAlso Mid(strTelNr, 1, 1) = "0" Then strTelNr = "+41" & Mid(strTelNr, 2, strTelNr.Length - 1)
            If strTelNr.Length > 0 Then
                Select Case strTelArt
                    Case "G", "T"
                        If str_ADR_Tel1.Length = 0 Then str_ADR_Tel1 = strTelNr
                    Case "P"
                        If str_ADR_Tel2.Length = 0 Then str_ADR_Tel2 = strTelNr
                    Case "M", "N"
                        If str_ADR_Tel3.Length = 0 Then str_ADR_Tel3 = strTelNr
                    Case "F"
                        If str_ADR_FAX.Length = 0 Then str_ADR_FAX = strTelNr
                    Case "D"
                        If str_ADR_Tel4.Length = 0 Then str_ADR_Tel4 = strTelNr
                End Select
            End If

            ' Fourth slot, same rule. After this block each of Tel1, Tel2, Tel3, Tel4 and FAX
            ' holds at most one number.
            strTelArt = strTel4B
            strTelNr = FncStr_TrimAll(strTel4)
            If strTelNr.Length > 0 AndAlso Mid(strTelNr, 1, 1) = "0" Then strTelNr = "+41" & Mid(strTelNr, 2, strTelNr.Length - 1)
            If strTelNr.Length > 0 Then
                Select Case strTelArt
                    Case "G", "T"
                        If str_ADR_Tel1.Length = 0 Then str_ADR_Tel1 = strTelNr
                    Case "P"
                        If str_ADR_Tel2.Length = 0 Then str_ADR_Tel2 = strTelNr
                    Case "M", "N"
                        If str_ADR_Tel3.Length = 0 Then str_ADR_Tel3 = strTelNr
                    Case "F"
                        If str_ADR_FAX.Length = 0 Then str_ADR_FAX = strTelNr
                    Case "D"
                        If str_ADR_Tel4.Length = 0 Then str_ADR_Tel4 = strTelNr
                End Select
            End If

            ' Maps the German language name to the BO language number 1 to 4. An empty or unknown
            ' name, such as "spanisch", falls back to 1.
            Select Case str_ADR_Language
                Case "deutsch"
                    iSprache = 1
                Case "französisch"
                    iSprache = 2
                Case "italienisch"
                    iSprache = 3
                Case "englisch"
                    iSprache = 4
                Case Else
                    iSprache = 1
            End Select
            '
            ' Hier wird die Adresse zur Rechnungsadresse transferiert
            '
            '
            ' Verbindung zum BO offen halten
            '
            If Not StartDBSQL2("BRANEVO_AG", myServer) Then
                ' If StartDBSQL2 cannot open the second database, the function returns False
                ' before anything has been written to BO.
                MsgBox("Datenbank BRANEVO_AG auf " & myServer & " konnte nicht geöffnet werden!", MsgBoxStyle.Information, gSoftware)
                AdressenTransferieren = False
                Exit Function
            End If

            ' An empty country defaults to "CH" before the canton is looked up.
            If str_ADR_Land.Length = 0 Then str_ADR_Land = "CH"
            ' The canton is looked up from the trimmed postal code and is not read from the source
            ' row.
            str_ADR_Kanton = LesenKanton(str_ADR_PLZ.Trim)
            '
            ' Adresse existiert schon im BO
            '
            If IsNumeric(str_ADR_FAdressenId) Then
                ' A numeric stored value is the BO number from an earlier transfer.
                intAdrId = CInt(str_ADR_FAdressenId)
                ' Adresse im BO noch vorhanden
                iBoAdrId = LesenAdrIdbo(intAdrId)
                ' A result of 0 means the stored number no longer resolves to a BO row. The link
                ' on the source is cleared with 0, and intAdrId is reset so that the
                ' match-or-insert logic below runs.
                If iBoAdrId = 0 Then
                    UpdateFAdressenId(iAdressenAdrId, 0)
                    'Wenn die bo Adresse immer noch nicht gefunden wird, dann soll sie neu erfasst werden.
                    intAdrId = 0
                End If
            Else
                ' An empty or non-numeric stored value means there is no link yet.
                intAdrId = 0
            End If
            '
            ' die Fremdadresse existiert schon im BO und kann modifiziert werden
            ' Neu schreiben ist also nicht mehr notwendig
            '
            If intAdrId > 0 Then
                ' Resolves the linked number to its row key. A positive result leads to the UPDATE
                ' branch.
                iBoAdrId = LesenAdrIdbo(intAdrId)
            Else
                ' Without a usable link, an existing BO row is searched by exact Name, Vorname and
                ' PLZ. If nothing matches, both values stay 0 and a new row is inserted.
                intAdrId = 0
                iBoAdrId = 0

                ' If several BO rows match, the loop below keeps the ADR_ID and ADR_NR of the last
                ' row returned.
                strSQL = "select ADR_ID, ADR_NR from A_ADRESSEN where ADR_Name=@Name and ADR_Vorname=@Vorname and ADR_PLZ=@PLZ"

                ' myConnectionString2 points to the BO database. The source queries use
                ' myConnectionString.
                AdrVL.ConnectionString = myConnectionString2
                AdrVL.Open()

                Try
                    '
                    ' Command objekt inizialisieren
                    '
                    AdrVLCommand.Connection = AdrVL
                    ' The values are cut with Mid to the widths used here. For example, a
                    ' 35-character first name is compared by its first 30 characters only.
                    AdrVLCommand.CommandText = strSQL
                    '
                    ' Parameter zufügen
                    '
                    AdrVLCommand.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = Mid(str_ADR_Name, 1, 50)
                    AdrVLCommand.Parameters.Add("@Vorname", SqlDbType.VarChar, 30, "Vorname").Value = Mid(str_ADR_Vorname, 1, 30)
                    AdrVLCommand.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = Mid(str_ADR_PLZ, 1, 10)
                    '
                    ' SQL ausführen
                    '
                    AdrVLRead = AdrVLCommand.ExecuteReader()
                    '
                    ' Sortierung vorbereiten
                    '
                    While AdrVLRead.Read()
                        ' Column 0 is the row key (ADR_ID) and column 1 is the number (ADR_NR),
                        ' matching the meaning of the two variables.
                        iBoAdrId = AdrVLRead.GetInt32(0)
                        intAdrId = AdrVLRead.GetInt32(1)
                    End While

                Catch exSQL As SqlException
                    ' With a lookup error iBoAdrId stays 0, so the code continues into the insert
                    ' branch. The set flag keeps the follow-up steps from running.
                    MsgBox(exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                    bTransferFehler = True
                End Try
                '
                ' aufräumen
                '
                AdrVLCommand.Dispose()
                AdrVL.Close()
                AdrVL.Dispose()
            End If

            ' Builds the BO sort key as "Name Vorname / / Strasse / PLZ / Ort". For example,
            ' "Beispiel", "Anna", "Hauptweg 1", "8000", "Zürich" gives "Beispiel Anna / / Hauptweg
            ' 1 / 8000 / Zürich". The first name and its space are omitted when the first name is
            ' blank.
            strSortierung = str_ADR_Name

            If Len(str_ADR_Vorname.Trim) > 0 Then
                strSortierung = strSortierung & " " & str_ADR_Vorname
            End If

            strSortierung &= " / / "
            strSortierung &= str_ADR_Strasse
            strSortierung &= " / "
            strSortierung &= str_ADR_PLZ
            strSortierung &= " / "
            strSortierung &= str_ADR_Ort
            ' The key passes through FncText and is then cut to 100 characters, the size of
            ' ADR_Sortierung.
            strSortierung = Mid(FncText(strSortierung), 1, 100)

            ' Keeps the address e-mail apart because str_ADR_eMail is reused for the billing
            ' e-mail in the project step at the end.
            Dim strFremdMailAdressen As String = str_ADR_eMail

            ' An empty or whitespace-only letter greeting gets the standard German greeting, so BO
            ' never receives a blank one.
            If str_ADR_Briefanrede.Trim.Length = 0 Then str_ADR_Briefanrede = "Sehr geehrte Damen und Herren"
            '
            ' Adresse im BO noch vorhanden -> modifizieren
            '
            If iBoAdrId > 0 Then
                ' These flags decide which optional fields the UPDATE touches.
                Dim bWriteBriefanrede As Boolean
                Dim bWriteeMail As Boolean
                Dim bWriteInternet As Boolean
                Dim bWriteTel1 As Boolean
                Dim bWriteTel2 As Boolean
                Dim bWriteTel3 As Boolean
                Dim bWriteTel4 As Boolean
                Dim bWriteFax As Boolean

                ' Each flag is True only when VorhandenInBO reports the field as not present for
                ' this row. Only then is the column and its parameter included, so otherwise the
                ' current BO value of greeting, e-mail, Internet, phones and fax is kept.
                bWriteBriefanrede = Not VorhandenInBO(iBoAdrId, "ADR_Briefanrede")
                bWriteeMail = Not VorhandenInBO(iBoAdrId, "ADR_Email")
                bWriteInternet = Not VorhandenInBO(iBoAdrId, "ADR_Internet")
                bWriteTel1 = Not VorhandenInBO(iBoAdrId, "ADR_Tel1")
                bWriteTel2 = Not VorhandenInBO(iBoAdrId, "ADR_Tel2")
                bWriteTel3 = Not VorhandenInBO(iBoAdrId, "ADR_Tel3")
                bWriteTel4 = Not VorhandenInBO(iBoAdrId, "ADR_Tel4")
                bWriteFax = Not VorhandenInBO(iBoAdrId, "ADR_FAX")

                ' The billing number currently stored in BO for this number. It is compared with
                ' the source billing number before the billing address is written.
                iRechnungsNrBO = CInt(Me.LesenRechnungsadresseNrBO(intAdrId))

                bRechnungsAdresseNochImVertreiber = False
                AdrVL.ConnectionString = myConnectionString2
                AdrVL.Open()

                ' Every optional part ends with a comma, and the fixed last column
                ' ADR_VersichertenNr has none, so the SET list stays valid for any combination of
                ' flags. New columns belong before that last line.
                strSQL = "UPDATE A_Adressen Set "
                strSQL &= " ADR_Sortierung = @ADR_Sortierung, "
                strSQL &= " ADR_Anrede = @ADR_Anrede, "
                strSQL &= " ADR_Titel = @ADR_Titel,"
                strSQL &= " ADR_Name = @ADR_Name, "
                strSQL &= " ADR_Vorname = @ADR_Vorname, "
                strSQL &= " ADR_Zusatz = @ADR_Zusatz, "
                strSQL &= " ADR_Strasse = @ADR_Strasse, "
                strSQL &= " ADR_PostFach = @ADR_PostFach, "
                strSQL &= " ADR_Land = @ADR_Land, "
                strSQL &= " ADR_PLZ = @ADR_PLZ, "
                strSQL &= " ADR_Ort = @ADR_Ort, "
                strSQL &= " ADR_Kanton = @ADR_Kanton, "
                If bWriteBriefanrede Then strSQL &= " ADR_Briefanrede = @ADR_Briefanrede, "
                If bWriteTel1 Then strSQL &= " ADR_Tel1 = @ADR_Tel1,"
                If bWriteTel2 Then strSQL &= " ADR_Tel2 = @ADR_Tel2, "
                ' The Tel3 number and its description column are always updated together, as is
                ' Tel4 below.
                If bWriteTel3 Then
                    strSQL &= " ADR_TEL3BESCHR = @ADR_TEL3BESCHR, "
                    strSQL &= " ADR_Tel3 = @ADR_Tel3, "
                End If
                If bWriteTel4 Then
                    strSQL &= " ADR_TEL4BESCHR = @ADR_TEL4BESCHR, "
                    strSQL &= " ADR_Tel4= @ADR_Tel4, "
                End If
                If bWriteFax Then strSQL &= " ADR_FAX = @ADR_FAX, "
                strSQL &= " ADR_Sprache = @ADR_Sprache, "
                strSQL &= " ADR_RechnungsNr= @ADR_RechnungsNr, "
                strSQL &= " ADR_ERFDAT= @ADR_ERFDAT, "
                strSQL &= " ADR_ERFUSER= @ADR_ERFUSER, "
                strSQL &= " ADR_MUTDAT= @ADR_MUTDAT, "
                strSQL &= " ADR_MUTUSER= @ADR_MUTUSER, "
                strSQL &= " ADR_Barcode= @ADR_Barcode, "
                strSQL &= " ADR_Vertreter= @ADR_Vertreter, "
                If bWriteInternet Then strSQL &= " ADR_Internet= @ADR_Internet,"
                If bWriteeMail Then strSQL &= " ADR_Email = @ADR_Email, "
                strSQL &= " ADR_Text1 = @ADR_Text1, "
                strSQL &= " ADR_Text2 = @ADR_Text2, "
                strSQL &= " ADR_Text3 = @ADR_Text3, "
                strSQL &= " ADR_Text4 = @ADR_Text4, "
                strSQL &= " ADR_inaktiv = @ADR_inaktiv, "
                strSQL &= " ADR_FLAG = @ADR_FLAG, "
                ' The birthday is only set when the source has one, so an existing BO birthday is
                ' never overwritten with the dtpLeer marker.
                If dat_ADR_Geburtstag <> dtpLeer Then strSQL &= " ADR_Geburtstag = @ADR_Geburtstag, "
                strSQL &= " ADR_VersichertenNr = @ADR_VersichertenNr "
                strSQL &= " Where ADR_ID = @AdrId "

                Try
                    '
                    ' Command objekt inizialisieren
                    '
                    AdrVLCommand.Connection = AdrVL
                    AdrVLCommand.CommandText = strSQL
                    '
                    ' Parameter zufügen
                    '
                    AdrVLCommand.Parameters.Add("@ADR_Sortierung", SqlDbType.VarChar, 100, "ADR_Sortierung").Value = Mid(strSortierung, 1, 100)
                    ' Text values are cut with Mid to the column widths, for example Anrede to 30
                    ' and Name to 50 characters.
                    AdrVLCommand.Parameters.Add("@ADR_Anrede", SqlDbType.VarChar, 30, "ADR_Anrede").Value = Mid(str_ADR_Anrede, 1, 30)
                    AdrVLCommand.Parameters.Add("@ADR_Titel", SqlDbType.VarChar, 30, "ADR_Titel").Value = ""
                    AdrVLCommand.Parameters.Add("@ADR_Name", SqlDbType.VarChar, 50, "ADR_Name").Value = Mid(str_ADR_Name, 1, 50)
                    AdrVLCommand.Parameters.Add("@ADR_Vorname", SqlDbType.VarChar, 30, "ADR_Vorname").Value = Mid(str_ADR_Vorname, 1, 30)
                    AdrVLCommand.Parameters.Add("@ADR_Zusatz", SqlDbType.VarChar, 150, "ADR_Zusatz").Value = str_ADR_Zusatz
                    AdrVLCommand.Parameters.Add("@ADR_Strasse", SqlDbType.VarChar, 30, "ADR_Strasse").Value = Mid(str_ADR_Strasse, 1, 30)
                    ' In this UPDATE the post box is trimmed before it is cut to 30 characters.
                    ' The INSERT below only cuts it.
                    AdrVLCommand.Parameters.Add("@ADR_PostFach", SqlDbType.VarChar, 30, "ADR_PostFach").Value = Mid(str_ADR_PostFach.Trim, 1, 30)
                    AdrVLCommand.Parameters.Add("@ADR_Land", SqlDbType.VarChar, 20, "ADR_Land").Value = Mid(str_ADR_Land, 1, 20)
                    AdrVLCommand.Parameters.Add("@ADR_PLZ", SqlDbType.VarChar, 10, "ADR_PLZ").Value = Mid(str_ADR_PLZ, 1, 10)
                    AdrVLCommand.Parameters.Add("@ADR_Ort", SqlDbType.VarChar, 30, "ADR_Ort").Value = Mid(str_ADR_Ort, 1, 30)
                    AdrVLCommand.Parameters.Add("@ADR_Kanton", SqlDbType.VarChar, 30, "ADR_Kanton").Value = str_ADR_Kanton

                    If bWriteBriefanrede Then AdrVLCommand.Parameters.Add("@ADR_Briefanrede", SqlDbType.VarChar, 50, "ADR_Briefanrede").Value = str_ADR_Briefanrede
                    If bWriteTel1 Then AdrVLCommand.Parameters.Add("@ADR_Tel1", SqlDbType.VarChar, 25, "ADR_Tel1").Value = str_ADR_Tel1
                    If bWriteTel2 Then AdrVLCommand.Parameters.Add("@ADR_Tel2", SqlDbType.VarChar, 25, "ADR_Tel2").Value = str_ADR_Tel2
                    If bWriteTel3 Then
                        ' The description "Mobile" is written only when a Tel3 number exists. An
                        ' empty number gets an empty description.
                        If str_ADR_Tel3.Length > 0 Then
                            AdrVLCommand.Parameters.Add("@ADR_TEL3BESCHR", SqlDbType.VarChar, 15, "ADR_TEL3BESCHR").Value = "Mobile"
                        Else
                            AdrVLCommand.Parameters.Add("@ADR_TEL3BESCHR", SqlDbType.VarChar, 15, "ADR_TEL3BESCHR").Value = ""
                        End If
                        AdrVLCommand.Parameters.Add("@ADR_TEL3", SqlDbType.VarChar, 25, "ADR_TEL3").Value = str_ADR_Tel3
                    End If
                    If bWriteTel4 Then
                        ' Same rule for Tel4 with the description "direkt".
                        If str_ADR_Tel4.Length > 0 Then
                            AdrVLCommand.Parameters.Add("@ADR_TEL4BESCHR", SqlDbType.VarChar, 15, "ADR_TEL4BESCHR").Value = "direkt"
                        Else
                            AdrVLCommand.Parameters.Add("@ADR_TEL4BESCHR", SqlDbType.VarChar, 15, "ADR_TEL4BESCHR").Value = ""
                        End If
                        AdrVLCommand.Parameters.Add("@ADR_Tel4", SqlDbType.VarChar, 25, "ADR_Tel4").Value = str_ADR_Tel4
                    End If
                    If bWriteFax Then AdrVLCommand.Parameters.Add("@ADR_FAX", SqlDbType.VarChar, 25, "ADR_FAX").Value = str_ADR_FAX
                    ' iSprache is the number from the language mapping above, 1 when nothing
                    ' matched.
                    AdrVLCommand.Parameters.Add("@ADR_Sprache", SqlDbType.Int, 4, "ADR_Sprache").Value = iSprache

                    If iRechnungsNr > 0 Then
                        AdrVLCommand.Parameters.Add("@ADR_RechnungsNr", SqlDbType.Int, 4, "ADR_RechnungsNr").Value = iRechnungsNr
                    Else
                        AdrVLCommand.Parameters.Add("@ADR_RechnungsNr", SqlDbType.Int, 4, "ADR_RechnungsNr").Value = intAdrId
                    End If

                    ' Both the creation and the mutation stamps receive the current time and the
                    ' global user name gBenutzerName.
                    AdrVLCommand.Parameters.Add("@ADR_ERFDAT", SqlDbType.DateTime, 8, "ADR_ERFDAT").Value = Date.Now
                    AdrVLCommand.Parameters.Add("@ADR_ERFUSER", SqlDbType.VarChar, 20, "ADR_ERFUSER").Value = gBenutzerName
                    AdrVLCommand.Parameters.Add("@ADR_MUTDAT", SqlDbType.DateTime, 8, "ADR_MUTDAT").Value = Date.Now
                    AdrVLCommand.Parameters.Add("@ADR_MUTUSER", SqlDbType.VarChar, 25, "ADR_MUTUSER").Value = gBenutzerName
                    ' The barcode is the BO number as text, for example 4711 becomes "4711".
                    AdrVLCommand.Parameters.Add("@ADR_Barcode", SqlDbType.VarChar, 50, "ADR_Barcode").Value = CStr(intAdrId)
                    AdrVLCommand.Parameters.Add("@ADR_Vertreter", SqlDbType.Int, 4, "ADR_Vertreter").Value = 0
                    If bWriteInternet Then
                        AdrVLCommand.Parameters.Add("@ADR_Internet", SqlDbType.VarChar, 255, "ADR_Internet").Value = str_ADR_Internet
                    End If
                    If bWriteeMail Then
                        AdrVLCommand.Parameters.Add("@ADR_Email", SqlDbType.VarChar, 255, "ADR_Email").Value = strFremdMailAdressen
                    End If
                    AdrVLCommand.Parameters.Add("@ADR_Text1", SqlDbType.VarChar, 100, "ADR_Text1").Value = str_ADR_Text1
                    AdrVLCommand.Parameters.Add("@ADR_Text2", SqlDbType.VarChar, 100, "ADR_Text2").Value = str_ADR_Text2
                    AdrVLCommand.Parameters.Add("@ADR_Text3", SqlDbType.VarChar, 100, "ADR_Text3").Value = str_ADR_Text3
                    ' The search key is appended to Text4. For example, Text4 "VIP" with
                    ' strSuchschluessel "ABC123" becomes "VIP / ABC123". An empty Text4 becomes
                    ' just the key.
                    If str_ADR_Text4.Length > 0 Then
                        AdrVLCommand.Parameters.Add("@ADR_Text4", SqlDbType.VarChar, 100, "ADR_Text4").Value = str_ADR_Text4 & " / " & strSuchschluessel
                    Else
                        AdrVLCommand.Parameters.Add("@ADR_Text4", SqlDbType.VarChar, 100, "ADR_Text4").Value = strSuchschluessel
                    End If
                    AdrVLCommand.Parameters.Add("@ADR_inaktiv", SqlDbType.Bit, 1, "ADR_inaktiv").Value = bool_ADR_Inaktiv
                    AdrVLCommand.Parameters.Add("@ADR_FLAG", SqlDbType.VarChar, 10, "ADR_FLAG").Value = ""
                    If dat_ADR_Geburtstag <> dtpLeer Then
                        AdrVLCommand.Parameters.Add("@ADR_Geburtstag", SqlDbType.Date, 8, "ADR_Geburtstag").Value = dat_ADR_Geburtstag
                    End If
                    AdrVLCommand.Parameters.Add("@ADR_VersichertenNr", SqlDbType.VarChar, 50, "ADR_VersichertenNr").Value = str_ADR_VersichertenNr

                    ' The UPDATE targets the row key found above, not the number.
                    AdrVLCommand.Parameters.Add("@AdrId", SqlDbType.Int, 4, "ADR_ID").Value = iBoAdrId
                    '
                    ' SQL ausführen
                    '
                    AdrVLCommand.ExecuteNonQuery()

                Catch ex As DataException
                    ' A failure caught here sets the error flag. The link is still written back in
                    ' the next block.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                    bTransferFehler = True
                End Try

                ' Stores the BO number on the source address, so the next transfer finds it
                ' through FAdressenId and takes this update path directly.
                Try
                    '
                    ' ist gleich dann kann es der selbe Kunde oder ein X beliebiger kunde sein
                    ' Der Suchschluessel bleibt korrekt in ByOffice, auch wenn Zuweiser verändert wird.
                    '
                    UpdateFAdressenId(iAdressenAdrId, intAdrId)

                Catch exSQL As SqlException
                    ' A failure while writing the link back also marks the transfer as incomplete.
                    MsgBox(exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                    bTransferFehler = True
                End Try
                '
                ' aufräumen
                '
                AdrVLCommand.Dispose()
                ' The connection is closed here, and the follow-up steps open their own.
                AdrVL.Close()
                AdrVL.Dispose()

            Else
                '
                ' die Fremdadresse ist neu. Es existiert also noch keine identische Adresse in BO
                ' Eine Adresse wird in BO erfasst
                '
                bRechnungsAdresseNochImVertreiber = False

                ' The new number is the highest existing ADR_Nr plus one. For example, with a
                ' highest number of 5120 the new row gets 5121.
                strSQL = "select max(ADR_Nr) from A_ADRESSEN"

                AdrVL.ConnectionString = myConnectionString2
                AdrVL.Open()

                Try
                    '
                    ' Command objekt inizialisieren
                    '
                    AdrVLCommand.Connection = AdrVL
                    AdrVLCommand.CommandText = strSQL
                    '
                    ' SQL ausführen
                    '
                    AdrVLRead = AdrVLCommand.ExecuteReader()
                    '
                    ' Sortierung vorbereiten
                    '
                    AdrVLRead.Read()
                    ' The read reads the single aggregate row, and the value is incremented on the
                    ' next line.
                    intAdrId = AdrVLRead.GetInt32(0)
                    intAdrId = intAdrId + 1
                Catch exSQL As SqlException
                    ' After a read error intAdrId is not incremented here, and the check below
                    ' aborts when no positive number results.
                    MsgBox(exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                '
                ' aufräumen
                '
                AdrVLCommand.Dispose()
                AdrVL.Close()
                AdrVL.Dispose()

                ' Without a positive number no INSERT is attempted. The function returns False and
                ' sets the error flag.
                If intAdrId <= 0 Then
                    MsgBox("Neuer Datensatz konnte nicht bestimmt werden. Der Transfer wurde abgebrochen!", MsgBoxStyle.Information, gSoftware)
                    AdrVL.Close()
                    bTransferFehler = True
                    AdressenTransferieren = False
                    Exit Function
                End If
                '
                ' neue Rechnungsadresse im BO einfügen
                '
                ' nun den Eintrag in der Lieferadresse speichern.
                '
                AdrVL.ConnectionString = myConnectionString2
                AdrVL.Open()

                ' The column list and the VALUES list must keep the same order and the same
                ' optional Geburtstag entry. The birthday appears in both lists only when the
                ' source has one, and is otherwise left out of the statement.
                strSQL = "INSERT INTO A_Adressen "
                strSQL &= "(ADR_Nr, ADR_Sortierung, ADR_Anrede, ADR_Titel, ADR_Name, ADR_Vorname, ADR_Zusatz, ADR_Strasse, ADR_Postfach, ADR_Land, ADR_PLZ, ADR_Ort, ADR_Kanton,  "
                strSQL &= "ADR_Briefanrede, ADR_Tel1, ADR_FAX, ADR_Tel2, ADR_TEL3BESCHR, ADR_Tel3, ADR_TEL4BESCHR, ADR_Tel4, ADR_Sprache, "
                strSQL &= "ADR_LOGISCH0, ADR_LOGISCH1, ADR_LOGISCH2, ADR_LOGISCH3, ADR_LOGISCH4, ADR_LOGISCH5, ADR_LOGISCH6, ADR_LOGISCH7, ADR_LOGISCH8, ADR_LOGISCH9, "
                strSQL &= "ADR_Warnung, ADR_CODE0, ADR_CODE1, ADR_CODE2, ADR_CODE3, ADR_CODe4, ADR_CODE5, ADR_CODE6, ADR_CODE7, ADR_CODE8, ADR_CODE9,  "
                strSQL &= "ADR_KUNDE, ADR_LIEFERANT, ADR_PERSONAL, ADR_ADRESSART, ADR_BRANCHE, ADR_TEXT, ADR_RechnungsNr, ADR_ERFDAT, ADR_ERFUSER, ADR_MUTDAT, ADR_MUTUSER, "
                strSQL &= "ADR_Barcode, ADR_Vertreter, ADR_Internet, ADR_Email, ADR_Text1, ADR_Text2, ADR_Text3, ADR_Text4, ADR_inaktiv, ADR_FLAG, "
                strSQL &= "ADR_EShopUser, ADR_EShopPw, ADR_EShopGesperrt, ADR_Geschlecht, "
                If dat_ADR_Geburtstag <> dtpLeer Then
                    strSQL &= "ADR_Geburtstag, "
                End If
                strSQL &= "ADR_VersichertenNr, ADR_SpamList, ADR_NewsLetter, ADR_KorrespondenzNr, "
                strSQL &= "ADR_KopieNr, ADR_ReferenzNr) Values "
                strSQL &= "(@ADR_Nr, @ADR_Sortierung, @ADR_Anrede, @ADR_Titel, @ADR_Name, @ADR_Vorname, @ADR_Zusatz, @ADR_Strasse, @ADR_Postfach, @ADR_Land, @ADR_PLZ, @ADR_Ort, @ADR_Kanton, "
                strSQL &= "@ADR_Briefanrede, @ADR_Tel1, @ADR_FAX, @ADR_Tel2, @ADR_TEL3BESCHR, @ADR_Tel3, @ADR_TEL4BESCHR, @ADR_Tel4, @ADR_Sprache, "
                strSQL &= "@ADR_LOGISCH0, @ADR_LOGISCH1, @ADR_LOGISCH2, @ADR_LOGISCH3, @ADR_LOGISCH4, @ADR_LOGISCH5, @ADR_LOGISCH6, @ADR_LOGISCH7, @ADR_LOGISCH8, @ADR_LOGISCH9, "
                strSQL &= "@ADR_Warnung, @ADR_CODE0, @ADR_CODE1, @ADR_CODE2, @ADR_CODE3, @ADR_CODe4, @ADR_CODE5, @ADR_CODE6, @ADR_CODE7, @ADR_CODE8, @ADR_CODE9, "
                strSQL &= "@ADR_KUNDE, @ADR_LIEFERANT, @ADR_PERSONAL, @ADR_ADRESSART, @ADR_BRANCHE, @ADR_TEXT, @ADR_RechnungsNr, @ADR_ERFDAT, @ADR_ERFUSER, @ADR_MUTDAT, @ADR_MUTUSER, "
                strSQL &= "@ADR_Barcode, @ADR_Vertreter, @ADR_Internet, @ADR_Email, @ADR_Text1, @ADR_Text2, @ADR_Text3, @ADR_Text4, @ADR_inaktiv, @ADR_FLAG, "
                strSQL &= "@ADR_EShopUser, @ADR_EShopPw, @ADR_EShopGesperrt, @ADR_Geschlecht, "
                If dat_ADR_Geburtstag <> dtpLeer Then
                    strSQL &= "@ADR_Geburtstag, "
                End If
                strSQL &= "@ADR_VersichertenNr, @ADR_SpamList, @ADR_NewsLetter, @ADR_KorrespondenzNr, "
                strSQL &= "@ADR_KopieNr, @ADR_ReferenzNr) "


                ' The parameters are attached before CommandText is set at the execution step.
                ' That works because the command only binds them when it runs.
                AdrVLCommand.Parameters.Add("@ADR_Nr", SqlDbType.Int, 4, "ADR_Nr").Value = intAdrId
                AdrVLCommand.Parameters.Add("@ADR_Sortierung", SqlDbType.VarChar, 100, "ADR_Sortierung").Value = Mid(strSortierung, 1, 100)
                AdrVLCommand.Parameters.Add("@ADR_Anrede", SqlDbType.VarChar, 30, "ADR_Anrede").Value = Mid(str_ADR_Anrede, 1, 30)
                AdrVLCommand.Parameters.Add("@ADR_Titel", SqlDbType.VarChar, 30, "ADR_Titel").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_Name", SqlDbType.VarChar, 50, "ADR_Name").Value = Mid(str_ADR_Name, 1, 50)
                AdrVLCommand.Parameters.Add("@ADR_Vorname", SqlDbType.VarChar, 30, "ADR_Vorname").Value = Mid(str_ADR_Vorname, 1, 30)
                AdrVLCommand.Parameters.Add("@ADR_Zusatz", SqlDbType.VarChar, 150, "ADR_Zusatz").Value = str_ADR_Zusatz
                AdrVLCommand.Parameters.Add("@ADR_Strasse", SqlDbType.VarChar, 30, "ADR_Strasse").Value = Mid(str_ADR_Strasse, 1, 30)
                ' Unlike the UPDATE, the INSERT cuts the post box without trimming it first.
                AdrVLCommand.Parameters.Add("@ADR_PostFach", SqlDbType.VarChar, 30, "ADR_PostFach").Value = Mid(str_ADR_PostFach, 1, 30)
                AdrVLCommand.Parameters.Add("@ADR_Land", SqlDbType.VarChar, 20, "ADR_Land").Value = Mid(str_ADR_Land, 1, 20)
                AdrVLCommand.Parameters.Add("@ADR_PLZ", SqlDbType.VarChar, 10, "ADR_PLZ").Value = Mid(str_ADR_PLZ, 1, 10)
                AdrVLCommand.Parameters.Add("@ADR_Ort", SqlDbType.VarChar, 30, "ADR_Ort").Value = Mid(str_ADR_Ort, 1, 30)
                ' Here the canton is cut to 30 characters, while the UPDATE passes it uncut.
                AdrVLCommand.Parameters.Add("@ADR_Kanton", SqlDbType.VarChar, 30, "ADR_Kanton").Value = Mid(str_ADR_Kanton, 1, 30)

                ' In the INSERT, greeting, phones and fax are always written, since there is no
                ' existing BO value to keep.
                AdrVLCommand.Parameters.Add("@ADR_Briefanrede", SqlDbType.VarChar, 50, "ADR_Briefanrede").Value = str_ADR_Briefanrede
                AdrVLCommand.Parameters.Add("@ADR_Tel1", SqlDbType.VarChar, 25, "ADR_Tel1").Value = str_ADR_Tel1
                AdrVLCommand.Parameters.Add("@ADR_FAX", SqlDbType.VarChar, 25, "ADR_FAX").Value = str_ADR_FAX
                AdrVLCommand.Parameters.Add("@ADR_Tel2", SqlDbType.VarChar, 25, "ADR_Tel2").Value = str_ADR_Tel2
                ' As in the UPDATE, "Mobile" and "direkt" are set only when the matching number is
                ' non-empty.
                If str_ADR_Tel3.Length > 0 Then
                    AdrVLCommand.Parameters.Add("@ADR_TEL3BESCHR", SqlDbType.VarChar, 15, "ADR_TEL3BESCHR").Value = "Mobile"
                Else
                    AdrVLCommand.Parameters.Add("@ADR_TEL3BESCHR", SqlDbType.VarChar, 15, "ADR_TEL3BESCHR").Value = ""
                End If
                AdrVLCommand.Parameters.Add("@ADR_Tel3", SqlDbType.VarChar, 25, "ADR_Tel3").Value = str_ADR_Tel3
                If str_ADR_Tel4.Length > 0 Then
                    AdrVLCommand.Parameters.Add("@ADR_TEL4BESCHR", SqlDbType.VarChar, 15, "ADR_TEL4BESCHR").Value = "direkt"
                Else
                    AdrVLCommand.Parameters.Add("@ADR_TEL4BESCHR", SqlDbType.VarChar, 15, "ADR_TEL4BESCHR").Value = ""
                End If
                AdrVLCommand.Parameters.Add("@ADR_Tel4", SqlDbType.VarChar, 25, "ADR_Tel4").Value = str_ADR_Tel4
                AdrVLCommand.Parameters.Add("@ADR_Sprache", SqlDbType.Int, 4, "ADR_Sprache").Value = iSprache

                ' The ten logical flags and the warning number start at 0 for a new BO row.
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH0", SqlDbType.Int, 4, "ADR_LOGISCH0").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH1", SqlDbType.Int, 4, "ADR_LOGISCH1").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH2", SqlDbType.Int, 4, "ADR_LOGISCH2").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH3", SqlDbType.Int, 4, "ADR_LOGISCH3").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH4", SqlDbType.Int, 4, "ADR_LOGISCH4").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH5", SqlDbType.Int, 4, "ADR_LOGISCH5").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH6", SqlDbType.Int, 4, "ADR_LOGISCH6").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH7", SqlDbType.Int, 4, "ADR_LOGISCH7").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH8", SqlDbType.Int, 4, "ADR_LOGISCH8").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LOGISCH9", SqlDbType.Int, 4, "ADR_LOGISCH9").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_Warnung", SqlDbType.Int, 4, "ADR_Warnung").Value = 0

                ' The ten code fields start empty.
                AdrVLCommand.Parameters.Add("@ADR_CODE0", SqlDbType.VarChar, 25, "ADR_CODE0").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE1", SqlDbType.VarChar, 25, "ADR_CODE1").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE2", SqlDbType.VarChar, 25, "ADR_CODE2").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE3", SqlDbType.VarChar, 25, "ADR_CODE3").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE4", SqlDbType.VarChar, 25, "ADR_CODE4").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE5", SqlDbType.VarChar, 25, "ADR_CODE5").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE6", SqlDbType.VarChar, 25, "ADR_CODE6").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE7", SqlDbType.VarChar, 25, "ADR_CODE7").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE8", SqlDbType.VarChar, 25, "ADR_CODE8").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_CODE9", SqlDbType.VarChar, 25, "ADR_CODE9").Value = ""

                ' The new row is flagged as neither customer, supplier nor staff, with address
                ' type and branch 0.
                AdrVLCommand.Parameters.Add("@ADR_KUNDE", SqlDbType.Bit, 1, "ADR_KUNDE").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_LIEFERANT", SqlDbType.Bit, 1, "ADR_LIEFERANT").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_PERSONAL", SqlDbType.Bit, 1, "ADR_PERSONAL").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_ADRESSART", SqlDbType.Int, 4, "ADR_ADRESSART").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_BRANCHE", SqlDbType.Int, 4, "ADR_BRANCHE").Value = 0

                ' The free text starts empty. Its size is 3000 characters, unlike the 100
                ' characters of Text1 to Text4.
                AdrVLCommand.Parameters.Add("@ADR_TEXT", SqlDbType.VarChar, 3000, "ADR_TEXT").Value = ""

                ' Same rule as in the UPDATE: the billing address number when positive, otherwise
                ' the new row's own number.
                If iRechnungsNr > 0 Then
                    AdrVLCommand.Parameters.Add("@ADR_RechnungsNr", SqlDbType.Int, 4, "ADR_RechnungsNr").Value = iRechnungsNr
                Else
                    AdrVLCommand.Parameters.Add("@ADR_RechnungsNr", SqlDbType.Int, 4, "ADR_RechnungsNr").Value = intAdrId
                End If

                ' A new row gets the current time and user for both creation and mutation.
                AdrVLCommand.Parameters.Add("@ADR_ERFDAT", SqlDbType.DateTime, 8, "ADR_ERFDAT").Value = Date.Now
                AdrVLCommand.Parameters.Add("@ADR_ERFUSER", SqlDbType.VarChar, 20, "ADR_ERFUSER").Value = gBenutzerName
                AdrVLCommand.Parameters.Add("@ADR_MUTDAT", SqlDbType.DateTime, 8, "ADR_MUTDAT").Value = Date.Now
                AdrVLCommand.Parameters.Add("@ADR_MUTUSER", SqlDbType.VarChar, 25, "ADR_MUTUSER").Value = gBenutzerName
                AdrVLCommand.Parameters.Add("@ADR_Barcode", SqlDbType.VarChar, 50, "ADR_Barcode").Value = CStr(intAdrId)
                AdrVLCommand.Parameters.Add("@ADR_Vertreter", SqlDbType.Int, 4, "ADR_Vertreter").Value = 0

                ' Internet and e-mail are always written on insert, using the copy taken before
                ' the e-mail variable is reused.
                AdrVLCommand.Parameters.Add("@ADR_Internet", SqlDbType.VarChar, 255, "ADR_Internet").Value = str_ADR_Internet
                AdrVLCommand.Parameters.Add("@ADR_Email", SqlDbType.VarChar, 255, "ADR_Email").Value = strFremdMailAdressen
                AdrVLCommand.Parameters.Add("@ADR_Text1", SqlDbType.VarChar, 100, "ADR_Text1").Value = str_ADR_Text1
                AdrVLCommand.Parameters.Add("@ADR_Text2", SqlDbType.VarChar, 100, "ADR_Text2").Value = str_ADR_Text2
                AdrVLCommand.Parameters.Add("@ADR_Text3", SqlDbType.VarChar, 100, "ADR_Text3").Value = str_ADR_Text3
                ' Text4 gets the search key appended exactly as in the UPDATE.
                If str_ADR_Text4.Length > 0 Then
                    AdrVLCommand.Parameters.Add("@ADR_Text4", SqlDbType.VarChar, 100, "ADR_Text4").Value = str_ADR_Text4 & " / " & strSuchschluessel
                Else
                    AdrVLCommand.Parameters.Add("@ADR_Text4", SqlDbType.VarChar, 100, "ADR_Text4").Value = strSuchschluessel
                End If
                AdrVLCommand.Parameters.Add("@ADR_inaktiv", SqlDbType.Bit, 1, "ADR_inaktiv").Value = bool_ADR_Inaktiv
                AdrVLCommand.Parameters.Add("@ADR_FLAG", SqlDbType.VarChar, 10, "ADR_FLAG").Value = ""
                ' The e-shop user, password and lock start empty or 0, and the gender starts
                ' empty.
                AdrVLCommand.Parameters.Add("@ADR_EShopUser", SqlDbType.VarChar, 50, "ADR_EShopUser").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_EShopPw", SqlDbType.VarChar, 50, "ADR_EShopPw").Value = ""
                AdrVLCommand.Parameters.Add("@ADR_EShopGesperrt", SqlDbType.Int, 4, "ADR_EShopGesperrt").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_Geschlecht", SqlDbType.VarChar, 1, "ADR_Geschlecht").Value = ""

                ' Only added when the birthday column is also part of the SQL text above.
                If dat_ADR_Geburtstag <> dtpLeer Then
                    AdrVLCommand.Parameters.Add("@ADR_Geburtstag", SqlDbType.Date, 8, "ADR_Geburtstag").Value = dat_ADR_Geburtstag
                End If

                ' Spam list, newsletter, correspondence, copy and reference numbers all start at
                ' 0.
                AdrVLCommand.Parameters.Add("@ADR_VersichertenNr", SqlDbType.VarChar, 50, "ADR_VersichertenNr").Value = str_ADR_VersichertenNr
                AdrVLCommand.Parameters.Add("@ADR_SpamList", SqlDbType.Bit, 1, "ADR_SpamList").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_NewsLetter", SqlDbType.Int, 4, "ADR_NewsLetter").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_KorrespondenzNr", SqlDbType.Int, 4, "ADR_KorrespondenzNr").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_KopieNr", SqlDbType.Int, 4, "ADR_KopieNr").Value = 0
                AdrVLCommand.Parameters.Add("@ADR_ReferenzNr", SqlDbType.Int, 4, "ADR_ReferenzNr").Value = 0
                ' The connection opened before the SQL text was built is used for the INSERT and
                ' for the read-back below.
                Try
                    '
                    ' Command objekt inizialisieren
                    '
                    AdrVLCommand.Connection = AdrVL
                    AdrVLCommand.CommandText = strSQL
                    '
                    ' SQL ausführen
                    '
                    AdrVLCommand.ExecuteNonQuery()

                Catch ex As DataException
                    ' A failure caught here sets the error flag. The read-back below then normally
                    ' finds no row.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                    bTransferFehler = True
                End Try
                '
                ' aufräumen
                '
                AdrVLCommand.Dispose()
                '
                ' ID's lesen
                '
                Try
                    ' Reads back the row key of the new number. If the INSERT created no row,
                    ' nothing is found and iBoAdrId stays 0, which skips all follow-up steps.
                    iBoAdrId = 0

                    ' ADR_NR is looked up with @AdrNr2, a name not used by the earlier parameters
                    ' of this command.
                    strSQL = "select ADR_ID, ADR_NR from A_ADRESSEN where ADR_NR=@AdrNr2"

                    '
                    ' Command objekt inizialisieren
                    '
                    AdrVLCommand.Connection = AdrVL
                    AdrVLCommand.CommandText = strSQL
                    '
                    ' Parameter zufügen
                    '
                    AdrVLCommand.Parameters.Add("@AdrNr2", SqlDbType.Int, 4, "ADR_NR").Value = intAdrId
                    '
                    ' SQL ausführen
                    '
                    AdrVLRead = AdrVLCommand.ExecuteReader()
                    '
                    ' Sortierung vorbereiten
                    '
                    While AdrVLRead.Read()
                        ' If several rows share the number, the last one read wins.
                        iBoAdrId = AdrVLRead.GetInt32(0)
                    End While
                    ' Links the source to the new number, so the next transfer updates this row
                    ' instead of inserting another.
                    UpdateFAdressenId(iAdressenAdrId, intAdrId)

                Catch ex As SqlException
                    ' A failure here leaves the transfer flagged as incomplete.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    bTransferFehler = True
                End Try
                '
                ' aufräumen
                '
                AdrVLCommand.Dispose()
                ' Releases the BO connection used by the insert and the read-back.
                AdrVL.Close()
                AdrVL.Dispose()
            End If
        End If

        ' Ansprechpersonen erfassen
        strAlleAnsprechpersonen = ""

        ' The form-level strAlleAnsprechpersonen is cleared just before this check, so it is empty
        ' whenever the transfer failed or no BO row key exists.
        If Not bTransferFehler And iBoAdrId > 0 Then

            ' Contact persons are read from the source database by the source address id, not from
            ' BO.
            strSQL = "select Name, Briefanrede, Tel_direkt, Tel_Natel, EMail, Code, Bemerkungen from mAdressenAnsprechpersonen Where AdressenId =@AP_AdressenID"
            Try
                AdrVL.ConnectionString = myConnectionString
                AdrVL.Open()

                '
                ' Command objekt inizialisieren
                '
                AdrVLCommand.Connection = AdrVL
                AdrVLCommand.CommandText = strSQL

                ' The source id, not the BO key, selects the contact persons.
                AdrVLCommand.Parameters.Add("@AP_AdressenId", SqlDbType.Int, 4, "AdresenId").Value = iAdressenAdrId

                '
                ' SQL ausführen
                '
                AdrVLRead = AdrVLCommand.ExecuteReader()
                '
                ' Sortierung vorbereiten
                '
                Dim strNameAN As String
                Dim strBriefanrede As String
                Dim strAbteilung As String
                Dim strTelDirekt As String
                Dim strTelNatel As String
                Dim strEMail As String
                Dim strCode As String
                Dim strBemerkung As String
                ' strAbteilung and strFunktion are set to empty for every row below. They only
                ' fill their positions in the text line and in the writer call.
                Dim strFunktion As String
                '
                ' Alle Ansprechpersonen dieser Fremdadresse prüfen.
                '
                While AdrVLRead.Read()

                    ' Each NULL column becomes an empty string, so the text line below never holds
                    ' Nothing.
                    If AdrVLRead.IsDBNull(0) Then
                        strNameAN = ""
                    Else
                        strNameAN = AdrVLRead.GetString(0)
                    End If
                    If AdrVLRead.IsDBNull(1) Then
                        strBriefanrede = ""
                    Else
                        strBriefanrede = AdrVLRead.GetString(1)
                    End If
                    If AdrVLRead.IsDBNull(2) Then
                        strTelDirekt = ""
                    Else
                        strTelDirekt = AdrVLRead.GetString(2)
                    End If
                    If AdrVLRead.IsDBNull(3) Then
                        strTelNatel = ""
                    Else
                        strTelNatel = AdrVLRead.GetString(3)
                    End If
                    strAbteilung = ""
                    If AdrVLRead.IsDBNull(4) Then
                        strEMail = ""
                    Else
                        strEMail = AdrVLRead.GetString(4)
                    End If
                    If AdrVLRead.IsDBNull(5) Then
                        strCode = ""
                    Else
                        strCode = AdrVLRead.GetString(5)
                    End If
                    If AdrVLRead.IsDBNull(6) Then
                        strBemerkung = ""
                    Else
                        strBemerkung = AdrVLRead.GetString(6)
                    End If
                    strFunktion = ""
                    '
                    ' ist schon hinterlegt
                    '
                    If strNameAN.Trim.Length > 0 Then
                        ' Rows with code "Rechnungsadresse" or "R" are left out, as are rows whose
                        ' name is blank. Only ordinary contact persons are passed to BO.
                        If strCode <> "Rechnungsadresse" And strCode <> "R" Then
                            '
                            ' check for code a bereits erfasst (Name Ansprechperson)
                            '
                            If strAlleAnsprechpersonen.Trim.Length > 0 Then strAlleAnsprechpersonen &= vbCrLf
                            ' Appends one comma-separated line per contact, with lines separated
                            ' by CRLF. Each line has fifteen fields: name, mobile, department,
                            ' function, e-mail, code, remark, greeting, street, post box, country,
                            ' postal code, city, an empty field and Internet. The direct phone
                            ' appears only in the writer call, not in this text.
                            strAlleAnsprechpersonen &= strNameAN & "," & strTelNatel & "," & strAbteilung & "," & strFunktion & "," & strEMail & "," & strCode & "," & strBemerkung & "," & strBriefanrede & "," & str_ADR_Strasse & "," & str_ADR_PostFach & "," & str_ADR_Land & "," & str_ADR_PLZ & "," & str_ADR_Ort & "," & "," & str_ADR_Internet
                            ' Writes the contact to the BO row with the main address's street,
                            ' post box, country, postal code, city and Internet. Each call's
                            ' return value replaces the error flag.
                            bTransferFehler = BlueOfficeSchreibenAnsprechperson(iBoAdrId, strNameAN, strTelDirekt, strTelNatel, "", strFunktion, strEMail, strCode, strBemerkung, strBriefanrede, str_ADR_Strasse, str_ADR_PostFach, str_ADR_Land, str_ADR_PLZ, str_ADR_Ort, "", str_ADR_Internet)
                        End If
                    End If
                End While
                ' Released only after all contact rows have been read, since the reader uses this
                ' connection.
                AdrVLCommand.Dispose()
                AdrVL.Close()
                AdrVL.Dispose()
            Catch exSQL As SqlException
                ' A read error here stops the contact loop and blocks the group, detail and
                ' project steps.
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, "SIEMI")
                bTransferFehler = True
            End Try

            '
            ' Gruppen von Adresse zu AdresseUe
            '
            Dim strGruppenName As String
            Dim strGruppen As String

            ' Stays empty when the group step is skipped. It is also passed to the detail-sheet
            ' writer below.
            strGruppen = ""
            If Not bTransferFehler And iBoAdrId > 0 Then

                ' The stored group string is converted by AdressGruppenReturn and then split at
                ' commas into single entries.
                strGruppen = AdressGruppenReturn(str_ADR_Gruppen.Trim)

                Dim strAdressenGruppe As String() = Split(strGruppen, ",")
                Dim intI As Integer

                For intI = 0 To strAdressenGruppe.Length - 1
                    ' Takes characters 2 to 4 of each trimmed entry. For example, an entry "(K01)"
                    ' yields "K01", which is then resolved to a group name.
                    strGruppenName = Mid(strAdressenGruppe(intI).Trim, 2, 3)
                    ' An empty result from the name lookup skips the entry, so unknown codes are
                    ' not written.
                    strGruppenName = LesenAdressenGruppenBez(strGruppenName)

                    ' Each group write's return value replaces the error flag.
                    If strGruppenName.Trim.Length > 0 Then bTransferFehler = BlueOfficeSchreibenGruppen(iBoAdrId, strGruppenName, True)
                Next

            End If
            '
            ' Detailblatt Rechnungsadresse
            '
            If Not bTransferFehler And iBoAdrId > 0 Then bTransferFehler = BlueOfficeSchreibenDetail(iBoAdrId, iAdressenAdrId, str_ADR_Text1, str_ADR_Text2, str_ADR_Text3, str_ADR_Text4, strGruppen, bRechnungsAdresseNochImVertreiber)

            ' The project and billing step runs only after the detail sheet succeeded and a BO row
            ' key exists.
            If Not bTransferFehler And iBoAdrId > 0 Then
                Dim jProjektCodeId As String
                Dim iRechnugsEMail As Short

                ' Project codes come as a semicolon-separated string. An empty string skips the
                ' whole project and billing part.
                jProjektCodeId = ProjekteCodeLesenVonAdressenId(iAdressenAdrId)
                If jProjektCodeId.Trim.Length > 0 Then
                    ' The project is written first. The billing data follows only if that write
                    ' returns no error.
                    bTransferFehler = BlueOfficeSchreibenProjekt(iBoAdrId)
                    If bTransferFehler = False Then
                        ' Only the first project code decides the shipping method. "E-Mail" sets
                        ' the flag to 1 and reads the billing e-mail of the billing address with
                        ' type "R". Any other method gives flag 0 and an empty e-mail.
                        If LesenProjektVersandart(ProjekteIdLesen(Split(jProjektCodeId, ";")(0), False)) = "E-Mail" Then
                            iRechnugsEMail = 1
                            str_ADR_eMail = AdressenEMailLesen(iRechnungsAdrId, "R")
                        Else
                            iRechnugsEMail = 0
                            str_ADR_eMail = ""
                        End If
                        If iRechnungsNrBO = iRechnungsNr Or iRechnungsNrBO = iBoAdrId Then
                            bTransferFehler = BlueOfficeSchreibenRechnungsadresse(iBoAdrId, str_ADR_eMail, iRechnugsEMail)
                        End If
                    End If
                End If
            End If
        End If

        ' One summary warning covers every failed BO step above. The individual errors were
        ' already shown.
        If bTransferFehler Then
            MsgBox("Die Adresse wurde nicht vollständig übertragen!", MsgBoxStyle.Critical, "SIEMI")
        End If

        ' The returned value does not depend on bTransferFehler, so a partly failed transfer still
        ' returns True.
        AdressenTransferieren = bAdressenTransferieren

    End Function
End Class
