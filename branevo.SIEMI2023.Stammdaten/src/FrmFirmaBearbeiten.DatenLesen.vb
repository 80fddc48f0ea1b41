' Loads one company's master record from the mFirma2012 table into this edit form and into shared
' global settings, and handles saving it again. DatenLesen builds a SELECT whose column list
' depends on the database version (gVersionDB) and the release number from LesenReleaseNr. It
' opens a connection with myConnectionString and reads the row for gFirma. It then fills the text
' boxes, check boxes, option sets and numeric editors by column position, and updates globals such
' as gVST, gTaxware, gSchnittstelle, gBelegeFileStream, gTelefonart and gFreeNr. The save handler
' runs DatenUeberpruefung, DatenSpeichern and the three SeiteNsperren methods in that order.
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools

Partial Public Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every column is read by ordinal, so the reads below depend on the exact column order of the
    ''' SELECT. Index 0 is FirmaName, 36 is SIEMI_Linie, 43 to 45 are FileStream, TelArt and FreeNr,
    ''' and 46 is Hausnummer. Adding or moving a column in the SQL shifts every later index.
    ''' </summary>
    Private Sub DatenLesen()
        ' Takes the SIEMI_Linie value (column 36); it is used as the selected index of uosLinie
        ' and stays 0 if no row is read.
        Dim inPort As Short
        Dim dblRelease As Double
        Dim myConnection As SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader = Nothing
        Dim slFehler As SqlClient.SqlException

        inPort = 0

        ' The release number decides whether the FileStream and TelArt columns are queried for
        ' real or replaced by constants.
        dblRelease = LesenReleaseNr()

        strSQL = "SELECT FirmaName, Strasse, Land, PLZ, Ort, SIEMI, MaxUsers, Fristenkontrolle, Spezialformulare, Waehrung, "
        strSQL &= " Siemisperrenbis, BeginnGeschaeftsjahr, ProjektBezeichnungMZ, ProjektBezeichnungEZ, ProjektBezeichnungEW, RapportJahr, "
        strSQL &= " PfadDokumente, MandantBuchhaltung, GRNA, GRJU, PlaetzeNA, PlaetzeJU, "
        strSQL &= " Option1, Option2, Option3, Option4, "
        strSQL &= " RapNrVorschlag, FibuOderDebi, Visum1, Visum2, RapportZusatz, RapProAnzahl, RapRabatt, ProjektNrAktiv, BudgetProjektdauer, "
        strSQL &= " ProjekteSperrenMitOffenenLeistungen , "
        strSQL &= " SIEMI_Linie, Release, "
        strSQL &= " LohnartenSchluessel_h, LohnartenSchluessel_m, LohnDatumAbrechnung, UID, Schnittstelle "
        ' For a 2023 database the SQL gets four extra columns at ordinals 43 to 46. A 2020
        ' database gets none of them, which is why every read of those ordinals below is also
        ' guarded by gVersionDB = "2023".
        If gVersionDB = "2023" Then
            ' Placeholders such as "0 as FileStream" keep the ordinal in place on older releases.
            ' For example, release 1.01 queries FileStream for real but gets the constant 0 for
            ' TelArt. Release 0.7 exactly gets the constant for FileStream, because the test is
            ' strictly greater than 0.7.
            If dblRelease > 0.7 Then
                strSQL &= ", FileStream "
            Else
                strSQL &= ", 0 as FileStream "
            End If
            ' gibt es seit 1.02 also zukünftig immer
            If dblRelease >= 1.02 Then
                strSQL &= ", TelArt "
            Else
                strSQL &= ", 0 as TelArt "
            End If
            strSQL &= ", FreeNr "
            strSQL &= ", Hausnummer "
            ' The Version filter picks the row that matches the database generation, so one
            ' FirmaId can have separate 2020 and 2023 rows.
            strSQL &= " FROM mFirma2012 where FirmaId = @FirmaId and Version = 2023"

        Else
            strSQL &= " FROM mFirma2012 where FirmaId = @FirmaId and Version = 2020"
        End If

        myConnection = New SqlClient.SqlConnection
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()
        myCommand = New SqlClient.SqlCommand
        myCommand.Connection = myConnection
        myCommand.CommandText = strSQL
        ' Binds @FirmaId to the globally selected company, so the query returns that company's row
        ' only.
        myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

        ' ExecuteReader runs before the Try, but the Finally block below still closes both the
        ' reader and the connection once the loop has started.
        myReader = myCommand.ExecuteReader
        Try
            ' If no row matches, the loop body never runs and the controls keep their previous
            ' values. If several rows match, the last one wins.
            Do While myReader.Read
                If myReader.IsDBNull(0) Then
                    txtFirmaName.Text = ""
                Else
                    txtFirmaName.Text = myReader.GetString(0)
                End If
                If myReader.IsDBNull(1) Then
                    TxtStrasse.Text = ""
                Else
                    TxtStrasse.Text = myReader.GetString(1)
                End If
                If gVersionDB = "2023" Then
                    ' Hausnummer is ordinal 46, the last column, and only exists in the 2023
                    ' query.
                    If myReader.IsDBNull(46) Then
                        TxtHausnummer.Text = ""
                    Else
                        TxtHausnummer.Text = myReader.GetString(46)
                    End If
                End If
                If myReader.IsDBNull(2) Then
                    txtLand.Text = ""
                Else
                    txtLand.Text = myReader.GetString(2)
                End If
                If myReader.IsDBNull(3) Then
                    TxtPLZ.Text = ""
                Else
                    TxtPLZ.Text = myReader.GetString(3)
                End If
                If myReader.IsDBNull(4) Then
                    TxtOrt.Text = ""
                Else
                    TxtOrt.Text = myReader.GetString(4)
                End If
                ' MaxUsers is stored encrypted. It is decrypted with m_symmetric under the key
                ' "SIEMI" and trimmed before display, and a NULL is shown as "0".
                If myReader.IsDBNull(6) Then
                    txtMaxUsers.Text = "0"
                Else
                    strMaxUsers = m_symmetric.DecryptData("SIEMI", myReader.GetString(6))
                    txtMaxUsers.Text = strMaxUsers.Trim
                End If
                If myReader.IsDBNull(7) Then
                    cbFristen.Checked = False
                Else
                    If myReader.GetBoolean(7) Then
                        cbFristen.Checked = True
                    Else
                        cbFristen.Checked = False
                    End If
                End If
                If myReader.IsDBNull(8) Then
                    cbSpez.Checked = False
                Else
                    If myReader.GetBoolean(8) Then
                        cbSpez.Checked = True
                    Else
                        cbSpez.Checked = False
                    End If
                End If
                If myReader.IsDBNull(9) Then
                    txtWaehrung.Text = ""
                Else
                    txtWaehrung.Text = myReader.GetString(9)
                End If
                If myReader.IsDBNull(10) Then
                    dtpSperrenBis.Value = gdtpLeer
                Else
                    dtpSperrenBis.Value = myReader.GetDateTime(10)
                End If

                If myReader.IsDBNull(11) Then
                    dtpGJ.Value = gdtpLeer
                Else
                    dtpGJ.Value = myReader.GetDateTime(11)
                End If

                If myReader.IsDBNull(12) Then
                    txtProBezMZ.Text = ""
                Else
                    ' A NULL leaves the label empty, but a blank or whitespace-only value falls
                    ' back to the default "Projekte". For example, "   " becomes "Projekte". The
                    ' same rule holds for the EZ and EW labels below.
                    If myReader.GetString(12).Trim.Length > 0 Then
                        txtProBezMZ.Text = myReader.GetString(12)
                    Else
                        txtProBezMZ.Text = "Projekte"
                    End If
                End If

                If myReader.IsDBNull(13) Then
                    txtProBezEZ.Text = ""
                Else
                    If myReader.GetString(13).Trim.Length > 0 Then
                        txtProBezEZ.Text = myReader.GetString(13)
                    Else
                        txtProBezEZ.Text = "Projekte"
                    End If
                End If

                If myReader.IsDBNull(14) Then
                    txtProBezEW.Text = ""
                Else
                    If myReader.GetString(14).Trim.Length > 0 Then
                        txtProBezEW.Text = myReader.GetString(14)
                    Else
                        txtProBezEW.Text = "Projekte"
                    End If
                End If

                ' RapportJahr is stored as text. "1" and "2" select option 1 and 2, and NULL or
                ' any other value selects option 0.
                If myReader.IsDBNull(15) Then
                    rbRapportZusatz.Items.ValueList.SelectedIndex = 0
                Else
                    If myReader.GetString(15) = "1" Then
                        rbRapportZusatz.Items.ValueList.SelectedIndex = 1
                    ElseIf myReader.GetString(15) = "2" Then
                        rbRapportZusatz.Items.ValueList.SelectedIndex = 2
                    Else
                        rbRapportZusatz.Items.ValueList.SelectedIndex = 0
                    End If
                End If
                ' Without a stored document path, a default is derived from the program folder.
                ' The last four characters are cut off and "\Dokumente\" is appended, so
                ' "C:\App\bin" becomes "C:\App\Dokumente\". The derived path is also kept in
                ' gstrHauptPfad.
                If myReader.IsDBNull(16) Then
                    gstrHauptPfad = Application.StartupPath
                    gstrHauptPfad = Strings.Left(gstrHauptPfad, gstrHauptPfad.Trim.Length - 4)
                    gstrHauptPfad = gstrHauptPfad & "\Dokumente\"
                    txtOrdner.Text = gstrHauptPfad

                Else
                    txtOrdner.Text = myReader.GetString(16)
                End If
                ' The accounting client is kept in a global first and the text box is filled from
                ' that global, so a NULL shows as an empty field.
                If myReader.IsDBNull(17) Then
                    gMandantBuchhaltung = ""
                Else
                    gMandantBuchhaltung = myReader.GetString(17)
                End If
                txtMandantBuchhaltung.Text = gMandantBuchhaltung
                If myReader.IsDBNull(18) Then
                    uneGRNA.Value = 0
                Else
                    uneGRNA.Value = myReader.GetInt32(18)
                End If
                If myReader.IsDBNull(19) Then
                    uneGRJU.Value = 0
                Else
                    uneGRJU.Value = myReader.GetInt32(19)
                End If
                ' Missing seat counts default to 1, while the GRNA and GRJU values above default
                ' to 0.
                If myReader.IsDBNull(20) Then
                    unePlaetzeNA.Value = 1
                Else
                    unePlaetzeNA.Value = myReader.GetValue(20)
                End If
                If myReader.IsDBNull(21) Then
                    unePlaetzeJU.Value = 1
                Else
                    unePlaetzeJU.Value = myReader.GetValue(21)
                End If

                ' Ordinal 24 is Option3 and ordinal 25 is Option4. Each one sets both the check
                ' box and its global flag, so the rest of the program sees the same value as the
                ' form.
                If myReader.IsDBNull(24) Then
                    cbVST.Checked = False
                    gVST = False
                Else
                    If myReader.GetBoolean(24) Then
                        cbVST.Checked = True
                        gVST = True
                    Else
                        cbVST.Checked = False
                        gVST = False
                    End If
                End If
                If myReader.IsDBNull(25) Then
                    cbTaxware.Checked = False
                    gTaxware = False
                Else
                    If myReader.GetBoolean(25) Then
                        cbTaxware.Checked = True
                        gTaxware = True
                    Else
                        cbTaxware.Checked = False
                        gTaxware = False
                    End If
                End If
                ' RapNrVorschlag is text. "1" to "3" select the matching option, and anything
                ' else, including NULL, selects option 0.
                If myReader.IsDBNull(26) Then
                    rbRapNrVorschlag.Items.ValueList.SelectedIndex = 0
                Else
                    If myReader.GetString(26) = "1" Then
                        rbRapNrVorschlag.Items.ValueList.SelectedIndex = 1
                    ElseIf myReader.GetString(26) = "2" Then
                        rbRapNrVorschlag.Items.ValueList.SelectedIndex = 2
                    ElseIf myReader.GetString(26) = "3" Then
                        rbRapNrVorschlag.Items.ValueList.SelectedIndex = 3
                    Else
                        rbRapNrVorschlag.Items.ValueList.SelectedIndex = 0
                    End If
                End If
                ' FibuOderDebi follows the same text-to-index rule, with only "1" and "2"
                ' recognised.
                If myReader.IsDBNull(27) Then
                    rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                Else
                    If myReader.GetString(27) = "1" Then
                        rbDebiOderFibu.Items.ValueList.SelectedIndex = 1
                    ElseIf myReader.GetString(27) = "2" Then
                        rbDebiOderFibu.Items.ValueList.SelectedIndex = 2
                    Else
                        rbDebiOderFibu.Items.ValueList.SelectedIndex = 0
                    End If
                End If
                If myReader.IsDBNull(28) Then
                    cbVisum1.Checked = False
                Else
                    If myReader.GetBoolean(28) Then
                        cbVisum1.Checked = True
                    Else
                        cbVisum1.Checked = False
                    End If
                End If
                If myReader.IsDBNull(29) Then
                    cbVisum2.Checked = False
                Else
                    If myReader.GetBoolean(29) Then
                        cbVisum2.Checked = True
                    Else
                        cbVisum2.Checked = False
                    End If
                End If
                ' A NULL supplement text is shown as the default "Rapportjahr" and not as an empty
                ' field.
                If myReader.IsDBNull(30) Then
                    txtRapportZusatz.Text = "Rapportjahr"
                Else
                    txtRapportZusatz.Text = myReader.GetString(30)
                End If
                If myReader.IsDBNull(31) Then
                    cbRapProAnzahl.Checked = False
                Else
                    cbRapProAnzahl.Checked = myReader.GetBoolean(31)
                End If
                If myReader.IsDBNull(32) Then
                    cbRapRabatt.Checked = False
                Else
                    cbRapRabatt.Checked = myReader.GetBoolean(32)
                End If
                If myReader.IsDBNull(33) Then
                    cbProjektNrAktiv.Checked = False
                Else
                    cbProjektNrAktiv.Checked = myReader.GetBoolean(33)
                End If
                If myReader.IsDBNull(34) Then
                    cbBudgetProjektdauer.Checked = False
                Else
                    cbBudgetProjektdauer.Checked = myReader.GetBoolean(34)
                End If
                If myReader.IsDBNull(35) Then
                    cbProjekteSperren.Checked = False
                Else
                    cbProjekteSperren.Checked = myReader.GetBoolean(35)
                End If
                ' SIEMI_Linie is converted implicitly to Short through GetValue.
                If myReader.IsDBNull(36) Then
                    inPort = 0
                Else
                    inPort = myReader.GetValue(36)
                End If
                If myReader.IsDBNull(38) Then
                    uneLohnarten_h.Value = 0
                Else
                    uneLohnarten_h.Value = myReader.GetValue(38)
                End If
                If myReader.IsDBNull(39) Then
                    uneLohnarten_m.Value = 0
                Else
                    uneLohnarten_m.Value = myReader.GetValue(39)
                End If
                ' The value is checked with IsDate before GetDateTime. It is then formatted with
                ' CStr, which uses the current culture's date format.
                If myReader.IsDBNull(40) Then
                    txtLetzteAbrechnung.Text = ""
                ElseIf IsDate(myReader.GetValue(40)) Then
                    txtLetzteAbrechnung.Text = CStr(myReader.GetDateTime(40))
                Else
                    txtLetzteAbrechnung.Text = ""
                End If
                If myReader.IsDBNull(41) Then
                    TxtUID.Text = ""
                Else
                    TxtUID.Text = myReader.GetString(41)
                End If
                ' Only interface values below 3 are replaced from the database, with NULL becoming
                ' 1. A gSchnittstelle of 3 or higher is kept as it is.
                If gSchnittstelle < 3 Then
                    If myReader.IsDBNull(42) Then
                        gSchnittstelle = 1
                    Else
                        gSchnittstelle = myReader.GetValue(42)
                    End If
                End If
                ' Ordinals 43 to 45 exist only in the 2023 query. On older releases they hold the
                ' constant 0 from the SQL, which gives False or 0 here.
                If gVersionDB = "2023" Then

                    If Not myReader.IsDBNull(43) Then
                        gBelegeFileStream = myReader.GetValue(43)
                    Else
                        gBelegeFileStream = False
                    End If
                    If Not myReader.IsDBNull(44) Then
                        gTelefonart = myReader.GetValue(44)
                    Else
                        gTelefonart = 0
                    End If
                    If Not myReader.IsDBNull(45) Then
                        gFreeNr = myReader.GetValue(45)
                    Else
                        gFreeNr = False
                    End If
                Else
                    ' A 2020 database resets the FileStream and phone-type globals, so their check
                    ' boxes below come out unchecked.
                    gBelegeFileStream = False
                    gTelefonart = 0
                End If
                If gBelegeFileStream = True Then
                    CbFileStream.Checked = True
                Else
                    CbFileStream.Checked = False
                End If
                ' Only phone type 1 checks the Teams box, and every other value leaves it
                ' unchecked.
                If gTelefonart = 1 Then
                    CbTeams.Checked = True
                Else
                    CbTeams.Checked = False
                End If
                If gFreeNr = True Then
                    CBfreieRgNr.Checked = True
                Else
                    CBfreieRgNr.Checked = False
                End If
                ' TxtSchnittstelle copies whatever text the interface combo shows after
                ' SchnittstelleAnzeigen has run, so these two lines must stay in this order.
                SchnittstelleAnzeigen(gSchnittstelle)
                TxtSchnittstelle.Text = CmbTSchnittstelle.Text
                ' Setting the index alone does not redraw the control, so it is refreshed
                ' explicitly.
                uosLinie.ValueList.SelectedIndex = inPort
                uosLinie.Refresh()
                ' The licence title is reset on every row first, and only for a non-2023 database
                ' is it changed to the dark-red "Lizenzangaben 2020".
                lbTitelLizenz.Text = "Lizenzangaben"
                lbTitelLizenz.ForeColor = Label1.ForeColor
                If gVersionDB <> "2023" Then
                    lbTitelLizenz.Text = "Lizenzangaben 2020"
                    lbTitelLizenz.ForeColor = Color.DarkRed
                End If
            Loop
            myReader.Close()

        Catch slFehler
            MsgBox("Fehler beim Lesen des Firmadaten: " & slFehler.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
        Finally
            myReader.Close()
            myConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all three save buttons, one per tab page. If DatenUeberpruefung returns
    ''' False, nothing is saved and the pages stay editable.
    ''' </summary>
    Private Sub BtnSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSpeichern.Click, BtnSpeichern1.Click, BtnSpeichern2.Click
        If DatenUeberpruefung() Then
            DatenSpeichern()
            ' Pages 0 to 2 are locked only after DatenSpeichern returns, so a new edit needs the
            ' pages unlocked again.
            Seite0sperren()
            Seite1sperren()
            Seite2sperren()
        End If
    End Sub


End Class
