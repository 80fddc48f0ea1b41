' Exports a range of addresses from the SQL Server table mAdressen into Outlook. Depending on the
' form's radio buttons, they become contact items in the default contacts folder or a named
' subfolder, or members of a new distribution list. Addresses are first chosen by a search-key
' range, then optionally narrowed by address groups and project groups through
' ModuleTools.GruppenText; each step yields a comma-separated ID list that feeds the next query.
' The final query is read row by row, and each row updates the contact with the same FileAs,
' creates a new one, or adds its first e-mail to the list's recipients. Every row's outcome goes
' to a text log in the temp folder, which is opened when the run ends.
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO

Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole export in one pass: Outlook setup, ID selection, group filtering, the final
    ''' row loop and the log. It reads the form's radio buttons, combo boxes, list boxes and check
    ''' boxes directly, and uses the form-level strVertName, inttest and SQLString, so the controls
    ''' must already hold the user's choices.
    ''' </summary>
    Public Sub KontakteInOutlookEinfuegen()

        ' Per-row holders for the final query's columns. Each is set on every row, to "" when the
        ' column is NULL, so no value carries over from the previous address.
        Dim strFileAs, strAnrede, strName, strVorname, strTel1l, strTel1, strTel2l, strTel2, strTel3l, strTel3 As String
        Dim strTel4l, strTel4, strGeburtstag, strStrasse As String
        Dim strPLZ, strOrt, strSprache As String
        Dim strEMail1, strEMail2, strEMail3, strHomePage, strAnrede1, strLand1, strPostfach1 As String
        Dim strHausnummer As String
        ' tmpAdressen/tmpGruppen and tmpProjekteID/tmpProjekteGruppen are parallel arrays: index i
        ' holds an address ID and its group text, and each pair is passed together to
        ' ModuleTools.GruppenText.
        Dim tmpAdressen() As Integer
        Dim Wert As String
        Dim tmpGruppen() As String
        ' lngZaehler and lngZaehler2 start at 0 by VB default and serve as the next free index
        ' while those arrays are filled.
        Dim lngZaehler As Integer
        Dim tmpProjekteID() As Integer
        Dim tmpProjekteGruppen() As String
        Dim lngZaehler2 As Integer
        Dim strEingetragen As String
        Dim strAdrGruppen As String
        ' Counts rows taken from the final query. It is raised before the Outlook write, so after
        ' an error it includes the row that failed.
        Dim lngZaehlerOutlook As Integer
        ' Per-contact counters that let each Outlook phone slot be filled only once by label; they
        ' are reset after every row.
        Dim lngGeschaeft1, lngPrivat, lngFax, lngNatel, lngDT As Integer

        ' Shows a busy cursor; the end of the method and the subfolder-not-found exit set it back
        ' to Default.
        Cursor.Current = Cursors.AppStarting
        Dim Sapp As New Object
        Dim Sqi As Object = Nothing
        Dim Namesp, MailItem As Object
        Dim Item As Object
        Dim inttestnew As Integer
        inttestnew = 1
        ' All Outlook objects here are late bound through Object, so member names are resolved at
        ' run time and a misspelled member fails only when its line runs.
        Sapp = CreateObject("Outlook.Application")
        Namesp = Sapp.GetNamespace("MAPI")

        ' MailItem holds the distribution list item, and Item a mail item whose Recipients
        ' collection (Sqi) gathers the e-mail addresses; the list takes them in one AddMembers
        ' call after the row loop.
        MailItem = Sapp.CreateItem(Outlook.OlItemType.olDistributionListItem)
        Item = Sapp.CreateItem(Outlook.OlItemType.olMailItem)

        Try
            ' A failure here is only reported; Sqi stays Nothing and the method goes on.
            Sqi = Item.Recipients
        Catch ex As Exception
            MsgBox("Fehler beim Lesen der Verteiliste!", MsgBoxStyle.Critical, "SIEMI")
        End Try

        ' Distribution-list mode: the list name comes from the user, inttestnew stays 1 and no
        ' folder lookup happens.
        If RbVerteilerliste.Checked Then
            strVertName = InputBox("Bitte geben Sie den Namen der Verteilerliste ein!")
            inttestnew = 1
            ' inttest is a form field raised here and reset to 0 at the end of the method.
            inttest = inttest + 1
            MailItem.DLName = strVertName
            Sqi = Item.Recipients
        Else
            Dim contacts As Object


            ' Contacts mode: look up the subfolder the user picked under the default contacts
            ' folder.
            contacts = Namesp.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)

            Dim contactsfolder As Object
            Dim nAnzahl As Integer
            Dim nAnzahlSub As Integer
            ' Only direct subfolders are counted, so a folder nested deeper is never found.
            nAnzahl = contacts.Folders.Count
            ' Outlook collections are 1-based. inttestnew keeps the index of the subfolder whose
            ' trimmed name matches the combo text, ignoring case. It is used again when contacts
            ' are looked up and created. If no name matches, it stays 0 and the method stops.
            inttestnew = 0
            For nAnzahlSub = 1 To nAnzahl

                contactsfolder = contacts.Folders.Item(nAnzahlSub)

                ' Case and surrounding spaces are ignored, so " kunden " in the combo matches a
                ' folder named "KUNDEN".
                If contactsfolder.Name.ToUpper.Trim = CmbSubfolder.Text.ToUpper.Trim Then
                    inttestnew = nAnzahlSub
                    ' strVertName takes the folder's own spelling rather than the combo text.
                    strVertName = contacts.Folders.Item(nAnzahlSub).Name.Trim
                    Exit For
                End If

                ' The return value is not used; the For index passed to Folders.Item selects each
                ' folder.
                contacts.Folders.GetNext()
            Next

            contacts = Nothing

            ' "Kein Unterordner" or an empty combo means the default contacts folder itself, so a
            ' missing match only stops the run when a real name was entered.
            If inttestnew = 0 And Not (CmbSubfolder.Text.Trim = "Kein Unterordner" Or CmbSubfolder.Text.Trim = "") Then
                MsgBox("Der Unterordner wurde nicht gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End If



        Dim strDatei As String
        ' The log has a fixed name in the user's temp folder, so every run reuses the same file.
        strDatei = System.IO.Path.GetTempPath
        strDatei = strDatei & "Outlook_Adressen_Export.txt"


        ' A failed delete, such as when the file is open in another program, is ignored and
        ' writing still starts below.
        Try
            If File.Exists(strDatei) Then
                File.Delete(strDatei)
            End If
        Catch
        End Try

        Dim fs As New FileStream(strDatei, FileMode.OpenOrCreate, FileAccess.Write)
        ' Encoding.Default is the platform's default encoding, so the log's bytes depend on the
        ' machine.
        Dim sw As New StreamWriter(fs, System.Text.Encoding.Default)
        Dim strText As String

        ' This one connection is reopened for each query below, and each query closes it again
        ' before the next Open.
        Dim myConnection As New SqlConnection 'Connection 1 zum auslesen der Adressen
        strFileAs = ""
        ' First query: only the IDs of addresses whose search key lies in the inclusive range from
        ' CmbVonAdr to CmbBisAdr.
        SQLString = "SELECT mAdressen.AdressenID " & _
            "FROM mAdressen "
        SQLString = SQLString & "Where (mAdressen.Suchschluessel >= @VonAdr "
        SQLString = SQLString & "and mAdressen.Suchschluessel <= @BisAdr)"
        myConnection.ConnectionString = ModuleVariablen.myConnectionString
        myConnection.Open()

        Dim myCommand As New SqlCommand
        Dim myReader As SqlDataReader
        Dim Adressen As String


        Try
            myCommand.CommandText = SQLString
            myCommand.Connection = myConnection
            myCommand.CommandType = CommandType.Text
            ' The bounds are compared as strings under the column's collation, so "M" to "N" takes
            ' "MA" and "N" but not "NB", which sorts after "N".
            myCommand.Parameters.AddWithValue("@VonAdr", CmbVonAdr.Text.Trim)
            myCommand.Parameters.AddWithValue("@BisAdr", CmbBisAdr.Text.Trim)
            myReader = myCommand.ExecuteReader
            Adressen = ""
            Do While myReader.Read = True
                If Not myReader.IsDBNull(0) Then 'adressid
                    ' Builds a comma-terminated list; IDs 3 and 7 give "3,7,".
                    Adressen = Adressen & myReader.GetInt32(0) & ","
                End If

            Loop
            ' Drops the trailing comma, so "3,7," becomes "3,7". With no matching rows the length
            ' is -1, Strings.Left throws, and the Catch reports the read error and exits.
            Adressen = Strings.Left(Adressen, Adressen.Length - 1)

            myCommand.Dispose()
            myReader.Close()
            myConnection.Close()


        Catch
            MsgBox("Fehler beim Einlesen der Adressen", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            ' myReader is still Nothing if ExecuteReader itself failed, hence the check.
            If myReader IsNot Nothing Then myReader.Close()
            myConnection.Close()
            ' The log file already exists at this point and stays empty after this exit.
            sw.Close()
            fs.Close()
            Exit Sub
        End Try

        Dim temp As String
        ' Group filtering runs only when the user has put address groups into the list box;
        ' otherwise temp is the plain ID list.
        If LbAdressgruppen.Items.Count > 0 Then
            myConnection.Open()
            ' Reads the group text of exactly the IDs found above, with the ID list placed
            ' directly in the IN clause.
            SQLString = "Select distinct mAdressen.AdressenId,mAdressen.AdressenGruppen From mAdressen where " _
            & "mAdressen.AdressenId in ( " & Adressen & ")"

            ' The first query's @VonAdr and @BisAdr parameters stay on myCommand; this text does
            ' not use them.
            myCommand.CommandText = SQLString
            myCommand.Connection = myConnection
            myCommand.CommandType = CommandType.Text
            myReader = myCommand.ExecuteReader
            ' ReDim Preserve on an unassigned array creates one slot. After each row both arrays
            ' grow by one, so N rows leave N+1 slots with a trailing 0/Nothing entry; 2 rows give
            ' length 3.
            ReDim Preserve tmpAdressen(0)
            ReDim Preserve tmpGruppen(0)
            Do While myReader.Read = True
                tmpAdressen(lngZaehler) = myReader.GetInt32(0)
                If myReader.IsDBNull(1) Then
                    tmpGruppen(lngZaehler) = ""
                Else
                    tmpGruppen(lngZaehler) = myReader.GetString(1)
                End If
                lngZaehler = lngZaehler + 1
                ReDim Preserve tmpAdressen(lngZaehler)
                ReDim Preserve tmpGruppen(lngZaehler)

            Loop

            myCommand.Dispose()
            myReader.Close()
            myConnection.Close()

            ' The string from AdressGruppenZuString tells GruppenText which groups to match.
            Wert = AdressGruppenZuString()

            temp = ""
            ' The arrays are never Nothing after the ReDim above, so the test rests on Wert. VB
            ' treats Nothing as "" when comparing strings, so an empty Wert skips GruppenText and
            ' leads to the no-data exit.
            If Not tmpAdressen Is Nothing And Not tmpGruppen Is Nothing And Wert <> Nothing Then
                ' GruppenText's result replaces the ID list and is placed into the final query's
                ' IN clause.
                temp = ModuleTools.GruppenText(tmpAdressen, tmpGruppen, Wert, False)
            End If

            ' temp is blank when no address carried a chosen group, and the run ends with an empty
            ' log.
            If temp.Trim.Length = 0 Then
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
                sw.Close()
                fs.Close()
                Exit Sub
            End If


        Else
            temp = Adressen
        End If
        Dim ProjekteGruppen As String = ""
        ' Project-group filtering is applied on top of the address or group list, not instead of
        ' it.
        If LbProjektGruppen.Items.Count > 0 Then
            myConnection.Open()
            ' Reads every project row without a WHERE clause; only GruppenText narrows them to
            ' IDs.
            SQLString = "Select AdressenId, ProjekteGruppen From mProjekte"

            myCommand.CommandText = SQLString
            myCommand.Connection = myConnection
            myCommand.CommandType = CommandType.Text
            myReader = myCommand.ExecuteReader
            ReDim Preserve tmpProjekteID(0)
            ReDim Preserve tmpProjekteGruppen(0)
            Do While myReader.Read = True
                ' The indexer returns Object, which is converted implicitly to Integer.
                tmpProjekteID(lngZaehler2) = myReader("AdressenId")
                If myReader.IsDBNull(1) Then
                    tmpProjekteGruppen(lngZaehler2) = ""
                Else
                    tmpProjekteGruppen(lngZaehler2) = myReader("ProjekteGruppen")
                End If
                lngZaehler2 = lngZaehler2 + 1
                ReDim Preserve tmpProjekteID(lngZaehler2)
                ReDim Preserve tmpProjekteGruppen(lngZaehler2)

            Loop

            myCommand.Dispose()
            myReader.Close()
            myConnection.Close()
            ' Wert is reused here for the chosen project groups.
            Wert = ProjektGruppenZuString()

            ' If no project group matches, ProjekteGruppen stays "" and the method stops without
            ' exporting any address.
            If Not tmpProjekteID Is Nothing And Not tmpProjekteGruppen Is Nothing And Wert <> Nothing Then
                ' The result becomes the ID list of the final query's second IN clause.
                ProjekteGruppen = ModuleTools.GruppenText(tmpProjekteID, tmpProjekteGruppen, Wert, False)
            End If
            ' Unlike the address-group check, this test also covers Nothing coming back from
            ' GruppenText.
            If ProjekteGruppen Is Nothing OrElse ProjekteGruppen.Trim.Length = 0 Then
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Hinweis!")
                sw.Close()
                fs.Close()
                Exit Sub
            End If

        End If

        ' Final query. The loop reads columns by position 0 to 31, so any column added or moved
        ' here must be matched there.
        SQLString = "SELECT mAdressen.Suchschluessel, mAdressen.Anrede, mAdressen.Name, mAdressen.VorName, "
        SQLString = SQLString & "mAdressen.Tel1B, mAdressen.Tel1, "
        SQLString = SQLString & "mAdressen.Tel2B, mAdressen.Tel2, mAdressen.Tel3B, mAdressen.Tel3, "
        SQLString = SQLString & "mAdressen.Tel4B, mAdressen.Tel4, mAdressen.Geburtstag, mAdressen.Strasse, "
        ' PostFach (position 14) and the first Land (position 16) are not read below; the loop
        ' takes Land and Postfach from positions 28 and 29.
        SQLString = SQLString & "mAdressen.PostFach, mAdressen.PLZ, mAdressen.Land, mAdressen.Ort, "
        SQLString = SQLString & "mSprache.SpracheName, "
        SQLString = SQLString & "mAdressen.Bemerkung1, mAdressen.Bemerkung2, mAdressen.Bemerkung3, "
        SQLString = SQLString & "mAdressen.Bemerkung4, mAdressen.EMail1, mAdressen.EMail2, mAdressen.EMail3, mAdressen.Homepage, "
        SQLString = SQLString & "mAdressen.Zusatz1, mAdressen.Land, mAdressen.Postfach, mAdressen.AdressenGruppen, mAdressen.Hausnummer "
        ' The INNER JOIN leaves out addresses whose SpracheId has no mSprache row.
        SQLString = SQLString & "FROM mAdressen INNER JOIN mSprache ON mAdressen.SpracheId = mSprache.SpracheId "
        ' temp is never empty here, because each path above that could leave it empty exits first.
        SQLString = SQLString & "Where mAdressen.AdressenId in ( " & temp & ")"
        ' ProjekteGruppen <> Nothing is true only for a non-empty string, so the second IN
        ' condition exists only after project-group filtering, and then both conditions must hold.
        If ProjekteGruppen <> Nothing Then
            SQLString = SQLString & "and mAdressen.AdressenId in ( " & ProjekteGruppen & ")"
        End If

        ' Unless CbMitGesp is checked, addresses with Gesperrt = '1' are left out.
        If Not CbMitGesp.Checked Then
            SQLString = SQLString & " AND mAdressen.Gesperrt <> '1' "
        End If

        ' Rows arrive in search-key order, so the log lists addresses by key.
        SQLString = SQLString & "order by mAdressen.Suchschluessel"


        Dim Sapp2 As Object
        Dim Contact2 As Object

        Dim Namesp2 As Object

        ' A second Outlook application object serves the row loop; its namespace Namesp2 is the
        ' one logged off at the end.
        Sapp2 = CreateObject("Outlook.Application")

        Namesp2 = Sapp2.GetNamespace("MAPI")

        ' Contact2 is the folder searched by FileAs. In distribution-list mode inttestnew is 1, so
        ' a subfolder name still in the combo resolves to the first subfolder here.
        If CmbSubfolder.Text.Trim = "Kein Unterordner" Or CmbSubfolder.Text.Trim = "" Then
            Contact2 = Namesp2.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        Else
            Contact2 = Namesp2.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Folders.Item(inttestnew)
        End If

        Dim objcmd As SqlCommand
        Dim objdr As SqlDataReader
        Dim objDA As New SqlDataAdapter
        myConnection.ConnectionString = ModuleVariablen.myConnectionString
        myConnection.Open()

        ' A separate command for the final query, on the connection reopened just above.
        objcmd = New SqlCommand
        objcmd.Connection = myConnection
        objcmd.CommandText = SQLString

        objdr = objcmd.ExecuteReader()

        'Adressen werden in die Variablen bzw. in Die Outlookfelder eingetragen!
        Try
            ' Each iteration handles one address: read and clean all columns, then write to
            ' Outlook and log one line.
            Do While objdr.Read
                'Fileas
                If objdr.IsDBNull(0) Then
                    strFileAs = ""
                Else
                    strFileAs = ModuleTools.FncText(objdr.GetString(0))
                End If

                'Anrede
                If objdr.IsDBNull(1) Then
                    strAnrede = ""
                Else
                    strAnrede = ModuleTools.FncText(objdr.GetString(1))
                End If

                'Name
                If objdr.IsDBNull(2) Then
                    strName = ""
                Else
                    strName = ModuleTools.FncText(objdr.GetString(2))
                End If

                'Vorname
                If objdr.IsDBNull(3) Then
                    strVorname = ""
                Else
                    strVorname = ModuleTools.FncText(objdr.GetString(3))
                End If

                'Tel1l
                If objdr.IsDBNull(4) Then
                    strTel1l = ""
                Else
                    strTel1l = ModuleTools.FncText(objdr.GetString(4))
                End If

                'Tel1
                If objdr.IsDBNull(5) Then
                    strTel1 = ""
                Else
                    strTel1 = ModuleTools.FncText(objdr.GetString(5))
                End If

                'Tel2l
                If objdr.IsDBNull(6) Then
                    strTel2l = ""
                Else
                    strTel2l = ModuleTools.FncText(objdr.GetString(6))
                End If

                'Tel2
                If objdr.IsDBNull(7) Then
                    strTel2 = ""
                Else
                    strTel2 = ModuleTools.FncText(objdr.GetString(7))
                End If

                'Tel3l
                If objdr.IsDBNull(8) Then
                    strTel3l = ""
                Else
                    strTel3l = ModuleTools.FncText(objdr.GetString(8))
                End If

                'Tel3
                If objdr.IsDBNull(9) Then
                    strTel3 = ""
                Else
                    strTel3 = ModuleTools.FncText(objdr.GetString(9))
                End If

                'Tel4l
                If objdr.IsDBNull(10) Then
                    strTel4l = ""
                Else
                    strTel4l = ModuleTools.FncText(objdr.GetString(10))
                End If

                'Tel4
                If objdr.IsDBNull(11) Then
                    strTel4 = ""
                Else
                    strTel4 = ModuleTools.FncText(objdr.GetString(11))
                End If

                'Geburtstag
                If objdr.IsDBNull(12) Then
                    strGeburtstag = ""
                Else
                    ' CStr formats the date with the current culture, so the comparison with the
                    ' fixed date strings further down matches only when that culture writes dates
                    ' as day.month.year.
                    strGeburtstag = ModuleTools.FncText(CStr(objdr.GetDateTime(12)))
                End If

                'Strasse
                If objdr.IsDBNull(13) Then
                    strStrasse = ""
                Else
                    strStrasse = ModuleTools.FncText(objdr.GetString(13))
                End If


                'PLZ
                If objdr.IsDBNull(15) Then
                    strPLZ = ""
                Else
                    strPLZ = ModuleTools.FncText(objdr.GetString(15))
                End If

                'Ort
                If objdr.IsDBNull(17) Then
                    strOrt = ""
                Else
                    strOrt = ModuleTools.FncText(objdr.GetString(17))

                End If

                'Sprache
                If objdr.IsDBNull(18) Then
                    strSprache = ""
                Else
                    strSprache = ModuleTools.FncText(objdr.GetString(18))
                End If

                'Bemerkung Allgemein
                If objdr.IsDBNull(19) Then
                    strEingetragen = ""
                Else
                    strEingetragen = ModuleTools.FncText(objdr.GetString(19))
                End If
                'Bemerkung Allgemein1
                If Not objdr.IsDBNull(20) Then
                    If strEingetragen = "" Then
                        strEingetragen = ModuleTools.FncText(objdr.GetString(20))
                    Else
                        ' Each join passes the whole accumulated text through FncText again, not
                        ' just the new part.
                        strEingetragen = ModuleTools.FncText(strEingetragen & vbCrLf & objdr.GetString(20))
                    End If

                End If
                'Bemerkung Allgemein2
                If Not objdr.IsDBNull(21) Then
                    If strEingetragen = "" Then
                        strEingetragen = ModuleTools.FncText(objdr.GetString(21))
                    Else
                        strEingetragen = ModuleTools.FncText(strEingetragen & vbCrLf & objdr.GetString(21))
                    End If
                End If
                'Bemerkung Allgemein3
                If Not objdr.IsDBNull(22) Then
                    If strEingetragen = "" Then
                        strEingetragen = ModuleTools.FncText(objdr.GetString(22))
                    Else
                        strEingetragen = ModuleTools.FncText(strEingetragen & vbCrLf & objdr.GetString(22))
                    End If
                End If

                'EMail1
                If objdr.IsDBNull(23) Then
                    strEMail1 = ""
                Else
                    strEMail1 = ModuleTools.FncText(objdr.GetString(23))
                End If

                'EMail2
                If objdr.IsDBNull(24) Then
                    strEMail2 = ""
                Else
                    strEMail2 = ModuleTools.FncText(objdr.GetString(24))
                End If

                'EMail3
                If objdr.IsDBNull(25) Then
                    strEMail3 = ""
                Else
                    strEMail3 = ModuleTools.FncText(objdr.GetString(25))
                End If


                'Homepage
                If objdr.IsDBNull(26) Then
                    strHomePage = ""
                Else
                    strHomePage = ModuleTools.FncText(objdr.GetString(26))
                End If
                'Zusatz
                If objdr.IsDBNull(27) Then
                    strAnrede1 = ""
                Else
                    strAnrede1 = ModuleTools.FncText(objdr.GetString(27))
                End If

                'Land
                If objdr.IsDBNull(28) Then
                    strLand1 = ""
                Else
                    strLand1 = ModuleTools.FncText(objdr.GetString(28))
                End If


                'Postfach
                If objdr.IsDBNull(29) Then
                    strPostfach1 = ""
                Else
                    strPostfach1 = ModuleTools.FncText(objdr.GetString(29))
                End If

                'Adressgruppen
                If objdr.IsDBNull(30) Then
                    strAdrGruppen = ""
                Else
                    strAdrGruppen = ModuleTools.FncText(objdr.GetString(30))
                End If

                'Hausnummer
                If objdr.IsDBNull(31) Then
                    strHausnummer = ""
                Else
                    strHausnummer = ModuleTools.FncText(objdr.GetString(31))
                End If

                ' Phone labels are upper-cased so "g" and "G" pick the same slot.
                strTel1l = strTel1l.ToUpper
                strTel2l = strTel2l.ToUpper
                strTel3l = strTel3l.ToUpper
                strTel4l = strTel4l.ToUpper
                Dim newAdressgruppen As String
                ' The converted group text becomes the Outlook Categories value when CbMitAdrGru
                ' is checked.
                newAdressgruppen = ModuleTools.LesenAdressenGruppen(strAdrGruppen, True)

                If strHausnummer.Trim.Length > 0 Then
                    ' The house number goes after the street with one space, so "Weg" and "5" give
                    ' "Weg 5"; a blank number leaves the street unchanged.
                    strStrasse = strStrasse & " " & strHausnummer
                End If
                lngZaehlerOutlook = lngZaehlerOutlook + 1
                GC.Collect()

                ' Contacts mode: update the contact with the same FileAs, or create a new one.
                If RbKontakte.Checked = True Then
                    Dim objMail As Object
                    Dim objMail2 As Object

                    ' Without a subfolder, CreateItem makes items that save to the default
                    ' contacts folder; with one, Items.Add creates them inside that subfolder.
                    If CmbSubfolder.Text.Trim = "Kein Unterordner" Or CmbSubfolder.Text.Trim = "" Then
                        objMail = Sapp2.CreateItem(Outlook.OlItemType.olContactItem)
                        objMail2 = Sapp2.CreateItem(Outlook.OlItemType.olContactItem)
                    Else
                        objMail = Namesp2.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Folders.Item(inttestnew).Items.Add
                        objMail2 = Namesp2.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Folders.Item(inttestnew).Items.Add
                    End If
                    ' objMail is replaced by the Find result, the first contact whose FileAs
                    ' equals the search key. Single quotes are doubled for the filter, so A'B is
                    ' searched as 'A''B'. Find returns Nothing when nothing matches.
                    objMail = Contact2.Items.Find("[FileAs] = '" & strFileAs.Replace("'", "''") & "'")

                    ' TypeName of Nothing is the string "Nothing", so this branch runs only for an
                    ' existing contact, and objMail2 is then left unsaved.
                    If TypeName(objMail) <> "Nothing" Then
                        objMail.FileAs = strFileAs
                        ' CompanyName and LastName both receive the Name column.
                        objMail.CompanyName = strName
                        'telefon
                        If strTel1.Trim.Length > 0 Then
                            If strTel1l = "G" And lngGeschaeft1 = 0 Then
                                objMail.BusinessTelephoneNumber = strTel1
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel1l = "P" And lngPrivat = 0 Then
                                objMail.HomeTelephoneNumber = strTel1
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel1l = "F") And lngFax = 0 Then
                                ' An F number with CbmitFax unchecked is dropped rather than
                                ' falling to the Else slot, and because the fax counter stays 0, a
                                ' later F number is dropped too.
                                If CbmitFax.Checked = True Then
                                    objMail.BusinessFaxNumber = strTel1
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel1l = "N" Or strTel1l = "M") And lngNatel = 0 Then
                                ' "N" and "M" both map to the mobile number.
                                objMail.MobileTelephoneNumber = strTel1
                                lngNatel = lngNatel + 1
                            ElseIf strTel1l = "D" And lngDT = 0 Then
                                objMail.AssistantTelephoneNumber = strTel1
                                lngDT = lngDT + 1
                            Else
                                ' In this update branch the Tel1 fallback also raises
                                ' lngGeschaeft1. After an unlabelled Tel1, a later "G" number
                                ' therefore goes to Business2 or Other instead of Business; the
                                ' create branch behaves differently.
                                objMail.CompanyMainTelephoneNumber = strTel1
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            End If
                        End If
                        If strTel2.Trim.Length > 0 Then
                            If strTel2l = "G" And lngGeschaeft1 = 0 Then
                                objMail.BusinessTelephoneNumber = strTel2
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel2l = "P" And lngPrivat = 0 Then
                                objMail.HomeTelephoneNumber = strTel2
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel2l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail.BusinessFaxNumber = strTel2
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel2l = "N" Or strTel2l = "M") And lngNatel = 0 Then
                                objMail.MobileTelephoneNumber = strTel2
                                lngNatel = lngNatel + 1
                            ElseIf strTel2l = "D" And lngDT = 0 Then
                                objMail.AssistantTelephoneNumber = strTel2
                                lngDT = lngDT + 1
                            Else
                                ' Tel2 and Tel3 share Business2, so when both fall through, Tel3
                                ' overwrites Tel2.
                                objMail.Business2TelephoneNumber = strTel2
                            End If
                        End If
                        If strTel3.Trim.Length > 0 Then
                            If strTel3l = "G" And lngGeschaeft1 = 0 Then
                                objMail.BusinessTelephoneNumber = strTel3
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel3l = "P" And lngPrivat = 0 Then
                                objMail.HomeTelephoneNumber = strTel3
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel3l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail.BusinessFaxNumber = strTel3
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel3l = "N" Or strTel3l = "M") And lngNatel = 0 Then
                                objMail.MobileTelephoneNumber = strTel3
                                lngNatel = lngNatel + 1
                            ElseIf strTel3l = "D" And lngDT = 0 Then
                                objMail.AssistantTelephoneNumber = strTel3
                                lngDT = lngDT + 1
                            Else
                                objMail.Business2TelephoneNumber = strTel3
                            End If
                        End If
                        If strTel4.Trim.Length > 0 Then
                            If strTel4l = "G" And lngGeschaeft1 = 0 Then
                                objMail.BusinessTelephoneNumber = strTel4
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel4l = "P" And lngPrivat = 0 Then
                                objMail.HomeTelephoneNumber = strTel4
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel4l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail.BusinessFaxNumber = strTel4
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel4l = "N" Or strTel4l = "M") And lngNatel = 0 Then
                                objMail.MobileTelephoneNumber = strTel4
                                lngNatel = lngNatel + 1
                            ElseIf strTel4l = "D" And lngDT = 0 Then
                                objMail.AssistantTelephoneNumber = strTel4
                                lngDT = lngDT + 1
                            Else
                                objMail.OtherTelephoneNumber = strTel4
                            End If
                        End If


                        'email
                        If strEMail1.Trim.Length > 0 Then objMail.Email1Address = strEMail1
                        ' As with Email1, blank addresses are skipped, so an updated contact keeps
                        ' its stored Email2 and Email3 when the database has none.
                        If strEMail2.Trim.Length > 0 Then objMail.Email2Address = strEMail2
                        If strEMail3.Trim.Length > 0 Then objMail.Email3Address = strEMail3

                        'homepage
                        If strHomePage.Trim.Length > 0 Then
                            objMail.BusinessHomePage = strHomePage
                            ' The home page fills both BusinessHomePage and WebPage.
                            objMail.WebPage = strHomePage
                        End If

                        ' Unlike the phone and e-mail fields, these are always assigned, so a
                        ' blank database value clears the field on an existing contact.
                        objMail.Title = strAnrede 'anrede
                        objMail.LastName = strName 'name
                        objMail.FirstName = strVorname 'vorname
                        objMail.MailingAddressStreet = strStrasse 'strasse
                        objMail.BusinessAddressPostOfficeBox = strPostfach1 'postfach
                        objMail.MailingAddressPostalCode = strPLZ 'plz
                        objMail.MailingAddressCity = strOrt 'ort
                        objMail.BusinessAddressCountry = strLand1 'land
                        objMail.JobTitle = strAnrede1 'zusatz
                        objMail.Language = strSprache 'sprache
                        objMail.Body = strEingetragen
                        ' Assigning Categories replaces the contact's whole category string with
                        ' the converted address groups.
                        If CbMitAdrGru.Checked = True Then objMail.Categories = newAdressgruppen

                        ' Empty dates and the two fixed date strings are never written as
                        ' birthdays; any other date is written only when CbmitGeburi is checked.
                        If Not (strGeburtstag = "" Or strGeburtstag = "01.01.1900" Or strGeburtstag = "01.01.1901") Then
                            If CbmitGeburi.Checked = True Then
                                objMail.Birthday = strGeburtstag 'geburtstag
                            End If
                        End If

                        ' The changes reach Outlook only with this Save.
                        objMail.Save()
                        ' The log line is the key joined with ModuleTools.LeereAdressgruppe and
                        ' cut to 60 characters.
                        strText = Strings.Left((strFileAs & ModuleTools.LeereAdressgruppe), 60) & " wurde in Outlook bearbeitet"
                    Else
                        ' No contact with this FileAs exists, so objMail2, already created in the
                        ' target folder or through CreateItem, is filled and saved.
                        objMail2.FileAs = strFileAs
                        objMail2.CompanyName = strName
                        'Telefon
                        If strTel1.Trim.Length > 0 Then
                            If strTel1l = "G" And lngGeschaeft1 = 0 Then
                                objMail2.BusinessTelephoneNumber = strTel1
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel1l = "P" And lngPrivat = 0 Then
                                objMail2.HomeTelephoneNumber = strTel1
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel1l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail2.BusinessFaxNumber = strTel1
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel1l = "N" Or strTel1l = "M") And lngNatel = 0 Then
                                objMail2.MobileTelephoneNumber = strTel1
                                lngNatel = lngNatel + 1
                            ElseIf strTel1l = "D" And lngDT = 0 Then
                                objMail2.AssistantTelephoneNumber = strTel1
                                lngDT = lngDT + 1
                            Else
                                ' Here the Tel1 fallback does not raise lngGeschaeft1, so after an
                                ' unlabelled Tel1 a later "G" number still fills Business.
                                objMail2.CompanyMainTelephoneNumber = strTel1
                            End If
                        End If
                        If strTel2.Trim.Length > 0 Then
                            If strTel2l = "G" And lngGeschaeft1 = 0 Then
                                objMail2.BusinessTelephoneNumber = strTel2
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel2l = "P" And lngPrivat = 0 Then
                                objMail2.HomeTelephoneNumber = strTel2
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel2l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail2.BusinessFaxNumber = strTel2
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel2l = "N" Or strTel2l = "M") And lngNatel = 0 Then
                                objMail2.MobileTelephoneNumber = strTel2
                                lngNatel = lngNatel + 1
                            ElseIf strTel2l = "D" And lngDT = 0 Then
                                objMail2.AssistantTelephoneNumber = strTel2
                                lngDT = lngDT + 1
                            Else
                                objMail2.Business2TelephoneNumber = strTel2
                            End If
                        End If
                        If strTel3.Trim.Length > 0 Then
                            If strTel3l = "G" And lngGeschaeft1 = 0 Then
                                objMail2.BusinessTelephoneNumber = strTel3
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel3l = "P" And lngPrivat = 0 Then
                                objMail2.HomeTelephoneNumber = strTel3
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel3l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail2.BusinessFaxNumber = strTel3
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel3l = "N" Or strTel3l = "M") And lngNatel = 0 Then
                                objMail2.MobileTelephoneNumber = strTel3
                                lngNatel = lngNatel + 1
                            ElseIf strTel3l = "D" And lngDT = 0 Then
                                objMail2.AssistantTelephoneNumber = strTel3
                                lngDT = lngDT + 1
                            Else
                                objMail2.Business2TelephoneNumber = strTel3
                            End If
                        End If
                        If strTel4.Trim.Length > 0 Then
                            If strTel4l = "G" And lngGeschaeft1 = 0 Then
                                objMail2.BusinessTelephoneNumber = strTel4
                                lngGeschaeft1 = lngGeschaeft1 + 1
                            ElseIf strTel4l = "P" And lngPrivat = 0 Then
                                objMail2.HomeTelephoneNumber = strTel4
                                lngPrivat = lngPrivat + 1
                            ElseIf (strTel4l = "F") And lngFax = 0 Then
                                If CbmitFax.Checked = True Then
                                    objMail2.BusinessFaxNumber = strTel4
                                    lngFax = lngFax + 1
                                End If
                            ElseIf (strTel4l = "N" Or strTel4l = "M") And lngNatel = 0 Then
                                objMail2.MobileTelephoneNumber = strTel4
                                lngNatel = lngNatel + 1
                            ElseIf strTel4l = "D" And lngDT = 0 Then
                                objMail2.AssistantTelephoneNumber = strTel4
                                lngDT = lngDT + 1
                            Else
                                objMail2.OtherTelephoneNumber = strTel4
                            End If
                        End If

                        'email
                        If strEMail1.Trim.Length > 0 Then objMail2.Email1Address = strEMail1
                        If strEMail2.Trim.Length > 0 Then objMail2.Email2Address = strEMail2
                        If strEMail3.Trim.Length > 0 Then objMail2.Email3Address = strEMail3

                        'homepage
                        If strHomePage.Trim.Length > 0 Then
                            objMail2.BusinessHomePage = strHomePage
                            objMail2.WebPage = strHomePage
                        End If

                        objMail2.Title = strAnrede 'anrede
                        objMail2.LastName = strName 'name
                        objMail2.FirstName = strVorname 'vorname
                        objMail2.MailingAddressStreet = strStrasse 'strasse
                        objMail2.BusinessAddressPostOfficeBox = strPostfach1 'postfach
                        objMail2.MailingAddressPostalCode = strPLZ 'plz
                        objMail2.MailingAddressCity = strOrt 'ort
                        objMail2.BusinessAddressCountry = strLand1 'land
                        objMail2.JobTitle = strAnrede1 'zusatz
                        objMail2.Language = strSprache 'sprache
                        objMail2.Body = strEingetragen
                        If CbMitAdrGru.Checked = True Then objMail2.Categories = newAdressgruppen
                        If Not (strGeburtstag = "" Or strGeburtstag = "01.01.1900" Or strGeburtstag = "01.01.1901") Then
                            If CbmitGeburi.Checked = True Then
                                objMail2.Birthday = strGeburtstag 'geburtstag
                            End If
                        End If

                        ' Save creates the contact; the item made for objMail above is discarded
                        ' without saving.
                        objMail2.Save()
                        ' Pads the key with the ".+" pattern and cuts it to 50 characters, so
                        ' short keys line up and longer keys are truncated; a 3-character key gets
                        ' 47 pad characters.
                        strText = Strings.Left((strFileAs & ".+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+"), 50) & " wurde neu in Outlook erstellt"
                    End If
                    ' Both references are dropped on every row, and a new pair is created for the
                    ' next address.
                    objMail = Nothing
                    objMail2 = Nothing

                    ' The counters are reset after each contact so the next row starts with all
                    ' phone slots free.
                    lngGeschaeft1 = 0
                    lngPrivat = 0
                    lngFax = 0
                    lngNatel = 0
                    lngDT = 0

                    sw.WriteLine(strText)
                    strText = ""
                Else
                    ' List mode: only Email1 is added as a recipient; rows without it are only
                    ' logged.
                    If strEMail1 <> "" Then
                        'Email
                        Sqi.Add(strEMail1)
                        strText = Strings.Left((strFileAs & ".+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+"), 50) & " wurde in die Verteilerliste eingefügt"
                    Else
                        strText = Strings.Left((strFileAs & ".................................................."), 50) & " konnte nicht in die Verteilerliste eingefügt werden"
                    End If


                    ' Every row, added or not, gets exactly one log line.
                    sw.WriteLine(strText)
                    strText = ""
                End If

            Loop

            ' Members are added and the list saved once, after all rows. An error inside the loop
            ' jumps to the Catch, and then the list is not saved.
            If RbVerteilerliste.Checked Then
                MailItem.AddMembers(Sqi)
                MailItem.Save()
            End If
            ' Only Namesp2 is logged off; the other Outlook references are just set to Nothing.
            Sapp = Nothing
            Namesp = Nothing
            MailItem = Nothing
            Item = Nothing
            Sqi = Nothing

            Namesp2.Logoff()
            Contact2 = Nothing
            Namesp2 = Nothing
            Sapp2 = Nothing
            ' The reader is closed only after all Outlook work, since the loop reads from it up to
            ' the last row.
            objdr.Close()
            myConnection.Close()
        Catch ex As Exception
            ' strFileAs still holds the key of the row being processed, so the log line and
            ' message name the address that failed, and the count includes it.
            strText = Strings.Left((strFileAs & ".................................................."), 50) & " konnte nicht in Outlook eingefügt werden"
            sw.WriteLine(strText)
            strText = ""
            Namesp2.Logoff()
            Contact2 = Nothing
            Namesp2 = Nothing
            Sapp2 = Nothing
            objdr.Close()
            myConnection.Close()
            ' After this message the log is still completed and opened below.
            MsgBox("Fehler beim Einlesen der Adressen! Letzter Suchschlüssel = " & strFileAs & " Anzahl übertragener Kontakte = " & lngZaehlerOutlook)
        End Try


        ' The last log line is the row count, which includes a failed row.
        strText = lngZaehlerOutlook & " Adressen bearbeitet"
        sw.WriteLine(strText)
        strText = ""
        sw.Close()
        fs.Close()
        sw = Nothing
        fs = Nothing
        ' Opens the finished log with the program associated with .txt files.
        Process.Start(strDatei)
        ' inttest goes back to 0 for the next run.
        inttest = 0
        Cursor.Current = Cursors.Default


    End Sub
End Class
