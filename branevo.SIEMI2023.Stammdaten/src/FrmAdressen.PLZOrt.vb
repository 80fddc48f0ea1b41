Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdressen
    Inherits Form

#Region " Adressen - Gruppen Methoden "

    ''' <summary>
    ''' Selects the grid row whose Code equals strCode. It reads every address group of the current
    ''' company ordered by Code and counts the rows before the first exact match, then uses that
    ''' count as a row index into DataGridAdressenGruppen. This only works if the grid lists the
    ''' same rows in the same order. For example, with codes A, B, C and strCode "B", the count is 1
    ''' and grid row 1 is selected. An empty strCode does nothing.
    ''' </summary>
    Private Sub ZeileMarkierenAdressenGruppen(ByVal strCode As String)

        Dim i As Integer
        Dim intSuchzaehler As Integer
        Dim SqlConn As New SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SqlDataRead As SqlDataReader

        'Mgl Zeilen markieren:
        If strCode.Length > 0 Then

            SqlConn.ConnectionString = myConnectionString
            SqlConn.Open()

            SqlString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            SqlString += "FirmaID = @FirmaId Order By Code"

            SqlCmd = New SqlCommand
            Try
                SqlCmd.Connection = SqlConn
                SqlCmd.CommandText = SqlString

                ' gFirma limits the query to the groups of the current company, matching what the
                ' grid is expected to show.
                SqlCmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

                SqlDataRead = SqlCmd.ExecuteReader()

                ' If no row matches, the loop runs to the end and the counter equals the number of
                ' rows read, which then fails the bounds check below unless the grid has more
                ' rows.
                intSuchzaehler = 0
                While SqlDataRead.Read()
                    If SqlDataRead.GetString(1) = strCode Then
                        Exit While
                    Else
                        intSuchzaehler += 1
                    End If

                End While
                SqlDataRead.Close()

            Catch ex As DataException
                MsgBox(ex.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
            Finally
                SqlConn.Close()
            End Try

            'Anzahl Zeilen ermitteln:
            i = DataGridAdressenGruppen.Rows.Count
            ' Guards the index. A counter equal to or beyond the grid row count leaves the
            ' selection unchanged.
            If intSuchzaehler < i Then
                ' Setting CurrentCell moves focus to the row and scrolls it into view; Selected
                ' then highlights the whole row.
                DataGridAdressenGruppen.CurrentCell = DataGridAdressenGruppen.Rows(intSuchzaehler).Cells(1)
                DataGridAdressenGruppen.Rows(intSuchzaehler).Selected = True
            End If

        End If
    End Sub


#End Region

#Region " E-Mails "

    ''' <summary>
    ''' Hands a mailto: URI to the shell, which opens the default mail client with the trimmed
    ''' address as recipient. An empty field only shows a hint.
    ''' </summary>
    Private Sub BtnEmail1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEmail1.Click

        If TxtEmail1.Text.Length > 0 Then

            Dim strAdr As String = TxtEmail1.Text.Trim()

            Call System.Diagnostics.Process.Start("mailto:" & strAdr)
        Else
            MsgBox("Bitte geben Sie eine korrekte E-Mail-Adresse ein!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the first mail button, for the second address field; the third and fourth
    ''' buttons below follow it as well.
    ''' </summary>
    Private Sub BtnEmail2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEmail2.Click
        If TxtEmail2.Text.Length > 0 Then
            Dim strAdr As String = TxtEmail2.Text.Trim()
            Call System.Diagnostics.Process.Start("mailto:" & strAdr)
        Else
            MsgBox("Bitte geben Sie eine korrekte E-Mail-Adresse ein!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End If

    End Sub

    Private Sub BtnEmail3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEmail3.Click
        If TxtEmail3.Text.Length > 0 Then
            Dim strAdr As String = TxtEmail3.Text.Trim()
            Call System.Diagnostics.Process.Start("mailto:" & strAdr)
        Else
            MsgBox("Bitte geben Sie eine korrekte E-Mail-Adresse ein!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End If
    End Sub

    Private Sub BtnEmail4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEmail4.Click
        If TxtEmail4.Text.Length > 0 Then
            Dim strAdr As String = TxtEmail4.Text.Trim()
            Call System.Diagnostics.Process.Start("mailto:" & strAdr)
        Else
            MsgBox("Bitte geben Sie eine korrekte E-Mail-Adresse ein!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End If
    End Sub

    ''' <summary>
    ''' Passes the trimmed homepage text to the shell to open it. Any exception, for example from an
    ''' empty or unopenable value, is turned into a hint message.
    ''' </summary>
    Private Sub BtnHomepage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnHomepage.Click
        Try
            Call System.Diagnostics.Process.Start(TxtHomepage.Text.Trim())
        Catch ex As Exception
            MsgBox("Bitte geben Sie eine korrekte Hompepage ein!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End Try
    End Sub

#End Region

#Region "Leavesteuerung"

    ''' <summary>
    ''' When both postal code and place are filled, checks whether the pair exists in dPost. A known
    ''' pair leaves the fields as they are; otherwise, or when either field is empty, PLZ() looks up
    ''' places for the postal code.
    ''' </summary>
    Private Sub TxtPLZ_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPLZ.Leave
        ' Autom. Eintrag, wenn Orts - oder Postleitzahl bekannt ist

        Dim objAdapt As SqlDataAdapter
        Dim SQLcmd As SqlCommand
        Dim objConn As SqlConnection

        If TxtOrt.Text.Trim() <> "" And TxtPLZ.Text.Trim() <> "" Then
            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            objConn = New SqlConnection
            objAdapt = New SqlDataAdapter

            objConn.ConnectionString = myConnectionString
            objConn.Open()
            Try
                SQLcmd = New SqlCommand
                SQLcmd.Connection = objConn
                SQLcmd.CommandText = SqlString

                SQLcmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim())
                SQLcmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim())

                ' ExecuteScalar yields the first column of the first matching row. A value above
                ' zero counts as a known pair, and nothing else is done.
                If SQLcmd.ExecuteScalar() > 0 Then
                    'Wenn die Kombination Ort und Postleitzahl gefunden wird
                    objConn.Close()
                    objConn.Dispose()
                Else

                    ' PLZ() opens its own connection, so this one is only closed after the lookup
                    ' returns.
                    PLZ()
                    objConn.Close()
                    objConn.Dispose()

                End If
            Finally
                ' Runs even after the explicit close and dispose above; disposing a SqlConnection
                ' again has no further effect.
                objConn.Dispose()
            End Try

        Else
            PLZ()
        End If

    End Sub
    ''' <summary>
    ''' Looks up all dPost rows for the postal code and counts those with a place, remembering the
    ''' last place seen. With more than one place, a chooser dialog lets the user pick, and on OK
    ''' the place field is overwritten. With exactly one place, that place is filled in only if the
    ''' place field is still empty. With none, the remembered value stays "" and the field is not
    ''' changed.
    ''' </summary>
    Private Sub PLZ()
        Dim PLZvcOrt As String = ""
        Dim intPLZ As Integer = 0

        ' Without a postal code there is nothing to look up.
        If TxtPLZ.Text.Trim() = "" Then
            Exit Sub
        End If

        Dim SQLConnect As New SqlConnection
        Dim SQLcmd As New SqlCommand
        ' SqlString is a shared field. This exact text, with its @PLZ placeholder, is handed to
        ' the chooser dialog below, so it must not be reassigned in between.
        SqlString = "SELECT ID,PLZ,Ort from dPost "
        SqlString += "WHERE PLZ = @PLZ "
        Dim SqlDataRead As SqlDataReader  'Mit Lesen aus DB

        SQLConnect.ConnectionString = myConnectionString
        SQLConnect.Open()
        SQLcmd.Connection = SQLConnect
        SQLcmd.CommandText = SqlString

        ' Uses the same FncText transformation as the pair check in TxtPLZ_Leave, so both queries
        ' compare the postal code in the same form.
        SQLcmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim())

        Try
            SqlDataRead = SQLcmd.ExecuteReader()
            While SqlDataRead.Read()

                ' Rows without a place are skipped and not counted. For example, three rows with
                ' one null place give a count of 2, which still opens the dialog.
                If SqlDataRead.IsDBNull(2) = False Then
                    PLZvcOrt = SqlDataRead.GetString(2)
                    intPLZ += 1
                End If

            End While
            ' Reader and connection are released before the modal dialog is shown, so no
            ' connection stays open while the user chooses.
            SqlDataRead.Close()
            SQLConnect.Close()
            SQLConnect.Dispose()

            If intPLZ > 1 Then
                Cursor.Current = Cursors.AppStarting
                Dim FrmPLZOrtWahl1 As New FrmPLZOrtWahl
                FrmPLZOrtWahl1.strSQL = SqlString
                ' Only the postal code is handed over; the chosen place is read back from strOrt
                ' after OK.
                FrmPLZOrtWahl1.strPLZ = FncText(TxtPLZ.Text.Trim())
                FrmPLZOrtWahl1.strOrt = ""
                FrmPLZOrtWahl1.Refresh()
                FrmPLZOrtWahl1.DataGridPLZOrt.Focus()

                ' Cancel leaves the place field untouched.
                If FrmPLZOrtWahl1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    TxtOrt.Text = FrmPLZOrtWahl1.strOrt
                End If
                FrmPLZOrtWahl1.Dispose()
            Else
                'Bei einem Ort:
                If TxtOrt.Text.Trim().Length = 0 Then TxtOrt.Text = PLZvcOrt ' nur wenn da zu diesem Zeitpunkt noch kein Ort steht.
            End If


        Catch ex As DataException
            MsgBox(ex.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        Finally
            SQLConnect.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors TxtPLZ_Leave with the roles swapped. A known pair is left alone; otherwise Ort()
    ''' looks up postal codes for the place.
    ''' </summary>
    Private Sub TxtOrt_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtOrt.Leave
        ' Autom. Eintrag, wenn Orts - oder Postleitzahl bekannt ist

        Dim objAdapt As SqlDataAdapter
        Dim SQLcmd As SqlCommand
        Dim objConn As SqlConnection

        If TxtOrt.Text.Trim() <> "" And TxtPLZ.Text.Trim() <> "" Then

            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            objConn = New SqlConnection
            objAdapt = New SqlDataAdapter

            objConn.ConnectionString = myConnectionString
            objConn.Open()
            Try
                SQLcmd = New SqlCommand
                SQLcmd.Connection = objConn
                SQLcmd.CommandText = SqlString

                SQLcmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = FncText(TxtPLZ.Text.Trim())
                SQLcmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim())

                If SQLcmd.ExecuteScalar() > 0 Then
                    'Wenn die Kombination Ort und Postleitzahl gefunden wird
                    objConn.Close()
                    objConn.Dispose()
                Else
                    Ort()
                    objConn.Close()
                    objConn.Dispose()
                End If
            Finally
                objConn.Dispose()
            End Try

        Else
            Ort()
        End If

    End Sub
    ''' <summary>
    ''' Inverse of PLZ(): finds postal codes for the entered place. Several codes open the chooser
    ''' dialog, and OK overwrites the postal code field. A single code fills the postal code field
    ''' only if it is empty.
    ''' </summary>
    Private Sub Ort()

        Dim PLZvcOrt As String = ""
        Dim intPLZ As Integer = 0
        If TxtOrt.Text.Trim() = "" Then
            Exit Sub
        End If
        'Autom. eintrag der Postleitzahl:
        Dim SQLConnect As New SqlConnection
        Dim SQLcmd As New SqlCommand
        ' The shared SqlString again carries this text into the chooser dialog, here with the @Ort
        ' placeholder.
        SqlString = "SELECT ID,PLZ,Ort from dPost "
        SqlString += "WHERE Ort = @Ort "
        Dim SqlDataRead As SqlDataReader  'Mit Lesen aus DB

        SQLConnect.ConnectionString = myConnectionString
        SQLConnect.Open()
        SQLcmd.Connection = SQLConnect
        SQLcmd.CommandText = SqlString

        SQLcmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = FncText(TxtOrt.Text.Trim())


        Try
            SqlDataRead = SQLcmd.ExecuteReader()
            While SqlDataRead.Read()
                ' Reads column 1, the postal code, unlike PLZ(), which reads column 2. Despite its
                ' name, PLZvcOrt holds a postal code in this method.
                If SqlDataRead.IsDBNull(1) = False Then
                    PLZvcOrt = SqlDataRead.GetString(1)
                    intPLZ += 1
                End If

            End While
            SqlDataRead.Close()
            SQLConnect.Close()
            SQLConnect.Dispose()


            If intPLZ > 1 Then
                Cursor.Current = Cursors.AppStarting
                Dim FrmPLZOrtWahl1 As New FrmPLZOrtWahl
                FrmPLZOrtWahl1.strSQL = SqlString
                ' Only the place is handed over; the chosen postal code comes back in strPLZ.
                FrmPLZOrtWahl1.strOrt = FncText(TxtOrt.Text.Trim())
                FrmPLZOrtWahl1.strPLZ = ""
                FrmPLZOrtWahl1.Refresh()
                FrmPLZOrtWahl1.DataGridPLZOrt.Focus()

                If FrmPLZOrtWahl1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    TxtPLZ.Text = FrmPLZOrtWahl1.strPLZ
                End If
                FrmPLZOrtWahl1.Dispose()
            Else
                If TxtPLZ.Text.Trim().Length = 0 Then TxtPLZ.Text = PLZvcOrt
            End If


        Catch ex As DataException
            MsgBox(ex.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        Finally
            SQLConnect.Dispose()
        End Try

    End Sub

#End Region

#Region "Bemerkungsfelder"

    ''' <summary>
    ''' Clears the remark search inputs and the displayed key and remark, then reloads the remark
    ''' list with no filter.
    ''' </summary>
    Private Sub BtnDelSucheBem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDelSucheBem.Click
        TxtSuchBem.Text = ""
        LblSuchschluesselSuche.Text = ""
        TxtBemerkungSuche.Text = ""
        PopulateBemerkung()
    End Sub

#End Region

#Region "Andere Methoden"

    ''' <summary>
    ''' Opens the dialog for defining extra fields. On OK, it rebuilds the extra-field page for the
    ''' address that was shown before the dialog opened.
    ''' </summary>
    Private Sub BtnZusatzfelderDefinieren_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnZusatzfelderDefinieren.Click
        'Selektion 
        ' Entweder neue Adresse
        ' oder Zusatzfeldbezeichnungen und Dropdownswerte definieren

        Cursor.Current = Cursors.AppStarting

        ' The key is captured before the dialog opens, so DatenLesen2 can reload the same address
        ' afterwards.
        Dim strMerken As String = LblSuchschluessel2.Text.Trim()

        Dim frmDef = New FrmAdressenZusatzdefinition

        Cursor.Current = Cursors.Default

        ' The global gWoher is set before the dialog is shown.
        gWoher = "Mitarbeiter"

        If frmDef.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            'wenn ok, dann neu lesen und einblenden
            FelderNeu2()
            ' Order matters here: the fields are reset first, then the remembered address is read,
            ' and only then are the fields shown.
            DatenLesen2(strMerken)
            FelderEinblenden2()
        End If

        frmDef.Dispose()

    End Sub


    ''' <summary>
    ''' Resets the window caption and refreshes the address list only while the first tab is
    ''' selected.
    ''' </summary>
    Private Sub TxtSucheSuchschluessel_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtSucheSuchschluessel.ValueChanged
        Text = "Adressen bearbeiten"
        If TabControl1.SelectedIndex = 0 Then PopulateAdressen()
    End Sub

    ''' <summary>
    ''' Unlike the key search, these search fields refresh the address list whatever tab is active.
    ''' </summary>
    Private Sub TxtSuche_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
Handles _
TxtSucheOrt.ValueChanged, TxtSucheEmail.ValueChanged, TxtSucheDiv.ValueChanged, TxtSucheTel.ValueChanged, TxtSuchePLZ.ValueChanged
        Text = "Adressen bearbeiten"
        PopulateAdressen()
    End Sub

    ''' <summary>
    ''' Marks page 1 as changed and switches both the checkbox caption and the key field color to
    ''' show the locked state.
    ''' </summary>
    Private Sub CbAdresseGesperrt_CheckedChanged(sender As Object, e As EventArgs) Handles CbAdresseGesperrt.CheckedChanged
        Seite1Geaendert()
        If CbAdresseGesperrt.Checked = True Then

            CbAdresseGesperrt.Text = "Adresse gesperrt"

            ' Color.FromArgb with four integers takes alpha, red, green and blue, so the array
            ' must hold its four components in that order.
            TxtSuchschluessel.BackColor = Drawing.Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))

        Else

            CbAdresseGesperrt.Text = "Adresse sperren"

            ' "Window" names the system window background color, which restores the normal look.
            TxtSuchschluessel.BackColor = Drawing.Color.FromName("Window")
        End If
    End Sub

    ''' <summary>
    ''' Every base-data control funnels into Seite1Geaendert; a new control on page 1 must be added
    ''' to this list to mark the page as changed. Values written by the postal code and place
    ''' lookups also pass through here.
    ''' </summary>
    Private Sub On_change1(ByVal sender As Object, ByVal e As EventArgs) _
Handles _
CbAnschrift.CheckedChanged, CmbSprache.SelectionChanged, TxtAnrede.TextChanged, TxtBemerkung1.TextChanged, TxtBemerkung2.TextChanged, TxtBemerkung3.TextChanged, _
           TxtBemerkung4.TextChanged, TxtBriefanrede1.TextChanged, TxtBriefanrede2.TextChanged, TxtEmail1.TextChanged, _
TxtEmail2.TextChanged, TxtEmail3.TextChanged, TxtEmail4.TextChanged, TxtFAdressId.TextChanged, _
TxtFName.TextChanged, TxtFVorname.TextChanged, TxtHausnummer.TextChanged, TxtHomepage.TextChanged, _
TxtKurzadresse.TextChanged, TxtLand.TextChanged, TxtName.TextChanged, TxtOrt.TextChanged, TxtPLZ.TextChanged, _
TxtPostfach.TextChanged, TxtStrasse.TextChanged, TxtSuchschluessel.TextChanged, TxtTel1.TextChanged, _
TxtTel1B.TextChanged, TxtTel2.TextChanged, TxtTel2B.TextChanged, TxtTel3.TextChanged, TxtVorName.TextChanged, _
TxtZusatz1.TextChanged, TxtZusatz2.TextChanged
        Seite1Geaendert()
    End Sub

    ''' <summary>
    ''' Extra fields 1 to 9 raise TextChanged and fields 10 to 20 raise ValueChanged, so a new field
    ''' must be wired with the event its control type offers.
    ''' </summary>
    Private Sub On_change2(ByVal sender As Object, ByVal e As EventArgs) _
Handles _
TxtZus1.TextChanged, TxtZus10.ValueChanged, TxtZus11.ValueChanged, _
           TxtZus12.ValueChanged, TxtZus13.ValueChanged, TxtZus14.ValueChanged, TxtZus15.ValueChanged, _
TxtZus16.ValueChanged, TxtZus17.ValueChanged, TxtZus18.ValueChanged, TxtZus19.ValueChanged, TxtZus2.TextChanged, _
TxtZus20.ValueChanged, TxtZus3.TextChanged, TxtZus4.TextChanged, TxtZus5.TextChanged, TxtZus6.TextChanged, _
TxtZus7.TextChanged, TxtZus8.TextChanged, TxtZus9.TextChanged, TxtZusN1.TextChanged, TxtZusN10.ValueChanged, _
TxtZusN11.ValueChanged, TxtZusN12.ValueChanged, TxtZusN13.ValueChanged, TxtZusN14.ValueChanged, _
TxtZusN15.ValueChanged, TxtZusN16.ValueChanged, TxtZusN17.ValueChanged, TxtZusN18.ValueChanged, TxtZusN19.ValueChanged, _
TxtZusN2.TextChanged, TxtZusN20.ValueChanged, TxtZusN3.TextChanged, TxtZusN4.TextChanged, TxtZusN5.TextChanged, _
TxtZusN6.TextChanged, TxtZusN7.TextChanged, TxtZusN8.TextChanged, TxtZusN9.TextChanged
        Seite2Geaendert()
    End Sub

    Private Sub TxtBemerkung_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBemerkung.ValueChanged
        Seite3Geaendert()
    End Sub

    ''' <summary>
    ''' The list is repopulated before FormatDataGridBemerkung formats the grid.
    ''' </summary>
    Private Sub TxtSuchBem_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtSuchBem.ValueChanged
        PopulateBemerkung()
        FormatDataGridBemerkung()

    End Sub

    Private Sub TxtCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtSucheCode.ValueChanged, TxtSucheText.ValueChanged
        PopulateAdressengruppen()
    End Sub

    ''' <summary>
    ''' Resolves the address id from the key into the shared intAdressenId field, then puts the text
    ''' from AdressenLesen on the clipboard. The True argument keeps the data there after the
    ''' application exits.
    ''' </summary>
    Private Sub BtnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCopy.Click
        intAdressenId = AdressenIdLesen(TxtSuchschluessel.Text.Trim())
        Clipboard.SetDataObject(AdressenLesen(intAdressenId, False, False, False, False), True)
    End Sub

    ''' <summary>
    ''' Duplicates the current address under a new key and saves it. strModeA is set to "Neu" first
    ''' and is reset to "" only after a successful save.
    ''' </summary>
    Private Sub BtnCopy2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCopy2.Click
        Dim strAdressNeu As String

        strModeA = "Neu"
        Dim strKey As String = TxtSuchschluessel.Text.Trim()


        ' The base is cut to 44 characters so that, with the 6-character suffix, the key is at
        ' most 50 characters long.
        If strKey.Trim.Length > 44 Then
            strAdressNeu = Mid(strKey.Trim, 1, 44) & "-Kopie"
        Else
            strAdressNeu = strKey.Trim & "-Kopie"
        End If

        TxtSuchschluessel.Text = strAdressNeu

        ' Equality happens when the key is already a 44-character base plus "-Kopie". That is 50
        ' characters, so truncation and suffixing rebuild the same key, and the copy is refused.
        If strAdressNeu = strKey Then
            'wahrscheinlich eine zweite Kopie. dann löschen
            MsgBox("Adresse bereits vorhanden!", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
            Seite1Sperren()
            DatenLesen(strAdressNeu)
            Exit Sub
        End If
        'mögliche Neuzuweisung der Adress ID muss nach dem anlegen der Adresse erfolgen.
        'erst in der datenspeicherung erfolgen
        If gFirmaName = "SIEMI Branevo AG" Or Mid(gFirmaName, 1, 12) = "Muster AG 20" Then
            TxtFAdressId.Text = ""
        End If

        ' On failure the user is taken back to the base-data tab, and the page is reloaded under
        ' the new key.
        If DatenSpeichern() Then
            Seite1Sperren()
            DatenLesen(TxtSuchschluessel.Text.Trim())
            strModeA = ""
        Else
            TabControl1.SelectedTab = TabPage2 ' Seite 1 Basisdaten
            Seite1Sperren()
            DatenLesen(strAdressNeu)
        End If

    End Sub

    ''' <summary>
    ''' Pads a day/month/year string to 10 characters. A 10-character string is returned unchanged.
    ''' A string under 9 characters gets a "0" at index 0 and then at index 3, so "3.7.2009" becomes
    ''' "03.07.2009". For a 9-character string, a one-digit day is padded at the front ("3.10.2009"
    ''' becomes "03.10.2009"); otherwise the month is padded at index 3 ("26.1.2009" becomes
    ''' "26.01.2009"). Every other length, and a 9-character string with two-digit day and month,
    ''' returns "".
    ''' </summary>
    Private Function GetDTPFormatedValue(ByVal val As String) As String

        If val.ToString.Length = 10 Then
            'all good still
            Return val.ToString()
        Else
            If val.ToString.Length < 9 Then
                ' Like 26.1.2009 without 0 for Month or Date
                Return val.ToString.Insert(0, "0").Insert(3, "0")
            Else
                If val.ToString.Length < 10 Then
                    ' Like 3.7.2009 ->WithoutZeros 
                    'And 29/10/2009
                    If val.ToString.Split("/"c, "."c)(0).Length = 1 Then

                        'And 29/10/2009
                        '03/07/2009 -> without 0 für Month
                        Return val.ToString.Insert(0, "0")
                    Else
                        If val.ToString.Split("/"c, "."c)(1).Length = 1 Then
                            'And 6/10/2009
                            '03/07/2009 -> without 0 für Date
                            Return val.ToString.Insert(3, "0")
                        Else
                            'Do nothing day and month are in 2 digit format 03/07/2009. Check if some one has edited in DB.
                            Return ""
                        End If
                    End If
                Else
                    'Do nothing day and month are in 2 digit format 03/07/2009. Check if some one has edited in DB.
                    Return ""
                End If
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Fills the external address id field. One company name always takes the next id from
    ''' LesenNaechsteAdressId. Otherwise the interface setting decides: value 4 refuses with a
    ''' message, value 2 asks a COM accounting object, and any other value also uses
    ''' LesenNaechsteAdressId. A non-positive id clears the field.
    ''' </summary>
    Private Sub KnopfSesamAdr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles KnopfSesamAdr.Click
        ' Neue Adress-ID holen
        Dim NeueAdresseId As Integer
        If gFirmaName = "Pritevio" Then
            NeueAdresseId = LesenNaechsteAdressId()
            If NeueAdresseId > 0 Then
                TxtFAdressId.Text = NeueAdresseId.ToString()
            Else
                TxtFAdressId.Text = ""
            End If
        Else
            If gSchnittstelle = 4 Then
                MsgBox("Für Sage 200 Fibu Schnittstelle nicht relevant!", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
                TxtFAdressId.Text = ""
                Exit Sub
            End If

            If gSchnittstelle = 2 Then

                'Check Value in Feld. Wenns keine Zahl ist wird ein neuer Wert als Info ausgegeben.
                Dim Hilfezahl As Integer
                Try
                    ' Only a numeric field is converted. Otherwise Hilfezahl stays 0 and is used
                    ' as the starting value for the lookup.
                    If IsNumeric(TxtFAdressId.Text) Then
                        Hilfezahl = TxtFAdressId.Text
                    End If
                Catch ex As FormatException
                    Hilfezahl = 0
                End Try

                ' Neue Adress-ID aus Sage holen 'Prog.ID "FibuNT.Mandant"
                Dim NTMandant, NTAdresse As Object
                Dim Anmeldung As Boolean
                Try

                    NTMandant = CreateObject("FibuNT.Mandant")

                    ' A Login result of 0 means success.
                    If NTMandant.Login(2, gMandantBuchhaltung) = 0 Then 'login(2 = Lesen/schreiben)

                        Anmeldung = True
                        ' The global is overwritten with the object's Pfad, so later code sees the
                        ' path the object reports.
                        gMandantBuchhaltung = NTMandant.Pfad
                    Else
                        MsgBox("Sage Mandant konnte nicht geöffnet werden!", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
                        Anmeldung = False
                    End If

                    If Anmeldung Then

                        NTAdresse = NTMandant.NeuAdresse

                        ' The current id is passed as the starting point of the object's address
                        ' browser.
                        NTAdresse.browser(Hilfezahl)

                        Try
                            ' Info(0) is taken only when numeric. Otherwise the field is set to 0,
                            ' which shows as "0".
                            If IsNumeric(NTAdresse.Info(0)) Then 'Objekt.Info(0) ist nummerisch
                                Hilfezahl = NTAdresse.Info(0)
                            Else
                                Hilfezahl = 0
                            End If
                            TxtFAdressId.Text = Hilfezahl
                        Catch ex As FormatException
                        End Try

                    End If

                Catch ex As Exception
                    ' Any failure, including a failure to create the COM object, only shows a
                    ' message and leaves the field as it was.
                    MsgBox("Fehler beim Öffnen des Sage Mandanten!", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
                End Try


            Else
                ' Archiv Data
                NeueAdresseId = LesenNaechsteAdressId()
                If NeueAdresseId > 0 Then
                    ' For the same two company names that BtnCopy2 treats specially, a positive id
                    ' is not written and the field keeps its value.
                    If Not (gFirmaName = "SIEMI Branevo AG" Or Mid(gFirmaName, 1, 12) = "Muster AG 20") Then
                        TxtFAdressId.Text = NeueAdresseId.ToString()
                    End If
                Else
                    TxtFAdressId.Text = ""
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens the address statistics report as a non-modal MDI child of this form's MDI parent.
    ''' </summary>
    Private Sub BtnDrucken_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDrucken.Click

        Cursor.Current = Cursors.AppStarting
        ' gWoher and gUeSuchschluessel are set before the report form is constructed, so they are
        ' already in place when it starts.
        gWoher = "FrmAdressen"
        gUeSuchschluessel = TxtSuchschluessel.Text
        Dim frmauswahl As New Auswertungen.FrmAusStaAdr()

        frmauswahl.MdiParent = MdiParent
        frmauswahl.Show()

        Try
            ' Asks the MDI parent to arrange its windows. A NotImplementedException is shown as an
            ' information message instead of ending the click.
            GetMIDParent(Parent).MdiFensterDarstellen(String.Empty)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), gSoftwareText)
        End Try


    End Sub

End Class
