' Imports the contacts of an Outlook contacts folder into the mAdressen table and records the
' outcome in a text log. KontakteAusOutlookAuslesen starts Outlook through late-bound COM calls,
' which compile only because Option Strict is off. It picks the default contacts folder or one of
' its subfolders from CmbSubfolder and walks the items by index from 1 to Count. For each contact
' it reads the fields and derives four typed phone slots, a street and house number, and four note
' pieces, then uses the trimmed, upper-cased FileAs value as the key to choose between an UPDATE
' and an INSERT. Items whose processing throws are only counted, and the log ends with two totals
' before it is handed to Process.Start.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Relies on values outside the method: strExportVerzeichnis for the log folder, CmbSubfolder
    ''' for the folder choice, ModuleVariablen.myConnectionString for the database, gFirma and
    ''' gUserId for the rows written, and SQLString, which it overwrites for each statement.
    ''' </summary>
    Sub KontakteAusOutlookAuslesen()
        Dim sName() As String
        Dim sStrasse As String

        ' The wait cursor set here is reset only at the very end, after the log has been opened.
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

        ' The log always has the same name, so each run replaces the previous run's log.
        Dim strLogDatei As String = strExportVerzeichnis & "\Outlook_Adressen_Import.txt"
        Try
            ' FileMode.OpenOrCreate below does not truncate an existing file, so deleting it first
            ' keeps the tail of a longer earlier log from surviving after the new lines; a failed
            ' delete is swallowed.
            If File.Exists(strLogDatei) Then
                File.Delete(strLogDatei)
            End If
        Catch
        End Try

        Dim strMeldung As String = ""
        Dim FS = New FileStream(strLogDatei, FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        ' Encoding.Default writes with the system's default code page, so umlauts in names come
        ' out as that code page encodes them.
        Dim SW = New StreamWriter(FS, System.Text.Encoding.Default)

        Dim Adress As String = ""
        Dim strSuchschluessel As String
        Dim Anrede As String, Name As String, VorName As String
        Dim Tel1B As String, Tel1 As String
        Dim Tel2B As String, Tel2 As String
        Dim Tel3B As String, Tel3 As String
        Dim Tel4B As String, Tel4 As String
        ' Counter of phone slots filled for the current contact; it is reset to 0 for each item.
        Dim iTel As Integer

        Dim Geburtstag As String, Strasse As String, Hausnummer As String, PLZ As String, Ort As String
        Dim Bemerkung1 As String, Bemerkung2 As String, Bemerkung3 As String, Bemerkung4 As String
        Dim EMail1 As String, EMail2 As String, EMail3 As String

        Dim i As Integer
        Dim n As Integer
        Dim objOutlook As Object
        Dim objNamespace As Object
        Dim objFolder As Object
        Dim colItems As Object
        Dim Pos As Integer
        Dim sText As String
        Dim BusinessTelephoneNumber As String
        Dim BusinessFaxNumber As String
        Dim BusinessTelephoneNumber2 As String
        Dim CompanyMainTelephoneNumber As String
        Dim HomeTelephoneNumber As String
        Dim MobileTelephoneNumber As String
        Dim AssistantTelephoneNumber As String
        Dim OtherTelephoneNumber As String
        ' Holds today's date converted to a string, since Option Strict Off allows the implicit
        ' conversion; it is used for UpdatedDate.
        Dim a As String

        objOutlook = CreateObject("Outlook.Application")
        objNamespace = objOutlook.GetNamespace("MAPI")
        ' The text "Kein Unterordner" or an empty entry selects the default contacts folder
        ' itself.
        If CmbSubfolder.Text.Trim = "Kein Unterordner" Or CmbSubfolder.Text.Trim = "" Then
            objFolder = objNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
        Else
            ' Outlook collections count from 1, so combo box index k selects subfolder k+1; the
            ' combo box entries must therefore be in the same order as the subfolders.
            objFolder = objNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts).Folders.Item(CmbSubfolder.SelectedIndex + 1)
        End If
        ' The loop reads every field through colItems.Item(i), which is another late-bound call
        ' each time.
        colItems = objFolder.Items

        Dim SiemiConn As New SqlConnection
        Dim SiemiCommand As New SqlCommand
        Dim SiemiReader As SqlDataReader
        Dim bReader As Boolean

        ' Counts the items whose processing threw; the summary reports them as distribution lists
        ' that were skipped.
        Dim lVerteilerListe As Integer
        Try
            ' Count is read once, so the loop visits items 1 to n in Outlook's order.
            n = colItems.Count
            i = 1
            Do While i <= n
                ' All per-contact fields are reset here so that values from the previous contact
                ' cannot leak into this one when a read fails part-way.
                Anrede = ""
                Name = ""
                VorName = ""
                Tel1B = ""
                Tel1 = ""
                Tel2B = ""
                Tel2 = ""
                Tel3B = ""
                Tel3 = ""
                Tel4B = ""
                Tel4 = ""
                iTel = 0
                ' Default birthday used when Outlook reports no birthday; see the replacement
                ' further down.
                Geburtstag = "01.01.1900"
                Strasse = ""
                Hausnummer = ""
                PLZ = ""
                Ort = ""
                sText = ""
                EMail1 = ""
                EMail2 = ""
                EMail3 = ""
                Bemerkung1 = ""
                Bemerkung2 = ""
                Bemerkung3 = ""
                Bemerkung4 = ""
                ' Any exception in this block, such as a missing property on an item that is not a
                ' contact, skips the rest of the item and only increments lVerteilerListe.
                Try
                    ' Suchschluessel (N)
                    strSuchschluessel = colItems.Item(i).FileAs
                    ' The trimmed, upper-cased FileAs value is the lookup key in mAdressen; for
                    ' example " Müller, Hans " becomes "MÜLLER, HANS". A FileAs of Nothing makes
                    ' Trim throw, and the item is then counted as skipped.
                    strSuchschluessel = strSuchschluessel.Trim.ToUpper

                    ' Anrede
                    Anrede = colItems.Item(i).Title

                    ' Name
                    Name = colItems.Item(i).LastName

                    ' VorName
                    VorName = colItems.Item(i).FirstName

                    ' All eight Outlook phone numbers are read first; the four slots below take
                    ' from them in a fixed order.
                    BusinessTelephoneNumber = colItems.Item(i).BusinessTelephoneNumber ' Telefon Geschäft
                    BusinessFaxNumber = colItems.Item(i).BusinessFaxNumber             ' Fax Geschäft
                    BusinessTelephoneNumber2 = colItems.Item(i).Business2TelephoneNumber ' Telefon Geschäft 2
                    HomeTelephoneNumber = colItems.Item(i).HomeTelephoneNumber         ' Telefon Privat
                    CompanyMainTelephoneNumber = colItems.Item(i).CompanyMainTelephoneNumber ' Telefon Firma Zentrale
                    MobileTelephoneNumber = colItems.Item(i).MobileTelephoneNumber     'Telefon Mobil
                    AssistantTelephoneNumber = colItems.Item(i).AssistantTelephoneNumber 'Telefon Assistent
                    OtherTelephoneNumber = colItems.Item(i).OtherTelephoneNumber 'Telefon sonstige

                    ' Telefon 1
                    If BusinessTelephoneNumber <> "" And iTel < 4 Then
                        ' Each slot pairs a number with a one-letter type: G for the business
                        ' phone, F for the business fax, P for home, N for mobile. When the
                        ' preferred number is empty, the slot type stays empty; for Tel1 the
                        ' number then stays empty as well.
                        Tel1B = "G"
                        Tel1 = BusinessTelephoneNumber
                        iTel = iTel + 1
                    Else
                        Tel1B = ""
                        Tel1 = BusinessTelephoneNumber
                        iTel = iTel + 1
                    End If

                    ' Telefon 2
                    If BusinessFaxNumber <> "" And iTel < 4 Then
                        Tel2B = "F"
                        Tel2 = BusinessFaxNumber
                        iTel = iTel + 1
                    Else
                        Tel2B = ""
                        ' With no business fax, Tel2 takes the second business phone with an empty
                        ' type letter.
                        Tel2 = BusinessTelephoneNumber2
                        iTel = iTel + 1
                    End If

                    ' Telefon 3
                    If HomeTelephoneNumber <> "" And iTel < 4 Then
                        Tel3B = "P"
                        Tel3 = HomeTelephoneNumber
                        iTel = iTel + 1
                    Else
                        Tel3B = ""
                        ' With no home number, Tel3 takes the company main number with an empty
                        ' type letter.
                        Tel3 = CompanyMainTelephoneNumber
                        iTel = iTel + 1
                    End If

                    ' Telefon 4
                    If MobileTelephoneNumber <> "" And iTel < 4 Then
                        Tel4B = "N"
                        Tel4 = MobileTelephoneNumber
                        iTel = iTel + 1
                    Else
                        Tel4B = ""
                        ' With no mobile number, Tel4 takes the "other" number with an empty type
                        ' letter.
                        Tel4 = OtherTelephoneNumber
                        iTel = iTel + 1
                    End If

                    ' Geburtstag
                    Geburtstag = colItems.Item(i).Birthday
                    ' Outlook reports an unset date as 1 January 4501; the comparison is against
                    ' the string form of that date, so it matches only when the current culture
                    ' formats dates as dd.MM.yyyy. That value is replaced by the 1900 placeholder.
                    If Geburtstag = "01.01.4501" Then
                        Geburtstag = "01.01.1900"
                    Else
                        Geburtstag = Geburtstag
                    End If

                    ' Strasse
                    Strasse = colItems.Item(i).MailingAddressStreet

                    ' PLZ
                    PLZ = colItems.Item(i).MailingAddressPostalCode

                    ' Ort
                    Ort = colItems.Item(i).MailingAddressCity

                    ' Bemerkungen 1 - 4
                    sText = colItems.Item(i).Body

                    ' EMail 1 - 3
                    EMail1 = colItems.Item(i).Email1Address
                    EMail2 = colItems.Item(i).Email2Address
                    EMail3 = colItems.Item(i).Email3Address

                    ' The last space-separated word of the street is taken as the house number:
                    ' "Hauptstraße 12a" gives Hausnummer "12a" and sStrasse "Hauptstraße". A
                    ' single word such as "Marktplatz", or an empty street, keeps the whole text
                    ' as the street with no house number.
                    sName = Split(Strasse, " ")
                    If sName.Length > 1 Then
                        Hausnummer = sName(sName.Count - 1)
                        sStrasse = Mid(Strasse, 1, Strasse.Length - Hausnummer.Length).Trim
                    Else
                        Hausnummer = ""
                        sStrasse = Strasse
                    End If
                    ' House numbers are cut to 5 characters, for example "123-125" becomes
                    ' "123-1", matching the 5-character Hausnummer parameter of the insert.
                    If Hausnummer.Length > 5 Then
                        Hausnummer = Mid(Hausnummer, 1, 5)
                    End If

                    ' Pos1 to Pos4 are 1-based cut positions in the note text; 0 means the cut was
                    ' not found before the text ended.
                    Dim Pos1, Pos2, Pos3, Pos4 As Integer

                    Pos1 = 0
                    Pos2 = 0
                    Pos3 = 0
                    Pos4 = 0

                    ' L2 to L4 are the lengths of note pieces 2 to 4, derived from the gaps
                    ' between the cuts after the scan.
                    Dim L2, L3, L4 As Integer
                    L2 = 0
                    L3 = 0
                    L4 = 0

                    Dim LStg As Integer
                    ' An empty note gives zero iterations, so every cut stays 0.
                    LStg = sText.Length
                    For Pos = 1 To LStg
                        Dim Sign As String
                        Sign = Mid(sText, Pos, 1)

                        ' The note text is cut into four pieces of at most about 50 characters for
                        ' Bemerkung1 to Bemerkung4. Each cut is the first carriage return inside
                        ' the 50 characters after the previous cut, or the end of those 50 when
                        ' none is found there.
                        If Sign = vbCr And Pos < 51 And Pos1 = 0 Then
                            Pos1 = Pos
                        ElseIf Pos = 50 And Pos1 = 0 Then
                            Pos1 = Pos
                        End If


                        ' Because Pos1 is assigned earlier in the same pass, the test Pos > Pos1
                        ' keeps a single carriage return from ending two pieces at once.
                        If Sign = vbCr And Pos > Pos1 And Pos < Pos1 + 51 And Pos2 = 0 Then
                            Pos2 = Pos
                        ElseIf Pos = Pos1 + 50 And Pos2 = 0 Then
                            Pos2 = Pos
                        End If

                        ' The fixed-width fallbacks for Pos3 and Pos4 require the previous cut to
                        ' be set already, so no cut is invented beyond a piece that never started.
                        If Sign = vbCr And Pos > Pos1 And Pos > Pos2 And Pos < Pos2 + 51 And Pos3 = 0 Then
                            Pos3 = Pos
                        ElseIf Pos2 > 0 And Pos = Pos2 + 50 And Pos3 = 0 Then
                            Pos3 = Pos
                        End If

                        If Sign = vbCr And Pos > Pos1 And Pos > Pos2 And Pos > Pos3 And Pos < Pos3 + 51 And Pos4 = 0 Then
                            Pos4 = Pos
                        ElseIf Pos3 > 0 And Pos = Pos3 + 50 And Pos4 = 0 Then
                            Pos4 = Pos
                        End If

                    Next
                    ' Pos1 is still 0 only when the text is shorter than 50 characters and has no
                    ' carriage return in it, so the whole text becomes Bemerkung1.
                    If Pos1 = 0 Then
                        Pos1 = LStg
                    End If
                    ' A negative gap means the later cut was not found, and the piece then takes
                    ' up to 50 characters from the last cut. Example: a 120-character note without
                    ' line breaks gives Pos1 50, Pos2 100, Pos3 0 and Pos4 0. L2 is then 50; L3 is
                    ' 50 and takes the last 20 characters; and L4 is 0, which leaves the fourth
                    ' piece empty.
                    If Pos2 - Pos1 >= 0 Then
                        L2 = Pos2 - Pos1
                    Else
                        L2 = 50
                    End If
                    If Pos3 - Pos2 >= 0 Then
                        L3 = Pos3 - Pos2
                    Else
                        L3 = 50
                    End If
                    If Pos4 - Pos3 >= 0 Then
                        L4 = Pos4 - Pos3
                    Else
                        L4 = 50
                    End If

                    ' The first piece ends with the carriage return at Pos1, which is turned into
                    ' a space; the following line feed starts the next piece and is removed there.
                    ' Example: "Hallo" CR LF "Welt" gives Pos1 6, "Hallo " and "Welt".
                    Bemerkung1 = FncText(Mid(sText, 1, Pos1))
                    Bemerkung1 = Replace(Bemerkung1, vbCr, " ", 1, -1, CompareMethod.Binary)
                    Bemerkung1 = Replace(Bemerkung1, vbLf, "", 1, -1, CompareMethod.Binary)
                    ' In VB, = treats Nothing and "" as equal, so this turns a Nothing result into
                    ' an empty string and leaves "" as it is.
                    If Bemerkung1 = vbNullString Then
                        Bemerkung1 = ""
                    End If

                    ' Pieces 2 to 4 start one character after the previous cut and use the lengths
                    ' computed above.
                    Bemerkung2 = FncText(Mid(sText, Pos1 + 1, L2))
                    Bemerkung2 = Replace(Bemerkung2, vbCr, " ", 1, -1, CompareMethod.Binary)
                    Bemerkung2 = Replace(Bemerkung2, vbLf, "", 1, -1, CompareMethod.Binary)
                    If Bemerkung2 = vbNullString Then
                        Bemerkung2 = ""
                    End If

                    Bemerkung3 = FncText(Mid(sText, Pos2 + 1, L3))
                    Bemerkung3 = Replace(Bemerkung3, vbCr, " ", 1, -1, CompareMethod.Binary)
                    Bemerkung3 = Replace(Bemerkung3, vbLf, "", 1, -1, CompareMethod.Binary)
                    If Bemerkung3 = vbNullString Then
                        Bemerkung3 = ""
                    End If

                    ' When Pos2 and Pos3 are both 0, L4 is 0 and Mid returns an empty string, so
                    ' the fourth piece stays empty.
                    Bemerkung4 = FncText(Mid(sText, Pos3 + 1, L4))
                    Bemerkung4 = Replace(Bemerkung4, vbCr, " ", 1, -1, CompareMethod.Binary)
                    Bemerkung4 = Replace(Bemerkung4, vbLf, "", 1, -1, CompareMethod.Binary)
                    If Bemerkung4 = vbNullString Then
                        Bemerkung4 = ""
                    End If

                    ' The date is converted to a string here and passed as that string to both the
                    ' UPDATE and the INSERT.
                    a = Today

                    Try
                        ' The same SqlConnection object is opened and closed again for every
                        ' contact and every statement.
                        SiemiConn.ConnectionString = ModuleVariablen.myConnectionString
                        SiemiConn.Open()
                        SQLString = "SELECT Suchschluessel FROM mAdressen "
                        SQLString &= "Where Suchschluessel = @Suchschluessel"
                        SiemiCommand.Connection = SiemiConn
                        SiemiCommand.CommandText = SQLString
                        ' Clearing removes the previous item's parameters before the existence
                        ' check adds its own.
                        SiemiCommand.Parameters.Clear()
                        SiemiCommand.Parameters.AddWithValue("@Suchschluessel", strSuchschluessel)
                        SiemiReader = SiemiCommand.ExecuteReader
                        ' Any row with the same key turns this contact into an update; otherwise
                        ' it is inserted as new.
                        bReader = SiemiReader.HasRows
                        If bReader = True Then
                            Refresh()
                            Adress = "Edit"
                        Else
                            Refresh()
                            Adress = "Neu"
                        End If
                        SiemiConn.Close()
                    Catch ex As SqlException
                        ' After a failed check, Adress keeps whatever value it already had.
                        MsgBox(ex.Message)
                        SiemiConn.Close()
                    End Try

                    ' Contacts with an empty key are neither updated nor inserted, and their log
                    ' line stays empty.
                    If Adress = "Edit" And strSuchschluessel <> "" Then
                        SiemiConn.ConnectionString = ModuleVariablen.myConnectionString
                        SiemiConn.Open()
                        Dim sAdressengruppen As String = AdressGruppenZuString()
                        ' FirmaId and UpdatedBy are concatenated into the SQL text; all other
                        ' values travel as parameters. Every matching row is overwritten, and
                        ' Status, gesperrt and FrauVerwenden are reset to 0.
                        SQLString = "UPDATE mAdressen Set FirmaId = " & gFirma & ","
                        SQLString &= " Suchschluessel = @Suchschluessel,"
                        SQLString &= " Anrede = @Anrede,"
                        SQLString &= " Name = @Name,"
                        SQLString &= " VorName = @VorName,"
                        SQLString &= " Tel1B = @Tel1B,"
                        SQLString &= " Tel1 = @Tel1,"
                        SQLString &= " Tel2B = @Tel2B,"
                        SQLString &= " Tel2 = @Tel2,"
                        SQLString &= " Tel3B = @Tel3B,"
                        SQLString &= " Tel3 = @Tel3,"
                        SQLString &= " Tel4B = @Tel4B,"
                        SQLString &= " Tel4 = @Tel4,"
                        SQLString &= " Geburtstag = @Geburtstag,"
                        SQLString &= " Strasse = @Strasse,"
                        SQLString &= " Hausnummer = @Hausnummer,"
                        SQLString &= " PLZ = @PLZ,"
                        SQLString &= " Ort = @Ort,"
                        SQLString &= " Bemerkung1 = @Bemerkung1,"
                        SQLString &= " Bemerkung2 = @Bemerkung2,"
                        SQLString &= " Bemerkung3 = @Bemerkung3,"
                        SQLString &= " Bemerkung4 = @Bemerkung4,"
                        SQLString &= " EMail1 = @EMail1,"
                        SQLString &= " EMail2 = @EMail2,"
                        SQLString &= " EMail3 = @EMail3,"
                        SQLString &= " FrauVerwenden = 0,"
                        SQLString &= " AdressenGruppen = @AdressenGruppen,"
                        SQLString &= " UpdatedBy = " & gUserId & ","
                        SQLString &= " UpdatedDate = @UpdatedDate,"
                        SQLString &= " Status = 0, "
                        SQLString &= " gesperrt = 0 "
                        SQLString &= " Where Suchschluessel = @Suchschluessel"
                        ' @Suchschluessel is added once and serves both the SET and the WHERE
                        ' clause.
                        SiemiCommand.Parameters.Clear()
                        SiemiCommand.Parameters.AddWithValue("@Suchschluessel", strSuchschluessel)
                        ' If(x, "") replaces Nothing from Outlook with an empty string, because
                        ' ADO.NET does not send a parameter whose Value is Nothing and SQL Server
                        ' would then report it as missing.
                        SiemiCommand.Parameters.AddWithValue("@Anrede", If(Anrede, ""))
                        SiemiCommand.Parameters.AddWithValue("@Name", If(Name, ""))
                        SiemiCommand.Parameters.AddWithValue("@VorName", If(VorName, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel1B", If(Tel1B, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel1", If(Tel1, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel2B", If(Tel2B, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel2", If(Tel2, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel3B", If(Tel3B, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel3", If(Tel3, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel4B", If(Tel4B, ""))
                        SiemiCommand.Parameters.AddWithValue("@Tel4", If(Tel4, ""))
                        SiemiCommand.Parameters.AddWithValue("@Geburtstag", If(Geburtstag, ""))
                        ' The street is written without its house number, which goes to its own
                        ' column.
                        SiemiCommand.Parameters.AddWithValue("@Strasse", If(sStrasse, ""))
                        SiemiCommand.Parameters.AddWithValue("@Hausnummer", If(Hausnummer, ""))
                        SiemiCommand.Parameters.AddWithValue("@PLZ", If(PLZ, ""))
                        SiemiCommand.Parameters.AddWithValue("@Ort", If(Ort, ""))
                        SiemiCommand.Parameters.AddWithValue("@Bemerkung1", If(Bemerkung1, ""))
                        SiemiCommand.Parameters.AddWithValue("@Bemerkung2", If(Bemerkung2, ""))
                        SiemiCommand.Parameters.AddWithValue("@Bemerkung3", If(Bemerkung3, ""))
                        SiemiCommand.Parameters.AddWithValue("@Bemerkung4", If(Bemerkung4, ""))
                        SiemiCommand.Parameters.AddWithValue("@EMail1", If(EMail1, ""))
                        SiemiCommand.Parameters.AddWithValue("@EMail2", If(EMail2, ""))
                        SiemiCommand.Parameters.AddWithValue("@EMail3", If(EMail3, ""))
                        SiemiCommand.Parameters.AddWithValue("@AdressenGruppen", If(sAdressengruppen, ""))
                        SiemiCommand.Parameters.AddWithValue("@UpdatedDate", If(a, ""))
                        Try
                            SiemiCommand.Connection = SiemiConn
                            SiemiCommand.CommandText = SQLString
                            SiemiCommand.ExecuteNonQuery()
                            ' The key is padded with dots and cut to 50 characters so that the
                            ' status texts line up in the log; "MÜLLER, HANS" is followed by 38
                            ' dots.
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & "..................................................", 50) & " wurde in SIEMI bearbeitet"
                        Catch ex As SqlException
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & "..................................................", 50) & " konnte in SIEMI nicht bearbeitet werden"
                            MsgBox(ex.Message)
                        Catch
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & "..................................................", 50) & " konnte in SIEMI nicht bearbeitet werden"
                            MsgBox("Fehler beim Ändern einer bestehenden Adresse: " & strSuchschluessel)
                        End Try
                        SiemiConn.Close()
                    ElseIf Adress = "Neu" And strSuchschluessel <> "" Then
                        ' Parameter names get the item index plus 10000 as a suffix, for example
                        ' @Suchschluessel10003 for the third item. This keeps them apart from the
                        ' @Suchschluessel parameter left in the collection by the existence check,
                        ' because the insert adds its parameters without clearing first.
                        Dim param001 As String = "@FirmaID" & i + 10000
                        Dim param002 As String = "@Suchschluessel" & i + 10000
                        Dim param003 As String = "@Anrede" & i + 10000
                        Dim param004 As String = "@Name" & i + 10000
                        Dim param005 As String = "@VorName" & i + 10000
                        Dim param006 As String = "@Tel1B" & i + 10000
                        Dim param007 As String = "@Tel1" & i + 10000
                        Dim param008 As String = "@Tel2B" & i + 10000
                        Dim param009 As String = "@Tel2" & i + 10000
                        Dim param010 As String = "@Tel3B" & i + 10000
                        Dim param011 As String = "@Tel3" & i + 10000
                        Dim param012 As String = "@Tel4B" & i + 10000
                        Dim param013 As String = "@Tel4" & i + 10000
                        Dim param014 As String = "@Geburtstag" & i + 10000
                        Dim param015 As String = "@Strasse" & i + 10000
                        Dim param016 As String = "@Hausnummer" & i + 10000
                        Dim param017 As String = "@PLZ" & i + 10000
                        Dim param018 As String = "@Ort" & i + 10000
                        Dim param023 As String = "@SpracheId" & i + 10000
                        Dim param024 As String = "@Bemerkung1" & i + 10000
                        Dim param025 As String = "@Bemerkung2" & i + 10000
                        Dim param026 As String = "@Bemerkung3" & i + 10000
                        Dim param027 As String = "@Bemerkung4" & i + 10000
                        Dim param028 As String = "@Email1" & i + 10000
                        Dim param029 As String = "@Email2" & i + 10000
                        Dim param030 As String = "@Email3" & i + 10000
                        Dim param031 As String = "@FrauVerwenden" & i + 10000
                        Dim param032 As String = "@AdressenGruppen" & i + 10000
                        Dim param037 As String = "@UpdatedBy" & i + 10000
                        Dim param038 As String = "@UpdatedDate" & i + 10000
                        Dim param039 As String = "@Status" & i + 10000
                        Dim param040 As String = "@gesperrt" & i + 10000
                        SiemiConn.ConnectionString = ModuleVariablen.myConnectionString
                        SiemiConn.Open()
                        Dim sAdressengruppen As String = AdressGruppenZuString()
                        SQLString = "INSERT INTO mAdressen (FirmaId, Suchschluessel, Anrede, Name, VorName, "
                        SQLString &= " Tel1B, Tel1, Tel2B, Tel2, Tel3B, Tel3, Tel4B, Tel4, "
                        SQLString &= " Geburtstag, Strasse, Hausnummer, PLZ, Ort, SpracheId, "
                        SQLString &= " Bemerkung1, Bemerkung2, Bemerkung3, Bemerkung4, "
                        SQLString &= " EMail1, EMail2, EMail3, "
                        SQLString &= " FrauVerwenden, Adressengruppen, UpdatedBy, UpdatedDate, Status, gesperrt) "
                        SQLString &= " Values (" & param001 & ", " & param002 & ", " & param003 & ", " _
                                    & param004 & ", " & param005
                        SQLString &= ", " & param006 & ", " & param007 & ", " & param008 & ", " & param009 _
                                    & ", " & param010
                        SQLString &= ", " & param011 & ", " & param012 & ", " & param013 & ", " & param014 _
                                    & ", " & param015 & ", " & param016
                        SQLString &= ", " & param017 & ", " & param018 & ", " & param023 & ", " & param024
                        SQLString &= ", " & param025 & ", " & param026 & ", " & param027 & ", " & param028 & ", " & param029
                        SQLString &= ", " & param030 & ", " & param031 & ", " & param032 & ", " & param037 & ", " & param038
                        SQLString &= ", " & param039 & ", " & param040 & ") "
                        ' Values are cut with Left to the declared column sizes; for example, a
                        ' 35-character first name is stored as its first 30 characters.
                        SiemiCommand.Parameters.Add(param001, SqlDbType.Int, 4, "FirmaID").Value = gFirma
                        SiemiCommand.Parameters.Add(param002, SqlDbType.VarChar, 50, "Suchschluessel").Value = Microsoft.VisualBasic.Left(strSuchschluessel, 50)
                        SiemiCommand.Parameters.Add(param003, SqlDbType.VarChar, 30, "Anrede").Value = Microsoft.VisualBasic.Left(Anrede, 30)
                        SiemiCommand.Parameters.Add(param004, SqlDbType.VarChar, 50, "Name").Value = Microsoft.VisualBasic.Left(Name, 50)
                        SiemiCommand.Parameters.Add(param005, SqlDbType.VarChar, 30, "VorName").Value = Microsoft.VisualBasic.Left(VorName, 30)
                        SiemiCommand.Parameters.Add(param006, SqlDbType.VarChar, 1, "Tel1B").Value = Microsoft.VisualBasic.Left(Tel1B, 1)
                        SiemiCommand.Parameters.Add(param007, SqlDbType.VarChar, 20, "Tel1").Value = Microsoft.VisualBasic.Left(Tel1, 20)
                        SiemiCommand.Parameters.Add(param008, SqlDbType.VarChar, 1, "Tel2B").Value = Microsoft.VisualBasic.Left(Tel2B, 1)
                        SiemiCommand.Parameters.Add(param009, SqlDbType.VarChar, 20, "Tel2").Value = Microsoft.VisualBasic.Left(Tel2, 20)
                        SiemiCommand.Parameters.Add(param010, SqlDbType.VarChar, 1, "Tel3B").Value = Microsoft.VisualBasic.Left(Tel3B, 1)
                        SiemiCommand.Parameters.Add(param011, SqlDbType.VarChar, 20, "Tel3").Value = Microsoft.VisualBasic.Left(Tel3, 20)
                        SiemiCommand.Parameters.Add(param012, SqlDbType.VarChar, 1, "Tel4B").Value = Microsoft.VisualBasic.Left(Tel4B, 1)
                        SiemiCommand.Parameters.Add(param013, SqlDbType.VarChar, 20, "Tel4").Value = Microsoft.VisualBasic.Left(Tel4, 20)
                        ' The birthday and the update date are passed as strings into
                        ' SmallDateTime parameters, so ADO.NET has to convert them when the
                        ' command runs.
                        SiemiCommand.Parameters.Add(param014, SqlDbType.SmallDateTime, 4, "Geburtstag").Value = Geburtstag
                        SiemiCommand.Parameters.Add(param015, SqlDbType.VarChar, 30, "Strasse").Value = Microsoft.VisualBasic.Left(sStrasse, 30)
                        SiemiCommand.Parameters.Add(param016, SqlDbType.VarChar, 5, "Hausnummer").Value = Microsoft.VisualBasic.Left(Hausnummer, 5)
                        SiemiCommand.Parameters.Add(param017, SqlDbType.VarChar, 10, "PLZ").Value = Microsoft.VisualBasic.Left(PLZ, 10)
                        SiemiCommand.Parameters.Add(param018, SqlDbType.VarChar, 40, "Ort").Value = Microsoft.VisualBasic.Left(Ort, 40)
                        ' New addresses always get SpracheId 1, and FrauVerwenden, Status and
                        ' gesperrt all start at "0".
                        SiemiCommand.Parameters.Add(param023, SqlDbType.Int, 4, "SpracheId").Value = 1
                        SiemiCommand.Parameters.Add(param024, SqlDbType.VarChar, 50, "Bemerkung1").Value = Bemerkung1
                        SiemiCommand.Parameters.Add(param025, SqlDbType.VarChar, 50, "Bemerkung2").Value = Bemerkung2
                        SiemiCommand.Parameters.Add(param026, SqlDbType.VarChar, 50, "Bemerkung3").Value = Bemerkung3
                        SiemiCommand.Parameters.Add(param027, SqlDbType.VarChar, 50, "Bemerkung4").Value = Bemerkung4
                        SiemiCommand.Parameters.Add(param028, SqlDbType.VarChar, 100, "Email1").Value = Microsoft.VisualBasic.Left(EMail1, 100)
                        SiemiCommand.Parameters.Add(param029, SqlDbType.VarChar, 100, "Email2").Value = Microsoft.VisualBasic.Left(EMail2, 100)
                        SiemiCommand.Parameters.Add(param030, SqlDbType.VarChar, 100, "Email3").Value = Microsoft.VisualBasic.Left(EMail3, 100)
                        SiemiCommand.Parameters.Add(param031, SqlDbType.VarChar, 1, "FrauVerwenden").Value = "0"
                        SiemiCommand.Parameters.Add(param032, SqlDbType.VarChar, 40, "AdressenGruppen").Value = sAdressengruppen
                        SiemiCommand.Parameters.Add(param037, SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        SiemiCommand.Parameters.Add(param038, SqlDbType.SmallDateTime, 4, "UpdatedDate").Value = a
                        SiemiCommand.Parameters.Add(param039, SqlDbType.VarChar, 1, "Status").Value = "0"
                        SiemiCommand.Parameters.Add(param040, SqlDbType.VarChar, 1, "gesperrt").Value = "0"
                        Try
                            SiemiCommand.Connection = SiemiConn
                            SiemiCommand.CommandText = SQLString
                            SiemiCommand.ExecuteNonQuery()
                            ' Inserted contacts are padded with ".+" instead of dots, so new
                            ' entries stand out from updated ones in the log.
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & ".+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+.+", 50) & " wurde neu in SIEMI eingefügt"
                        Catch ex As SqlException
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & "..................................................", 50) & " konnte nicht in SIEMI eingefügt werden"
                            MsgBox(ex.Message)
                        Catch
                            strMeldung = Microsoft.VisualBasic.Left(strSuchschluessel & "..................................................", 50) & " konnte nicht in SIEMI eingefügt werden"
                            MsgBox("Fehler beim Einfügen der neuen Adresse: " & strSuchschluessel)
                        End Try
                        SiemiConn.Close()
                    End If


                    ' One line is written per processed item; when the key was empty, strMeldung
                    ' is still "" and a blank line is written.
                    SW.WriteLine(strMeldung)
                    strMeldung = ""
                Catch
                    ' No log line is written for a skipped item; it only raises the count reported
                    ' in the summary.
                    lVerteilerListe = lVerteilerListe + 1
                End Try
                GC.Collect()
                i = i + 1
            Loop
            ' Logging off and clearing the references ends the Outlook session after the last
            ' item.
            objNamespace.Logoff()
            objFolder = Nothing
            objNamespace = Nothing
        Catch ex As SqlException
            MsgBox(ex.Message)
        Catch
            ' On any other failure outside the per-item handler, the loop stops at the current
            ' index, Outlook is logged off and the connection is closed before the summary is
            ' written.
            objNamespace.Logoff()
            objFolder = Nothing
            objNamespace = Nothing
            SiemiConn.Close()
            MsgBox("Fehler beim Einlesen der Adressen aus Outlook!")
        End Try


        ' log-Datei abgeben
        strMeldung = CStr(i - lVerteilerListe - 1) & " Adressen bearbeitet"
        ' The processed count is i minus the skipped items minus 1, because i ends one past the
        ' last index: 120 items with 3 skipped leave i at 121 and report 117.
        SW.WriteLine(strMeldung)
        strMeldung = CStr(lVerteilerListe) & " Verteilerlisten nicht berücksichtigt"
        SW.WriteLine(strMeldung)
        strMeldung = ""
        ' The writer is closed before the stream so that buffered text reaches the file before
        ' Process.Start opens it.
        SW.Close()
        FS.Close()
        SW = Nothing
        FS = Nothing
        ' Process.Start hands the log file to the system to show it to the user once the import is
        ' finished.
        Process.Start(strLogDatei)

        ' Resets the wait cursor set at the start of the method.
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


End Class
