' Imports semicolon-separated address rows from a text file into the mAdressen table for the
' current company (gFirma), in either a short address layout or a wider detail layout chosen by
' radio button. Load and Closing save and restore the file path and both radio choices under the
' user's registry key. BtnOK reads the file line by line, screens each row and hands it to
' DatenSpeichern. DatenSpeichern looks up the upper-cased key, then updates the existing row (only
' when CbMutieren is checked) or inserts a new one. The address groups shown in LbAdressgruppen,
' picked through FrmAdressgruppen, are encoded by AdressGruppenZuString and written into every
' imported row.
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.Data.SqlClient

''' <summary>
''' The controls hold the import settings: DatenSpeichern reads the radio buttons, CbMutieren and
''' LbAdressgruppen again for every row, so the three fields below are the only form-level state.
''' </summary>
Public Class FrmAdressenImport

    ''' <summary>
    ''' Group string passed to and returned from FrmAdressgruppen in BtnAdrGru_Click. DatenSpeichern
    ''' declares its own local of the same name and recomputes the string from the list box instead
    ''' of reading this field.
    ''' </summary>
    Dim strAdrGru As String
    ''' <summary>
    ''' Scratch SQL text, built only in AdressGruppenLesen.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' Fields of the current file line. Split replaces the whole array on every line, so the
    ''' declared 47 slots put no bound on how many fields a line has.
    ''' </summary>
    Dim arrAdresse(46) As String

    ''' <summary>
    ''' Restores the last used file path and layout choices and applies the shared back color.
    ''' </summary>
    Private Sub FrmAdressenImport_Load(sender As Object, e As System.EventArgs) _
    Handles MyBase.Load

        ' Any error while reading the saved settings jumps to L0 inside the Else branch, so the
        ' path falls back to the current directory and the back color is still set afterwards.
        On Error GoTo L0

        ' When FuncRegistry returns True, the values written by FrmAdressenImport_Closing are
        ' restored: a stored 1 selects the address list or the Excel option, and any other value
        ' selects the detail list or ASCII.
        If FuncRegistry("CurrentUser", "ExtrasAdressenImport", "Datei", "SIEMI2023") = True Then
            Dim registry As RegistryKey = Global.Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdressenImport", True)
            TxtFileName.Text = registry.GetValue("Datei")
            If registry.GetValue("Adresse") = 1 Then
                RbAdresse.Checked = True
            Else
                RbDetail.Checked = True
            End If
            If registry.GetValue("Excel") = 1 Then
                RbExcel.Checked = True
            Else
                RbAscii.Checked = True
            End If
            registry.Close()
            registry = Nothing
        Else
L0:
            ' Fallback both when no settings are found and when reading them raised an error.
            TxtFileName.Text = System.IO.Directory.GetCurrentDirectory
        End If
L1:
        ' Colour components are taken from myArrColorBackColor in FromArgb order: alpha, red,
        ' green, blue. This runs on both the restored and the fallback path.
        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

    End Sub

    ''' <summary>
    ''' Saves the path and the two radio choices as 1 or 0 under the same key that Load reads, so
    ''' the next opening restores them.
    ''' </summary>
    Private Sub FrmAdressenImport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles MyBase.Closing

        Dim registry As RegistryKey = Global.Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdressenImport", True)

        registry.SetValue("Datei", TxtFileName.Text)

        If RbAdresse.Checked = True Then
            registry.SetValue("Adresse", 1)
        Else
            registry.SetValue("Adresse", 0)
        End If

        If RbExcel.Checked = True Then
            registry.SetValue("Excel", 1)
        Else
            registry.SetValue("Excel", 0)
        End If

        registry.Close()

    End Sub

    ''' <summary>
    ''' Lets the user pick one existing file, starting in the temp folder; Cancel leaves the text
    ''' box as it was.
    ''' </summary>
    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles BtnDatei.Click

        Dim oFile As OpenFileDialog = New OpenFileDialog()
        Dim strTemp As String

        strTemp = System.IO.Path.GetTempPath()

        oFile.CheckFileExists = True
        ' DefaultExt only appends .CSV to a typed name without an extension; with no Filter set,
        ' all files are listed.
        oFile.DefaultExt = "CSV"
        oFile.InitialDirectory = strTemp & "\"
        oFile.Multiselect = False

        If (oFile.ShowDialog = DialogResult.OK) Then
            TxtFileName.Text = oFile.FileName
        End If

    End Sub

    ''' <summary>
    ''' Imports the chosen text file row by row. Each stored row is committed on its own, so
    ''' stopping halfway keeps the rows already saved and still reports their count.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles BtnOK.Click

        Dim intCount As Integer = 0
        Dim strDatei As String
        Dim strDateiinhalt As String
        Dim intCSV_count As Short

        ' 20 for the address list, 48 for the detail list; the value is passed to DatenSpeichern
        ' as intFelder.
        If RbAdresse.Checked = True Then   'Adressliste
            intCSV_count = 20
        Else
            intCSV_count = 48
        End If

        ' Blanks around the typed path are ignored.
        strDatei = TxtFileName.Text.Trim

        ' A missing file stops here, before any row is read.
        If System.IO.File.Exists(strDatei) = False Then
            MsgBox("Datei " & strDatei & " kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Exit Sub
        End If

        If RbExcel.Checked = False Then
            Dim enc As System.Text.Encoding = System.Text.Encoding.Default
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strDatei, enc)
            strDateiinhalt = sr.ReadLine()    ' Überschrift wegwerfen
            ' The header line must begin with the 14 letters of Suchschluessel. An empty file
            ' yields no header line and also ends here with the format message.
            If Mid(strDateiinhalt, 1, 14) <> "Suchschluessel" Then
                sr.Close()
                MsgBox("Datei " & strDatei & " hat das falsche Format und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                Exit Sub
            End If

            ' At end of file ReadLine returns Nothing; that last pass splits into fewer than three
            ' fields, is skipped, and the Until test then ends the loop.
            Do
                strDateiinhalt = sr.ReadLine
                arrAdresse = Split(strDateiinhalt, ";")

                ' Rows need at least three fields, and field 0 (the key) and field 2 (Name) must
                ' be non-blank. Other rows, such as blank lines, are skipped without a message.
                If arrAdresse.Length > 2 Then
                    If Not arrAdresse(0).Trim.Length = 0 And Not arrAdresse(2).Trim.Length = 0 Then

                        ' The layout checks count fields: detail mode needs 21 or more, address
                        ' mode 21 or fewer. Example: a 48-field row under the address choice stops
                        ' the loop here, while the rows stored before it stay saved and are
                        ' counted.
                        If RbDetail.Checked = True And arrAdresse.Length < 21 Then
                            MsgBox("Datei " & strDatei & " hat das falsche Format für Detailliste und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                            Exit Do
                        End If
                        If RbAdresse.Checked = True And arrAdresse.Length > 21 Then
                            MsgBox("Datei " & strDatei & " hat das falsche Format für Adressliste und kann nicht gelesen werden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                            Exit Do
                        End If

                        ' Only rows that DatenSpeichern reports as saved raise the count; refused
                        ' duplicates and failed writes do not.
                        If DatenSpeichern(arrAdresse, intCSV_count) = True Then
                            intCount = intCount + 1
                        End If
                    End If
                End If

            Loop Until strDateiinhalt Is Nothing

            ' The count message is also shown after a format error has ended the loop early.
            sr.Close()

            MsgBox("Total " & intCount & " Adressen importiert.", MsgBoxStyle.Information, gSoftwareText)
        End If

    End Sub

    ''' <summary>
    ''' Sends the group selection through FrmAdressgruppen and back. The list box is encoded to a
    ''' string, the dialog edits it, and on OK the list box is rebuilt from the returned string.
    ''' </summary>
    Private Sub BtnAdrGru_Click(sender As Object, e As System.EventArgs) _
    Handles BtnAdrGru.Click

        Dim myAdressgruppen As FrmAdressgruppen

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' Encoded first so the dialog opens with the groups currently listed.
        strAdrGru = AdressGruppenZuString()

        myAdressgruppen = New FrmAdressgruppen
        myAdressgruppen.strPAdrgru = strAdrGru
        myAdressgruppen.strPSuchschluessel = ""

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Cancel keeps both the field and the list box unchanged.
        If myAdressgruppen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            strAdrGru = myAdressgruppen.strPAdrgru
            ' The returned string is turned back into list box items by querying mAdressenGruppen.
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Builds a display line from the list box, dropping the first four characters of each item.
    ''' Example: items "12A" &amp; Tab &amp; "Kunden" and "15B" &amp; Tab &amp; "Lieferanten" give
    ''' "Adressgruppe(n): Kunden / Lieferanten"; an empty list gives an empty string.
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String

        Dim i As Integer
        Dim strTemp As String
        Dim strReturn As String = ""

        If LbAdressgruppen.Items.Count > 0 Then

            With LbAdressgruppen

                For i = 0 To .Items.Count - 1
                    strTemp = CStr(.Items(i))
                    If strReturn.Length > 0 Then
                        strReturn = strReturn & " / " & Mid(strTemp, 5, strTemp.Length - 4)
                    Else
                        strReturn = strReturn & "Adressgruppe(n): " & Mid(strTemp, 5, strTemp.Length - 4)
                    End If
                Next

            End With

        End If

        AdressGruppenAnzeige = strReturn

    End Function

    ''' <summary>
    ''' Rebuilds LbAdressgruppen from a group string. AdressGruppenReturn turns the string into an
    ''' IN list, and the matching mAdressenGruppen rows of the current company are listed as Code,
    ''' Tab, Beschreibung, sorted by Code.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)

        Dim cn As New SqlConnection
        Dim cm As New SqlCommand
        Dim dr As SqlDataReader
        Dim strTemp As String
        Dim strWhere As String = ""

        ' An empty input is replaced by LeereAdressgruppe; when the resulting filter is still
        ' empty the list is simply cleared.
        If strAdressGruppen = "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If

        If strAdressGruppen <> "" Then
            strWhere = AdressGruppenReturn(strAdressGruppen.Trim)
        End If

        If strWhere <> "" Then

            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL = strSQL & "FirmaID = " & CStr(gFirma)
            ' strWhere is pasted verbatim into the IN clause, so AdressGruppenReturn has to return
            ' a ready SQL value list.
            strSQL = strSQL & " and Code In (" & strWhere & ")"
            strSQL = strSQL & " Order By Code"
            cn.ConnectionString = myConnectionString
            cn.Open()

            Try
                cm.Connection = cn
                cm.CommandText = strSQL
                dr = cm.ExecuteReader()
                ' The list is cleared only after the query has run; if the query fails, the
                ' message is shown and the previous items stay.
                LbAdressgruppen.Items.Clear()
                Do While dr.Read()
                    ' AdressGruppenZuString parses the first two characters of each item as a
                    ' number and takes the third as a character, so this item text is what the
                    ' group encoding is read from.
                    strTemp = dr.GetString(1)
                    strTemp = strTemp & Chr(9)
                    strTemp = strTemp & dr.GetString(2)
                    LbAdressgruppen.Items.Add(strTemp)
                Loop
                dr.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Closed outside the Try, so the connection is released even when the reader fails,
            ' because the Catch does not rethrow.
            cn.Close()

        Else

            LbAdressgruppen.Items.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Encodes the list box as a fixed-width string. Starting from LeereAdressgruppe, each item's
    ''' two-digit number picks a 1-based position and its third character is written there. Example
    ''' with a 60-character base: item "05X..." gives intZiffer 5 and Left(s, 4) &amp; "X" &amp;
    ''' Right(s, 55), again 60 characters.
    ''' </summary>
    Private Function AdressGruppenZuString() As String

        Dim i As Integer
        Dim strStringOriginal As String
        Dim strString As String
        Dim intZiffer As Integer = 0
        Dim strChar As String = ""

        strStringOriginal = LeereAdressgruppe()
        strString = strStringOriginal

        With LbAdressgruppen

            For i = 0 To .Items.Count - 1

                ' An empty item reuses the number and character of the item before it.
                If Not .Items(i) = "" Then
                    intZiffer = Strings.Left(.Items(i), 2)
                    strChar = Mid(.Items(i), 3, 1)
                End If

                ' Right takes 60 - intZiffer characters, so the length stays 60 only when the base
                ' string from LeereAdressgruppe is 60 characters long, matching the 60-character
                ' AdressenGruppen parameter in DatenSpeichern.
                strString = Strings.Left(strString, intZiffer - 1) & strChar & Strings.Right(strString, 60 - intZiffer)

            Next 'i

        End With

        AdressGruppenZuString = strString

    End Function

    ''' <summary>
    ''' Closing raises FrmAdressenImport_Closing, which saves the settings, and then FormClosed.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles BtnQuit.Click

        Me.Close()

    End Sub


    ''' <summary>
    ''' Tells the MDI container, found through GetMIDParent, that this window has closed by passing
    ''' its title to MdiFensterDarstellen. Any exception is shown as an information box and goes no
    ''' further.
    ''' </summary>
    Private Sub FrmAdressenImport_FormClosed(sender As Object, e As FormClosedEventArgs) _
    Handles MyBase.FormClosed

        Try
            Dim midGUI As IFormAction
            midGUI = GetMIDParent(Me.MdiParent)
            midGUI.MdiFensterDarstellen(Me.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, gSoftwareText)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Because the recursive result overwrites localGUI
    ''' whenever a parent exists, the top of the chain alone decides the result: that control if it
    ''' implements IFormAction, otherwise Nothing.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction

        Dim localGUI As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            localGUI = CType(ctrl, IFormAction)
        End If

        If Not ctrl.Parent Is Nothing Then
            localGUI = GetMIDParent(ctrl.Parent)
        End If

        Return localGUI

    End Function

    ''' <summary>
    ''' Writes one parsed row to mAdressen and returns True only when the INSERT or UPDATE ran
    ''' without an exception. It opens its own connection per row and checks whether the key already
    ''' exists for gFirma. It then derives language, birthdays and the group string, and branches by
    ''' layout and by insert or update. Each path closes the connection before returning.
    ''' </summary>
    Private Function DatenSpeichern(ByVal arrAdr() As String, ByVal intFelder As Int16) As Boolean

        Dim strQuery As String
        ' Date.Now is held as text in the current culture's format. The detail branch converts it
        ' back with CDate, and the address branch passes the text as the UpdatedDate parameter
        ' value.
        Dim dteUpdatedDate As String = Date.Now
        Dim cn As New SqlConnection
        Dim cm As New SqlCommand
        Dim cm1 As New SqlCommand
        Dim intSpracheId As Int16
        Dim strStrasse As String
        Dim strStrasse2 As String
        Dim strAdrGru As String
        Dim strFrauVerwenden As String
        Dim dteBirthday As Date
        Dim dteFrauBirthday As Date

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        Try

            cn.ConnectionString = myConnectionString
            cn.Open()

            Dim bolUpdate As Boolean

            bolUpdate = False

            ' The lookup matches by key and FirmaID, so only a key present under the current company
            ' counts as existing. The UPDATE statements below match the same way.
            strQuery = "SELECT AdressenId, Suchschluessel from mAdressen where Suchschluessel = @Suchschluessel1 and FirmaID = @FirmaID1 "

            cm1.Connection = cn
            cm1.CommandText = strQuery
            ' The key is trimmed, upper-cased and cut to 50 characters before FncText2, the same
            ' form the UPDATE statements use in their WHERE clause.
            cm1.Parameters.Add("@Suchschluessel1", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(Mid(arrAdr(0).Trim.ToUpper, 1, 50))
            cm1.Parameters.Add("@FirmaID1", SqlDbType.Int, 4, "FirmaID").Value = gFirma

            ' ExecuteScalar returns the AdressenId of the first matching row, so a positive value
            ' means the key already exists. Existing keys are updated only with CbMutieren
            ' checked; otherwise the row is refused with a message and not counted.
            If cm1.ExecuteScalar > 0 Then
                If CbMutieren.Checked = True Then
                    bolUpdate = True
                Else
                    Me.Refresh()

                    MsgBox("Suchschlüssel <" & FncText2(arrAdr(0)) & "> bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)

                    ' Closed here because this early return leaves before any later Close.
                    cn.Close()
                    DatenSpeichern = False
                    Exit Function
                End If
            End If

            ' Every imported row receives the groups currently in the list box; on update this
            ' replaces the row's previous AdressenGruppen value.
            strAdrGru = AdressGruppenZuString()
            strFrauVerwenden = ""

            ' A row of the detailed layout is handled as such for language, birthdays and
            ' FrauVerwenden. The language code is field 17 in the short layout and
            ' field 25 in the detailed one.
            If RbAdresse.Checked = False Then
                ' Field 43 sets FrauVerwenden: only an exact "1" gives "1", and empty or any other
                ' text gives "0".
                If arrAdr(43) = "" Then
                    strFrauVerwenden = "0"
                ElseIf arrAdr(43) = "1" Then
                    strFrauVerwenden = "1"
                Else
                    strFrauVerwenden = "0"
                End If

                ' Field 14 is the birthday in the detail layout; in the short layout the same
                ' position is kurzadresse. Text that CDate cannot parse falls back to 01.01.1900,
                ' which later marks "no date", since only dates after it are written.
                Try
                    dteBirthday = CDate(arrAdr(14))
                Catch ex As Exception
                    dteBirthday = CDate("01.01.1900")
                End Try
                ' Field 42 holds the second birthday and uses the same fallback.
                Try
                    dteFrauBirthday = CDate(arrAdr(42))
                Catch ex As Exception
                    dteFrauBirthday = CDate("01.01.1900")
                End Try

                ' A blank language field defaults to SpracheId 1 without a lookup.
                If Not arrAdr(25) = "" Then
                    intSpracheId = SpracheIdLesen(arrAdr(25))
                Else
                    intSpracheId = 1
                End If

            Else

                If Not arrAdr(17) = "" Then
                    intSpracheId = SpracheIdLesen(arrAdr(17))
                Else
                    intSpracheId = 1
                End If

            End If

            ' With this, every path sends a non-zero SpracheId, whether the field was blank, the
            ' lookup gave 0, or it found an id.
            If intSpracheId = 0 Then    'Standardmässig nicht Null senden
                intSpracheId = 1
            End If

            ' The short layout reads fields 0 to 17, so a row needs at least 18 fields; a shorter
            ' row raises an index error that the outer Catch reports.
            If RbAdresse.Checked = True Then    'Adressliste

                If bolUpdate = True Then
                    ' Zusatz1 and Zusatz2 come from fields 4 and 5 and are cut to 50 characters
                    ' here; the other fields go in as FncText returns them.
                    strStrasse = Mid(FncText(arrAdr(4).Trim), 1, 50)
                    strStrasse2 = Mid(FncText(arrAdr(5).Trim), 1, 50)

                    strQuery = "UPDATE mAdressen Set "
                    strQuery = strQuery & " Anrede = @Anrede, "
                    strQuery = strQuery & " Name = @Name, "
                    strQuery = strQuery & " VorName = @VorName, "
                    strQuery = strQuery & " Zusatz1 = @Zusatz1, "
                    strQuery = strQuery & " Zusatz2 = @Zusatz2, "
                    strQuery = strQuery & " Strasse = @Strasse, "
                    strQuery = strQuery & " Hausnummer = @Hausnummer, "
                    strQuery = strQuery & " PostFach = @PostFach, "
                    strQuery = strQuery & " Land = @Land, "
                    strQuery = strQuery & " PLZ = @PLZ, "
                    strQuery = strQuery & " Ort = @Ort, "
                    strQuery = strQuery & " Briefanrede1 = @Briefanrede1, "
                    strQuery = strQuery & " Briefanrede2 = @Briefanrede2, "
                    strQuery = strQuery & " kurzadresse = @kurzadresse, "
                    strQuery = strQuery & " AdressenGruppen = @AdressenGruppen, "
                    strQuery = strQuery & " FrauName = @FrauName, "
                    strQuery = strQuery & " FrauVorName = @FrauVorName, "
                    strQuery = strQuery & " SpracheId = @SpracheId, "
                    strQuery = strQuery & " UpdatedBy = @UpdatedBy, "
                    strQuery = strQuery & " UpdatedDate = @UpdatedDate, "
                    ' Status and gesperrt are reset to 0 on every update, the same values an
                    ' insert writes.
                    strQuery = strQuery & " Status = 0, "
                    strQuery = strQuery & " gesperrt = 0 "
                    strQuery = strQuery & " Where Suchschluessel = @Suchschluessel and FirmaID = @FirmaID "

                    Try
                        cm.Connection = cn
                        cm.CommandText = strQuery
                        cm.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = FncText(arrAdr(1).Trim)
                        cm.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = FncText(arrAdr(2).Trim)
                        cm.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = FncText(arrAdr(3).Trim)
                        cm.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = strStrasse
                        cm.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = strStrasse2
                        cm.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(arrAdr(6).Trim)
                        cm.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = FncText(arrAdr(7).Trim)
                        cm.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = FncText(arrAdr(8).Trim)
                        cm.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = FncText(arrAdr(9).Trim)
                        cm.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(arrAdr(10).Trim)
                        cm.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(arrAdr(11).Trim)
                        cm.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = FncText(arrAdr(12).Trim)
                        cm.Parameters.Add("@Briefanrede2", SqlDbType.VarChar, 50, "Briefanrede2").Value = FncText(arrAdr(13).Trim)
                        cm.Parameters.Add("@kurzadresse", SqlDbType.VarChar, 30, "kurzadresse").Value = FncText(arrAdr(14).Trim)
                        cm.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strAdrGru
                        cm.Parameters.Add("@FrauName", SqlDbType.VarChar, 30, "FrauName").Value = FncText(arrAdr(15).Trim)
                        cm.Parameters.Add("@FrauVorName", SqlDbType.VarChar, 30, "FrauVorName").Value = FncText(arrAdr(16).Trim)
                        cm.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        cm.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        cm.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = dteUpdatedDate

                        cm.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(Mid(arrAdr(0).Trim.ToUpper, 1, 50))
                        cm.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma

                        ' Success is judged only by the absence of an exception; the affected-row
                        ' count is not checked.
                        cm.ExecuteNonQuery()
                        DatenSpeichern = True

                    Catch ex As Exception
                        MsgBox("Fehler beim Updaten der Adressen! " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)

                        DatenSpeichern = False
                    Finally
                    End Try

                Else

                    ' Insert path of the short layout: the same field positions as the update,
                    ' with the key stored trimmed and upper-cased.
                    strStrasse = Mid(FncText(arrAdr(4).Trim), 1, 50)
                    strStrasse2 = Mid(FncText(arrAdr(5).Trim), 1, 50)

                    strQuery = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Anrede, Name, VorName, "
                    strQuery = strQuery & " Zusatz1, Zusatz2, Strasse, Hausnummer, PostFach, Land, PLZ, Ort, Briefanrede1, Briefanrede2, "
                    strQuery = strQuery & " Kurzadresse, AdressenGruppen, FrauName, FrauVorName, SpracheId, UpdatedBy, UpdatedDate, Status, Gesperrt) "
                    strQuery = strQuery & " VALUES (@FirmaID, @Suchschluessel, @Anrede, @Name, @VorName, "
                    strQuery = strQuery & " @Zusatz1, @Zusatz2, @Strasse, @Hausnummer, @PostFach, @Land, @PLZ, @Ort, @Briefanrede1, @Briefanrede2, "
                    strQuery = strQuery & " @Kurzadresse, @AdressenGruppen, @FrauName, @FrauVorName, @SpracheId, @UpdatedBy, @UpdatedDate, @Status, @Gesperrt)"

                    ' Parameters may be added before CommandText and Connection are set; they are
                    ' bound by name when the command executes.
                    cm.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                    cm.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(arrAdr(0).Trim.ToUpper)
                    cm.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = FncText(arrAdr(1).Trim)
                    cm.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = FncText(arrAdr(2).Trim)
                    cm.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = FncText(arrAdr(3).Trim)
                    cm.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = strStrasse
                    cm.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = strStrasse2
                    cm.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(arrAdr(6).Trim)
                    cm.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = FncText(arrAdr(7).Trim)
                    cm.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = FncText(arrAdr(8).Trim)
                    cm.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = FncText(arrAdr(9).Trim)
                    cm.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(arrAdr(10).Trim)
                    cm.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(arrAdr(11).Trim)
                    cm.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = FncText(arrAdr(12).Trim)
                    cm.Parameters.Add("@Briefanrede2", SqlDbType.VarChar, 50, "Briefanrede2").Value = FncText(arrAdr(13).Trim)
                    cm.Parameters.Add("@kurzadresse", SqlDbType.VarChar, 30, "kurzadresse").Value = FncText(arrAdr(14).Trim)
                    cm.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strAdrGru
                    cm.Parameters.Add("@FrauName", SqlDbType.VarChar, 30, "FrauName").Value = FncText(arrAdr(15).Trim)
                    cm.Parameters.Add("@FrauVorName", SqlDbType.VarChar, 30, "FrauVorName").Value = FncText(arrAdr(16).Trim)
                    cm.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                    cm.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    cm.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = dteUpdatedDate
                    cm.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"
                    cm.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"

                    Try
                        cm.Connection = cn
                        cm.CommandText = strQuery
                        cm.ExecuteNonQuery()
                        DatenSpeichern = True
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung 1!")
                        DatenSpeichern = False
                    Finally
                    End Try

                End If

                ' Closes the connection for both short-layout paths, after the inner Try has
                ' caught any write error.
                cn.Close()

            Else        'Detailliste

                Dim strStrasse3 As String
                Dim strStrasse4 As String
                Dim strStrasse5 As String
                Dim strStrasse6 As String

                ' The detail layout reads fields 0 to 44 (field 38 is not used), so a row needs at
                ' least 45 fields. Rows that pass the 21-field check in BtnOK but are shorter end
                ' in the outer Catch.
                If bolUpdate = True Then

                    strStrasse = Mid(FncText(arrAdr(4).Trim), 1, 50)
                    strStrasse2 = Mid(FncText(arrAdr(5).Trim), 1, 50)

                    ' Fields 29 to 32 fill Bemerkung1 to Bemerkung4 and, like Zusatz1 and Zusatz2,
                    ' are cut to 50 characters.
                    strStrasse3 = Mid(FncText(arrAdr(29).Trim), 1, 50)
                    strStrasse4 = Mid(FncText(arrAdr(30).Trim), 1, 50)
                    strStrasse5 = Mid(FncText(arrAdr(31).Trim), 1, 50)
                    strStrasse6 = Mid(FncText(arrAdr(32).Trim), 1, 50)

                    strQuery = "UPDATE mAdressen Set "
                    strQuery = strQuery & " Anrede = @Anrede,"
                    strQuery = strQuery & " Name = @Name,"
                    strQuery = strQuery & " VorName = @VorName,"
                    strQuery = strQuery & " Zusatz1 = @Zusatz1,"
                    strQuery = strQuery & " Zusatz2 = @Zusatz2,"

                    strQuery = strQuery & " Tel1B = @Tel1B,"
                    strQuery = strQuery & " Tel1 = @Tel1,"
                    strQuery = strQuery & " Tel2B = @Tel2B,"
                    strQuery = strQuery & " Tel2 = @Tel2,"
                    strQuery = strQuery & " Tel3B = @Tel3B,"
                    strQuery = strQuery & " Tel3 = @Tel3,"
                    strQuery = strQuery & " Tel4B = @Tel4B,"
                    strQuery = strQuery & " Tel4 = @Tel4,"
                    ' The SQL text and the parameter list below use the same test, so @Geburtstag
                    ' is declared exactly when the text refers to it; otherwise the column is set
                    ' to NULL. A date of 01.01.1900 or earlier, or unparsable text, therefore
                    ' clears any stored birthday on update.
                    If IsDate(dteBirthday) And dteBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & " Geburtstag = @Geburtstag,"
                    Else
                        strQuery = strQuery & " Geburtstag = NULL,"
                    End If
                    strQuery = strQuery & " Strasse = @Strasse,"
                    strQuery = strQuery & " Hausnummer = @Hausnummer,"
                    strQuery = strQuery & " AHV = @AHV,"
                    strQuery = strQuery & " AHVN = @AHVN,"
                    strQuery = strQuery & " AHVF = @AHVF,"
                    strQuery = strQuery & " AHVFN = @AHVFN,"
                    strQuery = strQuery & " PostFach = @PostFach,"
                    strQuery = strQuery & " Land = @Land,"
                    strQuery = strQuery & " PLZ = @PLZ,"
                    strQuery = strQuery & " Ort = @Ort,"
                    strQuery = strQuery & " SpracheId = @SpracheId,"
                    strQuery = strQuery & " Briefanrede1 = @Briefanrede1,"
                    strQuery = strQuery & " Briefanrede2 = @Briefanrede2,"
                    strQuery = strQuery & " kurzadresse = @kurzadresse,"
                    strQuery = strQuery & " Bemerkung1 = @Bemerkung1,"
                    strQuery = strQuery & " Bemerkung2 = @Bemerkung2,"
                    strQuery = strQuery & " Bemerkung3 = @Bemerkung3,"
                    strQuery = strQuery & " Bemerkung4 = @Bemerkung4,"
                    strQuery = strQuery & " EMail1 = @Email1,"
                    strQuery = strQuery & " EMail2 = @Email2,"
                    strQuery = strQuery & " EMail3 = @Email3,"
                    strQuery = strQuery & " EMail4 = @Email4,"
                    strQuery = strQuery & " Homepage = @Homepage,"
                    strQuery = strQuery & " AdressenGruppen = @AdressenGruppen,"
                    strQuery = strQuery & " FAdressenId = @FAdressenId,"
                    strQuery = strQuery & " FrauName = @FrauName,"
                    strQuery = strQuery & " FrauVorName = @FrauVorName,"
                    ' Same rule for the second birthday from field 42.
                    If IsDate(dteFrauBirthday) And dteFrauBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & " FrauGeburtstag = @FrauGeburtstag,"
                    Else
                        strQuery = strQuery & " FrauGeburtstag = NULL,"
                    End If
                    strQuery = strQuery & " FrauVerwenden = @FrauVerwenden,"
                    strQuery = strQuery & " UID = @UID,"
                    strQuery = strQuery & " UpdatedBy = @UpdatedBy,"
                    strQuery = strQuery & " UpdatedDate = @UpdatedDate,"
                    strQuery = strQuery & " Status = 0, "
                    strQuery = strQuery & " gesperrt = 0 "
                    strQuery = strQuery & " Where Suchschluessel = @Suchschluessel and FirmaID = @FirmaID"
                    Try
                        cm.Connection = cn
                        cm.CommandText = strQuery
                        cm.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = FncText(arrAdr(1).Trim)
                        cm.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = Mid(FncText(arrAdr(2).Trim), 1, 50)
                        cm.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = Mid(FncText(arrAdr(3).Trim), 1, 30)
                        cm.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = Mid(strStrasse, 1, 50)
                        cm.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = Mid(strStrasse2, 1, 50)
                        ' Fields 6 to 13 alternate between the one-character TelnB value and the
                        ' Teln number for phones 1 to 4.
                        cm.Parameters.Add("@Tel1B", SqlDbType.VarChar, 1, "Tel1B").Value = FncText(arrAdr(6).Trim)
                        cm.Parameters.Add("@Tel1", SqlDbType.VarChar, 20, "Tel1").Value = FncText(arrAdr(7).Trim)
                        cm.Parameters.Add("@Tel2B", SqlDbType.VarChar, 1, "Tel2B").Value = FncText(arrAdr(8).Trim)
                        cm.Parameters.Add("@Tel2", SqlDbType.VarChar, 20, "Tel2").Value = FncText(arrAdr(9).Trim)
                        cm.Parameters.Add("@Tel3B", SqlDbType.VarChar, 1, "Tel3B").Value = FncText(arrAdr(10).Trim)
                        cm.Parameters.Add("@Tel3", SqlDbType.VarChar, 20, "Tel3").Value = FncText(arrAdr(11).Trim)
                        cm.Parameters.Add("@Tel4B", SqlDbType.VarChar, 1, "Tel4B").Value = FncText(arrAdr(12).Trim)
                        cm.Parameters.Add("@Tel4", SqlDbType.VarChar, 20, "Tel4").Value = FncText(arrAdr(13).Trim)
                        If IsDate(dteBirthday) And dteBirthday > CDate("01.01.1900") Then
                            cm.Parameters.Add("@Geburtstag", SqlDbType.SmallDateTime, 4, "Geburtstag").Value = dteBirthday
                        End If
                        cm.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(arrAdr(15).Trim)
                        cm.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = FncText(arrAdr(16).Trim)
                        ' Fields 17 to 20 fill AHV, AHVN, AHVF and AHVFN; field 25, the language,
                        ' was already turned into intSpracheId above.
                        cm.Parameters.Add("@AHV", SqlDbType.VarChar, 14, "AHV").Value = FncText(arrAdr(17).Trim)
                        cm.Parameters.Add("@AHVN", SqlDbType.VarChar, 17, "AHVN").Value = FncText(arrAdr(18).Trim)
                        cm.Parameters.Add("@AHVF", SqlDbType.VarChar, 14, "AHVF").Value = FncText(arrAdr(19).Trim)
                        cm.Parameters.Add("@AHVFN", SqlDbType.VarChar, 17, "AHVFN").Value = FncText(arrAdr(20).Trim)
                        cm.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = FncText(arrAdr(21).Trim)
                        cm.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = FncText(arrAdr(22).Trim)
                        cm.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(arrAdr(23).Trim)
                        cm.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(arrAdr(24).Trim)
                        cm.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                        cm.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = FncText(arrAdr(26).Trim)
                        cm.Parameters.Add("@Briefanrede2", SqlDbType.VarChar, 50, "Briefanrede2").Value = FncText(arrAdr(27).Trim)
                        cm.Parameters.Add("@kurzadresse", SqlDbType.VarChar, 30, "kurzadresse").Value = FncText(arrAdr(28).Trim)
                        cm.Parameters.Add("@Bemerkung1", SqlDbType.VarChar, 50, "Bemerkung1").Value = strStrasse3
                        cm.Parameters.Add("@Bemerkung2", SqlDbType.VarChar, 50, "Bemerkung2").Value = strStrasse4
                        cm.Parameters.Add("@Bemerkung3", SqlDbType.VarChar, 50, "Bemerkung3").Value = strStrasse5
                        cm.Parameters.Add("@Bemerkung4", SqlDbType.VarChar, 50, "Bemerkung4").Value = strStrasse6
                        cm.Parameters.Add("@Email1", SqlDbType.VarChar, 100, "Email1").Value = FncText(arrAdr(33).Trim)
                        cm.Parameters.Add("@Email2", SqlDbType.VarChar, 100, "Email2").Value = FncText(arrAdr(34).Trim)
                        cm.Parameters.Add("@Email3", SqlDbType.VarChar, 100, "Email3").Value = FncText(arrAdr(35).Trim)
                        cm.Parameters.Add("@Email4", SqlDbType.VarChar, 100, "Email4").Value = FncText(arrAdr(36).Trim)
                        cm.Parameters.Add("@Homepage", SqlDbType.VarChar, 100, "Homepage").Value = FncText(arrAdr(37).Trim)
                        cm.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = CStr(strAdrGru)
                        ' Field 39 goes to FAdressenId as text of up to 13 characters.
                        cm.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = FncText(arrAdr(39).Trim)
                        cm.Parameters.Add("@FrauName", SqlDbType.VarChar, 30, "FrauName").Value = FncText(arrAdr(40))
                        cm.Parameters.Add("@FrauVorName", SqlDbType.VarChar, 30, "FrauVorName").Value = FncText(arrAdr(41))
                        If IsDate(dteFrauBirthday) And dteFrauBirthday > CDate("01.01.1900") Then
                            cm.Parameters.Add("@FrauGeburtstag", SqlDbType.SmallDateTime, 4, "FrauGeburtstag").Value = dteFrauBirthday
                        End If
                        cm.Parameters.Add("@FrauVerwenden", SqlDbType.VarChar, 1, "FrauVerwenden").Value = strFrauVerwenden
                        cm.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = FncText(arrAdr(44))
                        cm.Parameters.Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        cm.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = CDate(dteUpdatedDate)
                        cm.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(Mid(arrAdr(0).Trim.ToUpper, 1, 50))
                        cm.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                        cm.ExecuteNonQuery()
                        DatenSpeichern = True
                    Catch ex As Exception
                        ' The message names the row by field 2, its Name, so the user can find it
                        ' in the file.
                        MsgBox("Fehler beim Updaten der Adressen! " & (arrAdr(2)) & " " & ex.Message, MsgBoxStyle.Critical, gSoftwareText)
                        DatenSpeichern = False
                    End Try

                    ' Closed after the inner Try, so a failed update still releases the
                    ' connection.
                    cn.Close()

                Else

                    ' Insert path of the detail layout, using the same field positions as the
                    ' update above.
                    strStrasse = Mid(FncText(arrAdr(4).Trim), 1, 50)
                    strStrasse2 = Mid(FncText(arrAdr(5).Trim), 1, 50)

                    strStrasse3 = Mid(FncText(arrAdr(29).Trim), 1, 50)
                    strStrasse4 = Mid(FncText(arrAdr(30).Trim), 1, 50)
                    strStrasse5 = Mid(FncText(arrAdr(31).Trim), 1, 50)
                    strStrasse6 = Mid(FncText(arrAdr(32).Trim), 1, 50)

                    strQuery = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Anrede, Name, VorName, "
                    strQuery = strQuery & " Zusatz1, Zusatz2, Tel1B, Tel1, Tel2B, Tel2, Tel3B, Tel3, Tel4B, Tel4, "
                    ' The column list and the VALUES list grow by the same tests in the same
                    ' places: Geburtstag sits between Tel4 and Strasse in both, FrauGeburtstag
                    ' between FrauVorName and FrauVerwenden. Changing one list without the other
                    ' misaligns columns and values. A missing date leaves its column out of the
                    ' INSERT, so the table's default applies.
                    If dteBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & " Geburtstag, "
                    End If
                    strQuery = strQuery & " Strasse, Hausnummer, AHV, AHVN, AHVF, AHVFN, PostFach, Land, PLZ, Ort, SpracheId, Briefanrede1,"
                    strQuery = strQuery & " Briefanrede2, kurzadresse, Bemerkung1, Bemerkung2, Bemerkung3, Bemerkung4, "
                    strQuery = strQuery & " EMail1, EMail2, EMail3, EMail4, Homepage, FrauName, FrauVorName, "
                    If dteFrauBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & " FrauGeburtstag, "
                    End If
                    strQuery = strQuery & " FrauVerwenden, Adressengruppen, FAdressenId, UID, UpdatedBy, UpdatedDate, Status, Gesperrt) "
                    strQuery = strQuery & " VALUES (@FirmaID, @Suchschluessel, @Anrede, @Name, @VorName, @Zusatz1, @Zusatz2, @Tel1B, "
                    strQuery = strQuery & " @Tel1, @Tel2B, @Tel2, @Tel3B, @Tel3, @Tel4B, @Tel4, "
                    If dteBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & "@Geburtstag, "
                    End If
                    strQuery = strQuery & " @Strasse, @Hausnummer, @AHV, @AHVN, @AHVF, @AHVFN, @PostFach, "
                    strQuery = strQuery & " @Land, @PLZ, @Ort, @SpracheId, @Briefanrede1, @Briefanrede2, @kurzadresse, "
                    strQuery = strQuery & " @Bemerkung1, @Bemerkung2, @Bemerkung3, @Bemerkung4, @Email1, @Email2, @Email3, @Email4, @Homepage, "
                    strQuery = strQuery & " @FrauName, @FrauVorName, "
                    If dteFrauBirthday > CDate("01.01.1900") Then
                        strQuery = strQuery & " @FrauGeburtstag, "
                    End If
                    strQuery = strQuery & " @FrauVerwenden, @AdressenGruppen, @FAdressenId, @UID, "
                    strQuery = strQuery & " @UpdatedBy, @UpdatedDate, @Status, @Gesperrt)"

                    cm.Parameters.Add("@FirmaID", SqlDbType.Int, 4, "FirmaID").Value = gFirma
                    cm.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel").Value = FncText2(arrAdr(0).Trim.ToUpper)
                    cm.Parameters.Add("@Anrede", SqlDbType.VarChar, 30, "Anrede").Value = FncText(arrAdr(1).Trim)
                    cm.Parameters.Add("@Name", SqlDbType.VarChar, 50, "Name").Value = FncText(arrAdr(2).Trim)
                    cm.Parameters.Add("@VorName", SqlDbType.VarChar, 30, "VorName").Value = FncText(arrAdr(3).Trim)
                    cm.Parameters.Add("@Zusatz1", SqlDbType.VarChar, 50, "Zusatz1").Value = strStrasse
                    cm.Parameters.Add("@Zusatz2", SqlDbType.VarChar, 50, "Zusatz2").Value = strStrasse2
                    cm.Parameters.Add("@Tel1B", SqlDbType.VarChar, 1, "Tel1B").Value = FncText(arrAdr(6).Trim)
                    cm.Parameters.Add("@Tel1", SqlDbType.VarChar, 20, "Tel1").Value = FncText(arrAdr(7).Trim)
                    cm.Parameters.Add("@Tel2B", SqlDbType.VarChar, 1, "Tel2B").Value = FncText(arrAdr(8).Trim)
                    cm.Parameters.Add("@Tel2", SqlDbType.VarChar, 20, "Tel2").Value = FncText(arrAdr(9).Trim)
                    cm.Parameters.Add("@Tel3B", SqlDbType.VarChar, 1, "Tel3B").Value = FncText(arrAdr(10).Trim)
                    cm.Parameters.Add("@Tel3", SqlDbType.VarChar, 20, "Tel3").Value = FncText(arrAdr(11).Trim)
                    cm.Parameters.Add("@Tel4B", SqlDbType.VarChar, 1, "Tel4B").Value = FncText(arrAdr(12).Trim)
                    cm.Parameters.Add("@Tel4", SqlDbType.VarChar, 20, "Tel4").Value = FncText(arrAdr(13).Trim)
                    ' The date parameters are added under the same tests as the SQL text, so a
                    ' missing date has neither a placeholder nor a parameter.
                    If dteBirthday > CDate("01.01.1900") Then
                        cm.Parameters.Add("@Geburtstag", SqlDbType.SmallDateTime, 4, "Geburtstag").Value = dteBirthday
                    End If
                    cm.Parameters.Add("@Strasse", SqlDbType.VarChar, 30, "Strasse").Value = FncText(arrAdr(15).Trim)
                    cm.Parameters.Add("@Hausnummer", SqlDbType.VarChar, 5, "Hausnummer").Value = FncText(arrAdr(16).Trim)
                    cm.Parameters.Add("@AHV", SqlDbType.VarChar, 14, "AHV").Value = FncText(arrAdr(17).Trim)
                    cm.Parameters.Add("@AHVN", SqlDbType.VarChar, 17, "AHVN").Value = FncText(arrAdr(18).Trim)
                    cm.Parameters.Add("@AHVF", SqlDbType.VarChar, 14, "AHVF").Value = FncText(arrAdr(19).Trim)
                    cm.Parameters.Add("@AHVFN", SqlDbType.VarChar, 17, "AHVFN").Value = FncText(arrAdr(20).Trim)
                    cm.Parameters.Add("@PostFach", SqlDbType.VarChar, 20, "PostFach").Value = FncText(arrAdr(21).Trim)
                    cm.Parameters.Add("@Land", SqlDbType.VarChar, 5, "Land").Value = FncText(arrAdr(22).Trim)
                    cm.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(arrAdr(23).Trim)
                    cm.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(arrAdr(24).Trim)
                    cm.Parameters.Add("@SpracheId", SqlDbType.Int, 4, "SpracheId").Value = intSpracheId
                    cm.Parameters.Add("@Briefanrede1", SqlDbType.VarChar, 50, "Briefanrede1").Value = FncText(arrAdr(26).Trim)
                    cm.Parameters.Add("@Briefanrede2", SqlDbType.VarChar, 50, "Briefanrede2").Value = FncText(arrAdr(27).Trim)
                    cm.Parameters.Add("@kurzadresse", SqlDbType.VarChar, 30, "kurzadresse").Value = FncText(arrAdr(28).Trim)
                    cm.Parameters.Add("@Bemerkung1", SqlDbType.VarChar, 50, "Bemerkung1").Value = strStrasse3
                    cm.Parameters.Add("@Bemerkung2", SqlDbType.VarChar, 50, "Bemerkung2").Value = strStrasse4
                    cm.Parameters.Add("@Bemerkung3", SqlDbType.VarChar, 50, "Bemerkung3").Value = strStrasse5
                    cm.Parameters.Add("@Bemerkung4", SqlDbType.VarChar, 50, "Bemerkung4").Value = strStrasse6
                    cm.Parameters.Add("@Email1", SqlDbType.VarChar, 100, "Email1").Value = FncText(arrAdr(33).Trim)
                    cm.Parameters.Add("@Email2", SqlDbType.VarChar, 100, "Email2").Value = FncText(arrAdr(34).Trim)
                    cm.Parameters.Add("@Email3", SqlDbType.VarChar, 100, "Email3").Value = FncText(arrAdr(35).Trim)
                    cm.Parameters.Add("@Email4", SqlDbType.VarChar, 100, "Email4").Value = FncText(arrAdr(36).Trim)
                    cm.Parameters.Add("@Homepage", SqlDbType.VarChar, 100, "Homepage").Value = FncText(arrAdr(37).Trim)
                    cm.Parameters.Add("@AdressenGruppen", SqlDbType.VarChar, 60, "AdressenGruppen").Value = strAdrGru
                    cm.Parameters.Add("@FAdressenId", SqlDbType.VarChar, 13, "FAdressenId").Value = FncText(arrAdr(39))
                    cm.Parameters.Add("@FrauName", SqlDbType.VarChar, 30, "FrauName").Value = FncText(arrAdr(40).Trim)
                    cm.Parameters.Add("@FrauVorName", SqlDbType.VarChar, 30, "FrauVorName").Value = FncText(arrAdr(41).Trim)
                    If dteFrauBirthday > CDate("01.01.1900") Then
                        cm.Parameters.Add("@FrauGeburtstag", SqlDbType.SmallDateTime, 4, "FrauGeburtstag").Value = dteFrauBirthday
                    End If
                    cm.Parameters.Add("@FrauVerwenden", SqlDbType.VarChar, 1, "FrauVerwenden").Value = strFrauVerwenden
                    cm.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = FncText(arrAdr(44).Trim)
                    cm.Parameters.Add("@UpdatedBy", SqlDbType.Int, 1, "UpdatedBy").Value = gUserId
                    cm.Parameters.Add("@UpdatedDate", SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = CDate(dteUpdatedDate)
                    cm.Parameters.Add("@Status", SqlDbType.VarChar, 1, "Status").Value = "0"
                    cm.Parameters.Add("@Gesperrt", SqlDbType.VarChar, 1, "Gesperrt").Value = "0"

                    Try
                        cm.Connection = cn
                        cm.CommandText = strQuery
                        cm.ExecuteNonQuery()
                        DatenSpeichern = True
                    Catch ex As Exception
                        MsgBox("Fehler beim Speichern der Adresse " & (arrAdr(2)) & " " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung 2!")

                        DatenSpeichern = False
                    End Try

                    ' Closed after the inner Try, so a failed insert still releases the
                    ' connection.
                    cn.Close()

                End If

            End If

        Catch ex As Exception

            ' Reached by failures outside the inner Try blocks, such as opening the connection,
            ' the key lookup, or a row with too few fields. The row is reported by its key and
            ' counted as not saved.
            MsgBox("Suchschlüssel <" & FncText2(arrAdr(0)) & " > konnte nicht gespeichert werden! " & ex.Message, MsgBoxStyle.Exclamation, gSoftwareText)

            cn.Close()

            DatenSpeichern = False

        End Try

    End Function

End Class
