' Drives the selection form for address master-data reports. On load it restores the user's last
' choices from the registry and fills the from/to address, sub-address code and printer pickers;
' on closing it writes the choices back. The three address-group list boxes are edited through
' Common.FrmAdressgruppen, which takes and returns a fixed-position group string: the ZuString
' methods build that string from the list entries, and the Lesen methods turn it back into
' entries. BtnOK_Click narrows address ids in stages, builds the final SQL for the chosen list
' type and passes the filled DataSet to a label dialog, the report designer or a FrmViewControlLL
' viewer.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

Public Class FrmAusStaAdr
    ''' <summary>
    ''' Viewer created by BtnOK_Click. It is kept in a field so FormClosing can dispose it when this
    ''' form closes.
    ''' </summary>
    Private viewForm As Common.FrmViewControlLL
    Private ReadOnly arrAuswertungen() As String
    ''' <summary>
    ''' Scratch query text shared by the populate and AdressGruppenLesen methods, each of which
    ''' overwrites it before use. BtnOK_Click declares a local of the same name, so its queries
    ''' leave this field untouched.
    ''' </summary>
    Private strSQL As String
    ''' <summary>
    ''' Holds the fixed-position group string while the group dialog is open. BtnOK_Click later
    ''' overwrites it (and the 2 and 3 variants) with readable group text for the report, so the
    ''' button handlers always rebuild it from the list box first.
    ''' </summary>
    Private strAdrGru As String
    Private strAdrGru2 As String
    Private strAdrGru3 As String
    ''' <summary>
    ''' Tab index of the last input control left; every Leave handler on the form sets it.
    ''' </summary>
    Dim intLastField As Integer

    ''' <summary>
    ''' Restores the window position and options, then fills the pickers. PopulateVonAdressen and
    ''' PopulateBisAdressen must run before the gWoher check, because that check writes the caller's
    ''' search key into the freshly bound boxes.
    ''' </summary>
    Private Sub FrmAusStaAdr_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PopulateInstalledPrintersCombo()
        Dim retVal, Left, Top As Integer
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim strCustomExportFormat As String
        ' From here on, any runtime error jumps to L0 inside the Else branch, so a value that
        ' cannot be read or converted makes the form fall back to the defaults set there.
        On Error GoTo L0

        ' Ist AuswertungenStammdatenAdressen als MDI auf Localmachine vorhanden?
        If Not Common.FuncRegistry("CurrentUser", "AuswertungenStammdatenAdressen", "Liste", "SIEMI2023") Then
            ' The key is not found for the primary software name, so the settings are looked for
            ' under the alternate name and registry path instead.
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        ' Stored values are read only when the key is found. The numbers map one-to-one to the
        ' radio buttons and match what FormClosing writes; for example, a stored Liste of 3 checks
        ' RbListeAdrUA.
        If Common.FuncRegistry("CurrentUser", "AuswertungenStammdatenAdressen", "Liste", strSoftware) Then
            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenStammdatenAdressen", True)
            On Error GoTo L0
            Left = CInt(regkey.GetValue("Left"))
            Top = CInt(regkey.GetValue("Top"))
            ' A value outside 1 to 8 matches no Case and leaves the list radio buttons as they
            ' were.
            retVal = CShort(regkey.GetValue("Liste"))
            Select Case retVal
                Case 1 : RbListeTelefon.Checked = True
                Case 2 : RbListeAdressen.Checked = True
                Case 3 : RbListeAdrUA.Checked = True
                Case 4 : RbListeDetail.Checked = True
                Case 5 : RbListeSteuerkunden.Checked = True
                Case 6 : RbListeSteuerkunden2.Checked = True
                Case 7 : RbListeGeburtstag.Checked = True
                Case 8 : RbListeEtiketten.Checked = True
            End Select

            retVal = CShort(regkey.GetValue("Sortierung"))
            Select Case retVal
                Case 1 : RbSortSuchschl.Checked = True
                Case 2 : RbSortName.Checked = True
                Case 3 : RbSortPLZ.Checked = True
                Case 4 : RbSortOrt.Checked = True
            End Select

            ' Flags are stored as 1 or 0. Any value other than 1 unchecks the box, so each
            ' option's state is always set by this block.
            If (regkey.GetValue("Gesperrt") = 1) Then
                CbMitGesp.Checked = True
            Else
                CbMitGesp.Checked = False
            End If

            If (regkey.GetValue("nurMitUAdr") = 1) Then
                CbnurMitUAdr.Checked = True
            Else
                CbnurMitUAdr.Checked = False
            End If

            If (regkey.GetValue("mitAnsprechpersonen") = 1) Then
                CbmitAnsprechpersonen.Checked = True
            Else
                CbmitAnsprechpersonen.Checked = False
            End If
            If (regkey.GetValue("Adressgruppen1oder") = 1) Then
                CbAdressgruppen1oder.Checked = True
            Else
                CbAdressgruppen1oder.Checked = False
            End If
            If (regkey.GetValue("Adressgruppen2oder") = 1) Then
                CbAdressgruppen2oder.Checked = True
            Else
                CbAdressgruppen2oder.Checked = False
            End If
            If (regkey.GetValue("Adressgruppen3oder") = 1) Then
                CbAdressgruppen3oder.Checked = True
            Else
                CbAdressgruppen3oder.Checked = False
            End If
            ' An absent Export value yields an empty string, which later leaves the export combo
            ' blank.
            strCustomExportFormat = regkey.GetValue("Export", "")
            regkey.Close()
            regkey = Nothing
        Else
' Reached both when the key is absent and through On Error from the reading block. The form then
' opens at the parent's origin, with the telephone list sorted by search key.
L0:
            Left = 0 : Top = 0
            RbListeTelefon.Checked = True
            RbSortSuchschl.Checked = True
            strCustomExportFormat = ""
        End If
        ' Resets a stored position that would place the form left of or above the parent, or
        ' within 100 pixels of its right or bottom edge. For example, Top 900 in a parent 950 high
        ' gives 900 > 850, so Top becomes 0.
        If Top < 0 Or Top > Me.Parent.Height - 100 Then Top = 0
        If Left < 0 Or Left > Me.Parent.Width - 100 Then Left = 0
        Me.Left = Left : Me.Top = Top

        ' The leading empty entry means no export. BtnOK_Click shows the viewer only when this
        ' text is empty and CbDirekt is unchecked. The loop then adds gaExport entries from index
        ' 0 to UBound - 1.
        CmbExport.Items.Clear()
        CmbExport.Items.Add("")
        For I As Int16 = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(I))
        Next I
        CmbExport.Text = strCustomExportFormat

        ' The four values of myArrColorBackColor are passed in FromArgb order: alpha, red, green,
        ' blue.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        PopulateVonAdressen()
        PopulateBisAdressen()
        PopulateUACode()
        ' When the form is opened from FrmAdressen, both ends of the range get that address's
        ' search key, so the report covers only addresses with that key. Clearing gWoher makes the
        ' next opening use the full default range.
        If gWoher = "FrmAdressen" Then
            CmbVonAdr.Text = gUeSuchschluessel
            CmbBisAdr.Text = gUeSuchschluessel
            gWoher = ""
        End If
        CmbVonAdr.Focus()
    End Sub

    ''' <summary>
    ''' Writes every option back under gPfadReg, using the same numbering that Load reads.
    ''' OpenSubKey opens an existing key and does not create one, so the key must exist for these
    ''' writes to work.
    ''' </summary>
    Private Sub FrmAusStaAdr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim regkey As RegistryKey
        regkey = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStammdatenAdressen", True)
        regkey.SetValue("Top", Me.Top)
        regkey.SetValue("Left", Me.Left)
        ' Exactly one list button is expected to be checked. Any case not matched earlier is saved
        ' as 8, which Load maps back to RbListeEtiketten.
        If RbListeTelefon.Checked Then
            regkey.SetValue("Liste", 1)
        ElseIf RbListeAdressen.Checked Then
            regkey.SetValue("Liste", 2)
        ElseIf RbListeAdrUA.Checked Then
            regkey.SetValue("Liste", 3)
        ElseIf RbListeDetail.Checked Then
            regkey.SetValue("Liste", 4)
        ElseIf RbListeSteuerkunden.Checked Then
            regkey.SetValue("Liste", 5)
        ElseIf RbListeSteuerkunden2.Checked Then
            regkey.SetValue("Liste", 6)
        ElseIf RbListeGeburtstag.Checked Then
            regkey.SetValue("Liste", 7)
        Else
            regkey.SetValue("Liste", 8)
        End If
        ' If no sort button is checked, nothing is written and the stored Sortierung keeps its
        ' previous value.
        If RbSortSuchschl.Checked Then
            regkey.SetValue("Sortierung", 1)
        ElseIf RbSortName.Checked Then
            regkey.SetValue("Sortierung", 2)
        ElseIf RbSortPLZ.Checked Then
            regkey.SetValue("Sortierung", 3)
        ElseIf RbSortOrt.Checked Then
            regkey.SetValue("Sortierung", 4)
        End If

        If CbMitGesp.Checked Then
            regkey.SetValue("Gesperrt", 1)
        Else
            regkey.SetValue("Gesperrt", 0)
        End If

        If CbnurMitUAdr.Checked Then
            regkey.SetValue("nurMitUAdr", 1)
        Else
            regkey.SetValue("nurMitUAdr", 0)
        End If

        If CbmitAnsprechpersonen.Checked Then
            regkey.SetValue("mitAnsprechpersonen", 1)
        Else
            regkey.SetValue("mitAnsprechpersonen", 0)
        End If

        If CbAdressgruppen1oder.Checked Then
            regkey.SetValue("Adressgruppen1oder", 1)
        Else
            regkey.SetValue("Adressgruppen1oder", 0)
        End If

        If CbAdressgruppen2oder.Checked Then
            regkey.SetValue("Adressgruppen2oder", 1)
        Else
            regkey.SetValue("Adressgruppen2oder", 0)
        End If

        If CbAdressgruppen3oder.Checked Then
            regkey.SetValue("Adressgruppen3oder", 1)
        Else
            regkey.SetValue("Adressgruppen3oder", 0)
        End If

        ' Disposes the viewer opened by the last BtnOK_Click run, if there was one.
        If Not IsNothing(viewForm) Then viewForm.Dispose()
        regkey.SetValue("Export", CmbExport.Text)
        regkey.Close()
        ' Closes the other MDI children whose caption begins with this form's Name. Any form whose
        ' own Name begins with it, including this form, is skipped.
        If Me.MdiParent.MdiChildren.Length > 0 Then
            For Each myForm As Form In Me.MdiParent.MdiChildren
                If Not Mid(myForm.Name, 1, Me.Name.Length) = Me.Name Then
                    If Mid(myForm.Text, 1, Me.Name.Length) = Me.Name Then
                        myForm.Close()
                    End If
                End If
            Next
        End If
        DelUserTempPath(Me.Name)
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Binds every address of firm gFirma, ordered by search key, to the from-box and selects the
    ''' first one, so by default the range starts at the lowest key. The shared SqlConnection1 is
    ''' closed first if it is still open, because a connection string cannot be changed on an open
    ''' SqlConnection.
    ''' </summary>
    Public Sub PopulateVonAdressen()
        Try
            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL &= " FirmaId= " & gFirma
            strSQL &= " order by Suchschluessel asc"
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            Dim SqlDataAdapter As SqlDataAdapter
            SqlDataAdapter = New SqlDataAdapter(strSQL, SqlConnection1)
            Dim Da As New DataSet
            SqlDataAdapter.Fill(Da, "mAdressen")

            ' With a DataSet as the source, DisplayMember is given as table.column so the combo
            ' can reach the column through the table.
            CmbVonAdr.DataSource = Da
            CmbVonAdr.DisplayMember = "mAdressen.Suchschluessel"
            CmbVonAdr.ValueMember = "Suchschluessel"
            If CmbVonAdr.Items.Count > 0 Then
                CmbVonAdr.SelectedIndex = 0
            End If
            SqlConnection1.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub
    ''' <summary>
    ''' Same query as PopulateVonAdressen, but selects the last entry so the default range ends at
    ''' the highest key. BtnOK_Click compares against these default indexes to tell whether the user
    ''' narrowed the range.
    ''' </summary>
    Public Sub PopulateBisAdressen()
        Try
            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL &= " FirmaId= " & gFirma
            strSQL &= " order by Suchschluessel asc"
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            Dim SqlDataAdapter As SqlDataAdapter
            SqlDataAdapter = New SqlDataAdapter(strSQL, SqlConnection1)
            Dim Da As New DataSet
            SqlDataAdapter.Fill(Da, "mAdressen")

            CmbBisAdr.DataSource = Da
            CmbBisAdr.DisplayMember = "mAdressen.Suchschluessel"
            CmbBisAdr.ValueMember = "Suchschluessel"
            If CmbBisAdr.Items.Count > 0 Then
                CmbBisAdr.SelectedIndex = CmbBisAdr.Items.Count - 1
            End If
            SqlConnection1.Close()

        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub
    ''' <summary>
    ''' Lists the distinct sub-address codes after a leading empty entry. Null and empty codes are
    ''' skipped, so only that leading entry means no filter. CmbUACode_Leave falls back to it when
    ''' the text is cleared.
    ''' </summary>
    Public Sub PopulateUACode()
        Dim myConn As New SqlConnection()
        Dim myCmd As New SqlCommand()
        Dim myReader As SqlDataReader

        myConn.ConnectionString = myConnectionString
        ' The connection is opened before the Try, so only errors raised while reading reach the
        ' SqlException handler below.
        myConn.Open()
        strSQL = "SELECT distinct UnterAdressenCode FROM mAdressenUnterAdressen"
        strSQL &= " order by UnterAdressenCode asc"

        Try
            myCmd.Connection = myConn
            myCmd.CommandText = strSQL
            myReader = myCmd.ExecuteReader()
            CmbUACode.Items.Clear()
            CmbUACode.Items.Add("")
            While myReader.Read()
                If Not myReader.IsDBNull(0) AndAlso Not myReader.GetString(0) = "" Then
                    CmbUACode.Items.Add(myReader.GetString(0))
                End If
            End While
            myReader.Close()

        Catch ex As SqlException

            MsgBox("Fehler beim Einlesen der Leistungen: " & ex.Message)
        End Try
        myConn.Close()
    End Sub

    ''' <summary>
    ''' Converts the current list entries to the group string and lets the user edit it in
    ''' FrmAdressgruppen. On OK, the list box is rebuilt from the returned string; on any other
    ''' result, the list stays as it was.
    ''' </summary>
    Private Sub BtnAdrGru_Click(sender As Object, e As EventArgs) Handles BtnAdrGru.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        strAdrGru = AdressGruppenZuString()
        Dim myForm As New Common.FrmAdressgruppen With {.strPAdrgru = strAdrGru, .strPSuchschluessel = ""}
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If myForm.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru = myForm.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Joins the group descriptions for the report heading. Each entry is cut to the text from its
    ''' fifth character on, and entries are separated by " / ". For example, entries "05K" &amp; tab
    ''' &amp; "Kunden" and "06L" &amp; tab &amp; "Lager" give "Kunden / Lager". An empty list gives
    ''' an empty string.
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String
        AdressGruppenAnzeige = ""
        If LbAdressgruppen.Items.Count > 0 Then
            Dim pos As Integer
            Dim txt As String

            AdressGruppenAnzeige = ""
            For pos = 0 To LbAdressgruppen.Items.Count - 1
                txt = CStr(LbAdressgruppen.Items(pos))
                If AdressGruppenAnzeige.Length > 0 Then
                    AdressGruppenAnzeige = AdressGruppenAnzeige & " / " & Mid(txt, 5, txt.Length - 4)
                Else
                    AdressGruppenAnzeige = AdressGruppenAnzeige & Mid(txt, 5, txt.Length - 4)
                End If
            Next pos
        End If
    End Function

    ''' <summary>
    ''' Turns a group string into list entries. An empty string is first replaced by
    ''' LeereAdressgruppe(). AdressGruppenReturn then makes it into the contents of an IN list, and
    ''' the matching codes of firm gFirma are loaded as code, tab, description, ordered by code. If
    ''' AdressGruppenReturn yields nothing, the list is only cleared.
    ''' </summary>
    Private Sub AdressGruppenLesen(strAdressGruppen As String)
        Dim strInCodes As String = ""
        Dim myConn As New SqlConnection()
        Dim myCmd As New SqlCommand()
        Dim myReader As SqlDataReader
        If strAdressGruppen = "" Then strAdressGruppen = LeereAdressgruppe()
        If Not strAdressGruppen = "" Then
            strInCodes = AdressGruppenReturn(strAdressGruppen.Trim)
        End If
        If Not strInCodes = "" Then
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL &= "FirmaID = " & gFirma & " and Code In (" & strInCodes & ") Order By Code"
            myConn.ConnectionString = myConnectionString
            myConn.Open()

            Try
                Dim txt As String
                myCmd.Connection = myConn
                myCmd.CommandText = strSQL
                myReader = myCmd.ExecuteReader()
                ' The list is cleared only after the reader has opened, so a failing query leaves
                ' the previous entries in place.
                LbAdressgruppen.Items.Clear()
                While myReader.Read()
                    txt = myReader.GetString(1)
                    txt &= vbTab
                    txt &= myReader.GetString(2)
                    LbAdressgruppen.Items.Add(txt)
                End While
                myReader.Close()
            Catch SQLex As SqlException
                MsgBox(SQLex.Message)

            Finally
                ' Finally closes the connection after success and after a caught SqlException
                ' alike.
                myConn.Close()
            End Try
        Else
            LbAdressgruppen.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the fixed-position group string from the list. It starts from LeereAdressgruppe()
    ''' and, for each entry, reads the first two characters as a 1-based position and puts the third
    ''' character at that position. For example, entry "05K…" gives Left(s, 4) &amp; "K" &amp;
    ''' Right(s, 55). A 60-character start string therefore stays 60 long, since (5 - 1) + 1 + 55 =
    ''' 60. A non-numeric prefix makes CInt throw.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim pos As Integer
        Dim [char] As Integer = 0
        Dim charo As String = ""
        AdressGruppenZuString = LeereAdressgruppe()
        For pos = 0 To LbAdressgruppen.Items.Count - 1
            If Not LbAdressgruppen.Items(pos) = "" Then
                [char] = CInt(Microsoft.VisualBasic.Left(CStr(LbAdressgruppen.Items(pos)), 2))
                charo = Mid(CStr(LbAdressgruppen.Items(pos)), 3, 1)
            End If
            AdressGruppenZuString = Microsoft.VisualBasic.Left(AdressGruppenZuString, [char] - 1) & charo & Microsoft.VisualBasic.Right(AdressGruppenZuString, 60 - [char])
        Next pos
    End Function

    ''' <summary>
    ''' Same as BtnAdrGru_Click, but for the second group list box, with its string kept in
    ''' strAdrGru2.
    ''' </summary>
    Private Sub BtnAdrGru2_Click(sender As Object, e As EventArgs) Handles BtnAdrGru2.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        strAdrGru2 = AdressGruppenZuString2()
        Dim myForm As New Common.FrmAdressgruppen With {.strPAdrgru = strAdrGru2, .strPSuchschluessel = ""}
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If myForm.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru2 = myForm.strPAdrgru
            AdressGruppenLesen2(strAdrGru2)
            LbAdressgruppen2.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Same joining as AdressGruppenAnzeige, applied to LbAdressgruppen2.
    ''' </summary>
    Private Function AdressGruppenAnzeige2() As String
        AdressGruppenAnzeige2 = ""
        If LbAdressgruppen2.Items.Count > 0 Then
            Dim pos As Integer
            Dim txt As String

            AdressGruppenAnzeige2 = ""
            For pos = 0 To LbAdressgruppen2.Items.Count - 1
                txt = CStr(LbAdressgruppen2.Items(pos))
                If AdressGruppenAnzeige2.Length > 0 Then
                    AdressGruppenAnzeige2 = AdressGruppenAnzeige2 & " / " & Mid(txt, 5, txt.Length - 4)
                Else
                    AdressGruppenAnzeige2 = AdressGruppenAnzeige2 & Mid(txt, 5, txt.Length - 4)
                End If
            Next pos
        End If
    End Function

    ''' <summary>
    ''' Same as AdressGruppenLesen, but fills LbAdressgruppen2.
    ''' </summary>
    Private Sub AdressGruppenLesen2(strAdressGruppen2 As String)
        Dim strInCodes As String = ""
        Dim myConn As New SqlConnection()
        Dim myCmd As New SqlCommand()
        Dim myReader As SqlDataReader
        If strAdressGruppen2 = "" Then strAdressGruppen2 = LeereAdressgruppe()
        If Not strAdressGruppen2 = "" Then
            strInCodes = AdressGruppenReturn(strAdressGruppen2.Trim)
        End If
        If Not strInCodes = "" Then
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL &= "FirmaID = " & gFirma & " and Code In (" & strInCodes & ") Order By Code"
            myConn.ConnectionString = myConnectionString
            myConn.Open()

            Try
                Dim txt As String
                myCmd.Connection = myConn
                myCmd.CommandText = strSQL
                myReader = myCmd.ExecuteReader()
                LbAdressgruppen2.Items.Clear()
                While myReader.Read()
                    txt = myReader.GetString(1)
                    txt &= vbTab
                    txt &= myReader.GetString(2)
                    LbAdressgruppen2.Items.Add(txt)
                End While
                myReader.Close()
            Catch SQLex As SqlException
                MsgBox(SQLex.Message)

            Finally
                myConn.Close()
            End Try
        Else
            LbAdressgruppen2.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Same position-by-position build as AdressGruppenZuString, reading LbAdressgruppen2.
    ''' </summary>
    Private Function AdressGruppenZuString2() As String
        Dim pos As Integer
        Dim [char] As Integer = 0
        Dim charo As String = ""
        AdressGruppenZuString2 = LeereAdressgruppe()
        For pos = 0 To LbAdressgruppen2.Items.Count - 1
            If Not LbAdressgruppen2.Items(pos) = "" Then
                [char] = CInt(Microsoft.VisualBasic.Left(CStr(LbAdressgruppen2.Items(pos)), 2))
                charo = Mid(CStr(LbAdressgruppen2.Items(pos)), 3, 1)
            End If
            AdressGruppenZuString2 = Microsoft.VisualBasic.Left(AdressGruppenZuString2, [char] - 1) & charo & Microsoft.VisualBasic.Right(AdressGruppenZuString2, 60 - [char])
        Next pos
    End Function

    ''' <summary>
    ''' Same as BtnAdrGru_Click, but for the third group list box, with its string kept in
    ''' strAdrGru3.
    ''' </summary>
    Private Sub BtnAdrGru3_Click(sender As Object, e As EventArgs) Handles BtnAdrGru3.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        strAdrGru3 = AdressGruppenZuString3()
        Dim myForm As New Common.FrmAdressgruppen With {.strPAdrgru = strAdrGru3, .strPSuchschluessel = ""}
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If myForm.ShowDialog(Me) = DialogResult.OK Then
            strAdrGru3 = myForm.strPAdrgru
            AdressGruppenLesen3(strAdrGru3)
            LbAdressgruppen3.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Same joining as AdressGruppenAnzeige, applied to LbAdressgruppen3.
    ''' </summary>
    Private Function AdressGruppenAnzeige3() As String
        AdressGruppenAnzeige3 = ""
        If LbAdressgruppen3.Items.Count > 0 Then
            Dim pos As Integer
            Dim txt As String

            AdressGruppenAnzeige3 = ""
            For pos = 0 To LbAdressgruppen3.Items.Count - 1
                txt = CStr(LbAdressgruppen3.Items(pos))
                If AdressGruppenAnzeige3.Length > 0 Then
                    AdressGruppenAnzeige3 = AdressGruppenAnzeige3 & " / " & Mid(txt, 5, txt.Length - 4)
                Else
                    AdressGruppenAnzeige3 = AdressGruppenAnzeige3 & Mid(txt, 5, txt.Length - 4)
                End If
            Next pos
        End If
    End Function

    ''' <summary>
    ''' Same as AdressGruppenLesen, but fills LbAdressgruppen3.
    ''' </summary>
    Private Sub AdressGruppenLesen3(strAdressGruppen3 As String)
        Dim strInCodes As String = ""
        Dim myConn As New SqlConnection()
        Dim myCmd As New SqlCommand()
        Dim myReader As SqlDataReader
        If strAdressGruppen3 = "" Then strAdressGruppen3 = LeereAdressgruppe()
        If Not strAdressGruppen3 = "" Then
            strInCodes = AdressGruppenReturn(strAdressGruppen3.Trim)
        End If
        If Not strInCodes = "" Then
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL &= "FirmaID = " & gFirma & " and Code In (" & strInCodes & ") Order By Code"
            myConn.ConnectionString = myConnectionString
            myConn.Open()

            Try
                Dim txt As String
                myCmd.Connection = myConn
                myCmd.CommandText = strSQL
                myReader = myCmd.ExecuteReader()
                LbAdressgruppen3.Items.Clear()
                While myReader.Read()
                    txt = myReader.GetString(1)
                    txt &= vbTab
                    txt &= myReader.GetString(2)
                    LbAdressgruppen3.Items.Add(txt)
                End While
                myReader.Close()
            Catch SQLex As SqlException
                MsgBox(SQLex.Message)

            Finally
                myConn.Close()
            End Try
        Else
            LbAdressgruppen3.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Same position-by-position build as AdressGruppenZuString, reading LbAdressgruppen3.
    ''' </summary>
    Private Function AdressGruppenZuString3() As String
        Dim pos As Integer
        Dim [char] As Integer = 0
        Dim charo As String = ""
        AdressGruppenZuString3 = LeereAdressgruppe()
        For pos = 0 To LbAdressgruppen3.Items.Count - 1
            If Not LbAdressgruppen3.Items(pos) = "" Then
                [char] = CInt(Microsoft.VisualBasic.Left(CStr(LbAdressgruppen3.Items(pos)), 2))
                charo = Mid(CStr(LbAdressgruppen3.Items(pos)), 3, 1)
            End If
            AdressGruppenZuString3 = Microsoft.VisualBasic.Left(AdressGruppenZuString3, [char] - 1) & charo & Microsoft.VisualBasic.Right(AdressGruppenZuString3, 60 - [char])
        Next pos
    End Function

    ''' <summary>
    ''' Builds and runs the report in stages. First it reads the group names for the legend, then
    ''' the ids in the address range that pass the text filters, then one id list per group box.
    ''' Finally it builds the query for the chosen list type and sends the rows to the viewer, label
    ''' dialog or designer. Holding Ctrl while clicking sets conBearb, which opens the report
    ''' designer instead of the viewer.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim conBearb As Boolean
        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            conBearb = True
        Else
            conBearb = False
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        Dim strAdrGru1der2, strAdrGru2der2, strAdrGru3der2 As String
        Dim sADRText As String
        Dim sArtText As String
        Dim sGruppenText As String
        Dim sText As String
        Dim sSortierung As String = ""
        Dim daArtikel As New SqlDataAdapter
        Dim dsArtikel As New DataSet
        ' One connection serves every stage. Each early exit below closes it before returning.
        Dim mycon As New SqlConnection
        ' Collects the human-readable filter description. "Auswahl: " goes before the first
        ' criterion and ", " before each later one. The result becomes the report's Kriterien
        ' field.
        Dim sKriterien As String = ""

        mycon.ConnectionString = myConnectionString
        mycon.Open()

        'Adressgruppen einlesen
        Dim mycom As New SqlCommand
        ' This local strSQL shadows the form field for the rest of the method.
        Dim strSQL As String = "select Code, Beschreibung from mAdressengruppen where FirmaId= @FirmaId "
        Dim myReader As SqlDataReader

        Dim aWGruppe As String
        Try
            mycom.CommandText = strSQL
            mycom.Connection = mycon
            mycom.CommandType = CommandType.Text
            mycom.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma


            myReader = mycom.ExecuteReader()

            ' Collects every group of the firm as code, space, description, each followed by "¦".
            ' For example, codes A and B give "A Alpha¦B Beta¦". The result is passed to the
            ' report as the Gruppen field.
            sGruppenText = ""
            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    sGruppenText &= myReader.GetString(0) & " "
                End If
                If Not myReader.IsDBNull(1) Then
                    sGruppenText &= myReader.GetString(1)
                End If
                sGruppenText &= "¦" 'Pipe-String zum Ausdruck aller Gruppen
            End While
            mycom.Dispose()
            myReader.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der AdressGruppen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            mycon.Close()
            Exit Sub
        End Try

        ' The range and filter parameters are added to the same command object. The range compares
        ' search keys as strings, so "M" to "N" includes "Mueller" but not "Nagel".
        strAdrGru1der2 = "" : strAdrGru2der2 = "" : strAdrGru3der2 = ""
        strSQL = "SELECT AdressenId FROM mAdressen "
        strSQL &= " WHERE Suchschluessel >= @VonAdr AND "
        strSQL &= " Suchschluessel <= @BisAdr"
        mycom.Parameters.Add("@VonAdr", SqlDbType.VarChar).Value = CmbVonAdr.Text.Trim()
        mycom.Parameters.Add("@BisAdr", SqlDbType.VarChar).Value = CmbBisAdr.Text.Trim()
        If CmbUACode.Text.Trim.Length > 0 Then
            ' Keeps only addresses that appear as a sub-address (UnterID) linked with the chosen
            ' code.
            strSQL = strSQL & " and AdressenId in ((Select UnterID from mAdressenUnterAdressen where UnterAdressenCode = @UACode))"
            mycom.Parameters.Add("@UACode", SqlDbType.VarChar).Value = CmbUACode.Text.Trim
            If sKriterien.Length > 0 Then
                sKriterien = sKriterien & ", Unteradressen = " & CmbUACode.Text
            Else
                sKriterien = sKriterien & "Auswahl: Unteradressen = " & CmbUACode.Text
            End If
        End If
        If Not (TxtSuchePLZ.Text.Trim = "") Then
            ' Contains-match on the postal code: "80" matches both "8001" and "1802". Ort below
            ' works the same way.
            strSQL = strSQL & " and mAdressen.Plz Like '%' + @PLZ + '%'"
            mycom.Parameters.Add("@PLZ", SqlDbType.VarChar).Value = TxtSuchePLZ.Text.Trim
            If sKriterien.Length > 0 Then
                sKriterien = sKriterien & ", PLZ = " & TxtSuchePLZ.Text
            Else
                sKriterien = sKriterien & "Auswahl: PLZ = " & TxtSuchePLZ.Text
            End If
        End If
        If Not (TxtSucheOrt.Text.Trim = "") Then
            strSQL = strSQL & " and mAdressen.Ort Like '%' + @Ort + '%'"
            mycom.Parameters.Add("@Ort", SqlDbType.VarChar).Value = TxtSucheOrt.Text.Trim
            If sKriterien.Length > 0 Then
                sKriterien = sKriterien & ", Ort = " & TxtSucheOrt.Text
            Else
                sKriterien = sKriterien & "Auswahl: Ort = " & TxtSucheOrt.Text
            End If
        End If
        Try
            mycom.CommandText = strSQL
            mycom.Connection = mycon
            mycom.CommandType = CommandType.Text
            myReader = mycom.ExecuteReader()

            sText = ""
            ' Joins the ids with commas and drops the trailing comma; for example, ids 3, 7 and 12
            ' give "3,7,12". This text is pasted into the later IN clauses. If there are no ids,
            ' the run ends with a message.
            While myReader.Read()
                If Not myReader.IsDBNull(0) Then
                    sText &= myReader.GetInt32(0) & ","
                End If
            End While
            If sText.Trim.Length > 0 Then
                sText = Microsoft.VisualBasic.Left(sText, sText.Length - 1)
            Else
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                myReader.Close()
                mycon.Close()
                Exit Sub
            End If
            mycom.Dispose()
            myReader.Close()
        Catch ex As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            mycon.Close()
            Exit Sub
        End Try
        ' Fetches the group string of every id in the range. The arrays are grown after each row,
        ' so n rows give n + 1 elements, with the last one left empty. GruppenText receives the
        ' ids, their group strings, the wanted string built from the list box and whether this box
        ' is combined with "oder", and returns the matching ids as text.
        If LbAdressgruppen.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & sText & ")"
            mycom.CommandText = strSQL
            mycom.Connection = mycon
            mycom.CommandType = CommandType.Text
            Dim piArr(), I As Integer
            Dim pstrArr() As String
            myReader = mycom.ExecuteReader()
            ReDim Preserve piArr(0)
            ReDim Preserve pstrArr(0)
            While myReader.Read()
                piArr(I) = CInt(myReader("AdressenId"))
                ' An address with no stored groups is treated as LeereAdressgruppe(), so
                ' GruppenText always gets a string.
                pstrArr(I) = If(IsDBNull(myReader("AdressenGruppen")), LeereAdressgruppe(), CStr(myReader("AdressenGruppen")))
                I += 1
                ReDim Preserve piArr(I)
                ReDim Preserve pstrArr(I)
            End While
            mycom.Dispose()
            myReader.Close()

            aWGruppe = AdressGruppenZuString()

            If Not piArr Is Nothing And Not pstrArr Is Nothing And aWGruppe <> Nothing Then
                strAdrGru1der2 = GruppenText(piArr, pstrArr, aWGruppe, CbAdressgruppen1oder.Checked)
            End If
        Else
            ' Without group box 1, every id in the range counts as group 1. The and/or clauses for
            ' groups 2 and 3 then work on the whole range.
            strAdrGru1der2 = sText
        End If

        If LbAdressgruppen2.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & sText & ")"
            mycom.CommandText = strSQL
            mycom.Connection = mycon
            mycom.CommandType = CommandType.Text
            Dim piArr2(), I As Integer
            Dim pstrArr2() As String
            myReader = mycom.ExecuteReader()
            ReDim Preserve piArr2(0)
            ReDim Preserve pstrArr2(0)
            While myReader.Read()
                piArr2(I) = CInt(myReader("AdressenId"))
                pstrArr2(I) = If(IsDBNull(myReader("AdressenGruppen")), LeereAdressgruppe(), CStr(myReader("AdressenGruppen")))
                I += 1
                ReDim Preserve piArr2(I)
                ReDim Preserve pstrArr2(I)
            End While
            mycom.Dispose()
            myReader.Close()

            aWGruppe = AdressGruppenZuString2()

            If Not piArr2 Is Nothing And Not pstrArr2 Is Nothing And aWGruppe <> Nothing Then
                strAdrGru2der2 = GruppenText(piArr2, pstrArr2, aWGruppe, CbAdressgruppen2oder.Checked)
            End If
        Else
            ' An empty group box 2 or 3 adds no clause to the final query.
            strAdrGru2der2 = ""
        End If

        If LbAdressgruppen3.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & sText & ")"
            mycom.CommandText = strSQL
            mycom.Connection = mycon
            mycom.CommandType = CommandType.Text
            Dim piArr3(), I As Integer
            Dim pstrArr3() As String
            myReader = mycom.ExecuteReader()
            ReDim Preserve piArr3(0)
            ReDim Preserve pstrArr3(0)
            While myReader.Read()
                piArr3(I) = CInt(myReader("AdressenId"))
                pstrArr3(I) = If(IsDBNull(myReader("AdressenGruppen")), LeereAdressgruppe(), CStr(myReader("AdressenGruppen")))
                I += 1
                ReDim Preserve piArr3(I)
                ReDim Preserve pstrArr3(I)
            End While
            mycom.Dispose()
            myReader.Close()

            aWGruppe = AdressGruppenZuString3()

            If Not piArr3 Is Nothing And Not pstrArr3 Is Nothing And aWGruppe <> Nothing Then
                strAdrGru3der2 = GruppenText(piArr3, pstrArr3, aWGruppe, CbAdressgruppen3oder.Checked)
            End If
        Else
            strAdrGru3der2 = ""
        End If

        If RbSortSuchschl.Checked Then sSortierung = "Suchschluessel"
        If RbSortName.Checked Then sSortierung = "Name"
        If RbSortPLZ.Checked Then sSortierung = "PLZ"
        If RbSortOrt.Checked Then sSortierung = "Ort"

        ' This can only happen when group box 1 is used, because otherwise strAdrGru1der2 holds
        ' every id in the range.
        If strAdrGru1der2.Trim = "" And strAdrGru2der2.Trim = "" And strAdrGru3der2.Trim = "" Then
            MsgBox("Keine Einträge gefunden!", MsgBoxStyle.Information, "SIEMI Information")
            mycon.Close()
            Exit Sub
        End If

        ' The default indexes set by the populate methods mean the full range. Any other selection
        ' at either end is reported as a restricted address choice.
        If CmbVonAdr.SelectedIndex <> 0 Or CmbBisAdr.SelectedIndex <> CmbBisAdr.Items.Count - 1 Then
            If sKriterien.Length > 0 Then
                sKriterien = sKriterien & ", Adressenauswahl eingeschränkt"
            Else
                sKriterien = sKriterien & "Auswahl: Adressenauswahl eingeschränkt"
            End If
        End If

        sADRText = ""
        sArtText = ""
        If RbListeAdrUA.Checked = False Then
            ' Birthday list with partner: two selects with matching column lists, one for the
            ' address's own birthday (Art "Stpfl") and one for the partner's (Art "Partner"), are
            ' later joined by union. Each already ends in a WHERE on a birth date after
            ' '01.01.1900', so the common conditions below are appended with "and".
            If RbListeGeburtstag.Checked And CbFrau.Checked Then
                sADRText = "Select mAdressen.Suchschluessel, mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2,"
                sADRText &= " mAdressen.Strasse, mAdressen.Hausnummer, mAdressen.PostFach, mAdressen.Land, mAdressen.PLZ, mAdressen.Ort,"
                sADRText &= " mAdressen.AHV, mAdressen.AHVN, mAdressen.AHVF, mAdressen.AHVFN, mAdressen.Geburtstag as GEBURI, 'Stpfl' as Art, "
                sADRText &= " mAdressen.AdressenGruppen, '' as AdressenGruppenLang, '' as PartnerName, '' as PartnerVorname,"
                ' Sort is month and day as four digits; a birthday on 7 March gives "0307".
                ' Ordering by Sort therefore lists birthdays by calendar day, regardless of year.
                sADRText &= " Right('00'+Convert(varchar(2), Month(mAdressen.Geburtstag)),2)+Right('00'+Convert(varchar(2), Day(mAdressen.Geburtstag)),2) as Sort from mAdressen "
                sADRText &= " left join mSprache on mAdressen.SpracheId = mSprache.SpracheId where mAdressen.Geburtstag > '01.01.1900' "
                If CbMitGesp.Checked = False Then
                    sADRText &= " AND Gesperrt <> '1' "
                    If sKriterien.Length > 0 Then
                        sKriterien = sKriterien & ", ohne gesperrte Adressen"
                    Else
                        sKriterien = sKriterien & "Auswahl: ohne gesperrte Adressen"
                    End If
                Else
                    If sKriterien.Length > 0 Then
                        sKriterien = sKriterien & ", inkl. gesperrte Adressen"
                    Else
                        sKriterien = sKriterien & "Auswahl: inkl. gesperrte Adressen"
                    End If
                End If
                sArtText = sArtText & " union "
                sArtText = " Select mAdressen.Suchschluessel, mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2,"
                sArtText &= " mAdressen.Strasse, mAdressen.Hausnummer, mAdressen.PostFach, mAdressen.Land, mAdressen.PLZ, mAdressen.Ort,"
                sArtText &= " mAdressen.AHV, mAdressen.AHVN, mAdressen.AHVF, mAdressen.AHVFN, mAdressen.FrauGeburtstag as GEBURI, 'Partner' as Art, "
                sArtText &= " mAdressen.AdressenGruppen, '' as AdressenGruppenLang, mAdressen.FrauName as PartnerName, mAdressen.FrauVorname as PartnerVorname, "
                sArtText &= " Right('00'+Convert(varchar(2), Month(mAdressen.FrauGeburtstag)),2)+Right('00'+Convert(varchar(2), Day(mAdressen.FrauGeburtstag)),2) as Sort from mAdressen "
                sArtText &= " left join mSprache on mAdressen.SpracheId = mSprache.SpracheId where mAdressen.FrauGeburtstag > '01.01.1900' "
                If CbMitGesp.Checked = False Then
                    sArtText &= " AND Gesperrt <> '1' "
                End If
            ElseIf CbmitAnsprechpersonen.Checked And (RbListeAdressen.Checked Or RbListeTelefon.Checked Or RbListeDetail.Checked) Then
                sADRText = "Select mAdressen.*, mAdressenAnsprechpersonen.*, mSprache.*, '' as AdressenGruppenLang from mAdressen "
                sADRText &= "left join mSprache on mAdressen.SpracheId = mSprache.SpracheId "
                sADRText &= "left join mAdressenAnsprechpersonen on mAdressen.AdressenId = mAdressenAnsprechpersonen.Adressenid "
            ElseIf RbListeEtiketten.Checked Then
                ' The inner join on mSprache keeps only addresses whose SpracheId has a matching
                ' language row.
                sADRText = "Select mAdressen.Adressenid, mAdressen.Suchschluessel, mAdressen.Anrede, mAdressen.Name, mAdressen.Vorname, mAdressen.Zusatz1, mAdressen.Zusatz2, mAdressen.Strasse, mAdressen.Hausnummer, mAdressen.Postfach, mAdressen.PLZ, mAdressen.Ort, mAdressen.Land, mAdressen.SpracheId, mSprache.SpracheName, '' as AdressenGruppenLang from mAdressen "
                sADRText &= "inner join mSprache on mAdressen.SpracheId = mSprache.SpracheId "
            Else
                sADRText = "Select mAdressen.*,mSprache.SpracheName, '' as AdressenGruppenLang, "
                sADRText &= " Right('00'+Convert(varchar(2), Month(mAdressen.Geburtstag)),2)+Right('00'+Convert(varchar(2), Day(mAdressen.Geburtstag)),2) as Sort from mAdressen "
                sADRText &= "inner join mSprache on mAdressen.SpracheId = mSprache.SpracheId "
            End If
        Else
            ' Sub-address list: each main address is joined to its sub-address links, one row per
            ' link. Each sub-address's fields are pulled through subqueries on UnterID into
            ' U-prefixed columns. An address without links appears once with null U columns, which
            ' CbnurMitUAdr can filter out.
            sADRText &= "Select distinct Suchschluessel, Anrede, Name, Vorname, Zusatz1, Zusatz2, Tel1B, Tel1, Tel2B, Tel2, Tel3B, Tel3, Tel4B, Tel4, Strasse, Hausnummer, Postfach, PLZ, Ort, Land, "
            sADRText &= " AdressenID, HauptID, UnterID, UnterAdressenCode, Adressengruppen, '' as AdressenGruppenLang, "
            sADRText &= " Right('00'+Convert(varchar(2), Month(mAdressen.Geburtstag)),2)+Right('00'+Convert(varchar(2), Day(mAdressen.Geburtstag)),2) as Sort "
            sADRText &= ", (Select Suchschluessel from mAdressen where AdressenId = UnterID) as USuchschluessel"
            sADRText &= ", (Select Anrede from mAdressen where AdressenId = UnterID) as UAnrede"
            sADRText &= ", (Select Name from mAdressen where AdressenId = UnterID) as UName"
            sADRText &= ", (Select Vorname from mAdressen where AdressenId = UnterID) as UVorname"
            sADRText &= ", (Select Zusatz1 from mAdressen where AdressenId = UnterID) as UZusatz1"
            sADRText &= ", (Select Zusatz2 from mAdressen where AdressenId = UnterID) as UZusatz2"
            sADRText &= ", (Select Tel1B from mAdressen where AdressenId = UnterID) as UTel1B"
            sADRText &= ", (Select Tel1 from mAdressen where AdressenId = UnterID) as UTel1"
            sADRText &= ", (Select Tel2B from mAdressen where AdressenId = UnterID) as UTel2B"
            sADRText &= ", (Select Tel2 from mAdressen where AdressenId = UnterID) as UTel2"
            sADRText &= ", (Select Tel3B from mAdressen where AdressenId = UnterID) as UTel3B"
            sADRText &= ", (Select Tel3 from mAdressen where AdressenId = UnterID) as UTel3"
            sADRText &= ", (Select Tel4B from mAdressen where AdressenId = UnterID) as UTel4B"
            sADRText &= ", (Select Tel4 from mAdressen where AdressenId = UnterID) as UTel4"
            sADRText &= ", (Select Strasse from mAdressen where AdressenId = UnterID) as UStrasse"
            sADRText &= ", (Select Hausnummer from mAdressen where AdressenId = UnterID) as UHausnummer"
            sADRText &= ", (Select Postfach from mAdressen where AdressenId = UnterID) as UPostfach"
            sADRText &= ", (Select PLZ from mAdressen where AdressenId = UnterID) as UPLZ"
            sADRText &= ", (Select Ort from mAdressen where AdressenId = UnterID) as UOrt"
            sADRText &= ", (Select Land from mAdressen where AdressenId = UnterID) as ULand"
            sADRText &= " from mAdressen"
            sADRText &= " left join mAdressenUnterAdressen on HauptID = AdressenID "
        End If

        ' The partner birthday selects already contain WHERE, so the firm condition is added with
        ' "and" to both parts. Every other list gets its WHERE here.
        If RbListeGeburtstag.Checked And CbFrau.Checked Then
            sADRText = sADRText & " and mAdressen.FirmaId = " & gFirma
            sArtText = sArtText & " and mAdressen.FirmaId = " & gFirma
        Else
            sADRText = sADRText & " where mAdressen.FirmaId = " & gFirma
            ' The plain birthday list applies its birth-date condition here, because its select,
            ' unlike the partner variant, has no WHERE of its own.
            If RbListeGeburtstag.Checked Then
                sADRText &= " AND mAdressen.Geburtstag > '01.01.1900' "
            End If
            If Not CbMitGesp.Checked Then
                sADRText &= " AND Gesperrt <> '1' "
                sArtText &= " AND Gesperrt <> '1' "
                If sKriterien.Length > 0 Then
                    sKriterien = sKriterien & ", ohne gesperrte Adressen"
                Else
                    sKriterien = sKriterien & "Auswahl: ohne gesperrte Adressen"
                End If
            Else
                If sKriterien.Length > 0 Then
                    sKriterien = sKriterien & ", inkl. gesperrte Adressen"
                Else
                    sKriterien = sKriterien & "Auswahl: inkl. gesperrte Adressen"
                End If
            End If
            If RbListeAdrUA.Checked And CbnurMitUAdr.Checked Then
                sADRText &= " and UnterId is not Null "
            End If
        End If

        If strAdrGru1der2.Trim <> "" Then
            sADRText = sADRText & " and (mAdressen.AdressenId in (" & strAdrGru1der2 & ")"
            If RbListeGeburtstag.Checked And CbFrau.Checked Then
                sArtText = sArtText & " and (mAdressen.AdressenId in (" & strAdrGru1der2 & ")"
            End If
        Else
            ' A placeholder left operand, so the following "or" or "and not" clauses of groups 2
            ' and 3 still form valid SQL when group 1 produced no ids.
            sADRText = sADRText & " and (mAdressen.AdressenId = 0 "
            If RbListeGeburtstag.Checked And CbFrau.Checked Then
                sArtText = sArtText & " and (mAdressen.AdressenId = 0 "
            End If
        End If
        ' Rboder1 joins group 2 with "or"; otherwise "and not" is used. For example, group 1
        ' "3,7", group 2 "7" and "and not" give "in (3,7)and not … in (7)", which keeps only id 3.
        If strAdrGru2der2.Trim <> "" Then
            If Rboder1.Checked Then
                sADRText = sADRText & "or mAdressen.AdressenId in (" & strAdrGru2der2 & ")"
            Else
                sADRText = sADRText & "and not mAdressen.AdressenId in (" & strAdrGru2der2 & ")"
            End If
            If RbListeGeburtstag.Checked And CbFrau.Checked Then
                If Rboder1.Checked Then
                    sArtText = sArtText & "or mAdressen.AdressenId in (" & strAdrGru2der2 & ")"
                Else
                    sArtText = sArtText & "and not mAdressen.AdressenId in (" & strAdrGru2der2 & ")"
                End If
            End If
        End If
        ' Group 3 is joined with Rboder2 in the same way. SQL evaluates AND before OR, so "g1 or
        ' g2 and not g3" means g1 or (g2 and not g3).
        If strAdrGru3der2.Trim <> "" Then
            If Rboder2.Checked Then
                sADRText = sADRText & "or mAdressen.AdressenId in (" & strAdrGru3der2 & ")"
            Else
                sADRText = sADRText & "and not mAdressen.AdressenId in (" & strAdrGru3der2 & ")"
            End If
            If RbListeGeburtstag.Checked And CbFrau.Checked Then
                If Rboder2.Checked Then
                    sArtText = sArtText & "or mAdressen.AdressenId in (" & strAdrGru3der2 & ")"
                Else
                    sArtText = sArtText & "and not mAdressen.AdressenId in (" & strAdrGru3der2 & ")"
                End If
            End If
        End If
        sADRText = sADRText & ")"
        If RbListeGeburtstag.Checked And CbFrau.Checked Then
            sArtText = sArtText & ")"
            ' For the partner birthday list, the own-birthday and partner selects are combined
            ' into one result.
            sADRText = sADRText & " union " & sArtText
        End If

        ' Birthday lists order by the MMDD Sort column, then by the full date; the union variant
        ' uses its common GEBURI alias. All other lists order by the chosen mAdressen column.
        If RbListeGeburtstag.Checked And CbFrau.Checked Then
            sADRText &= " Order By Sort, GEBURI"
        ElseIf RbListeGeburtstag.Checked Then
            sADRText &= " Order By Sort, Geburtstag"
        Else
            sADRText &= " Order By mAdressen." & sSortierung
        End If

        ' A fresh command without parameters, since every value of the final query is written into
        ' its text.
        mycom = New SqlCommand
        mycom.CommandText = sADRText
        mycom.Connection = mycon
        mycom.CommandType = CommandType.Text

        Try
            daArtikel.SelectCommand = mycom
            daArtikel.Fill(dsArtikel, "AdrPrint")
        Catch sqlex As SqlException

            MsgBox("Fehler beim Einlesen der Adressen :" & sqlex.Message)
            mycon.Close()
            Exit Sub
        End Try
        daArtikel.Dispose()

        mycom.Dispose()
        mycon.Close()

        Dim rptLLDef As String = ""
        Dim sListText As String = ""
        ' The label dialog receives the data, the SQL and the sort column. It opens before the
        ' row-count check, so it also opens for an empty result.
        If RbListeEtiketten.Checked Then
            Dim viewForm2 As New FrmAusStaAdrEti() With {.TopMost = True, .DsAuswertung = dsArtikel, .strSQL = sADRText, .SortType = sSortierung}
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            viewForm2.ShowDialog(Me)
            viewForm2.Dispose()
            Exit Sub
        ElseIf dsArtikel.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        Else
            ' Each list type maps to its report file through GetAuswertung. The "_Ap" variants are
            ' used when contact persons are included.
            If RbListeTelefon.Checked Then
                If CbmitAnsprechpersonen.Checked Then
                    rptLLDef = GetAuswertung("adr1_Ap.lst", False)
                Else
                    rptLLDef = GetAuswertung("adr1.lst", False)
                End If
                sListText = "Telefonliste"
            ElseIf RbListeAdressen.Checked Then
                If CbmitAnsprechpersonen.Checked Then
                    rptLLDef = GetAuswertung("adr2_Ap.lst", False)
                Else
                    rptLLDef = GetAuswertung("adr2.lst", False)
                End If
                sListText = "Adressliste"
            ElseIf RbListeAdrUA.Checked Then
                rptLLDef = GetAuswertung("adr2UA.lst", False)
                sListText = "Adressliste-mit Unteradressen"
            ElseIf RbListeDetail.Checked Then
                If CbmitAnsprechpersonen.Checked Then
                    rptLLDef = GetAuswertung("adr3_Ap.lst", False)
                Else
                    rptLLDef = GetAuswertung("adr3.lst", False)
                End If
                sListText = "Detailliste"
            ElseIf RbListeSteuerkunden.Checked Then
                rptLLDef = GetAuswertung("adr4.lst", False)
                sListText = "Steuerkundenliste"
            ElseIf RbListeSteuerkunden2.Checked Then
                rptLLDef = GetAuswertung("adr4K.lst", False)
                sListText = "Steuerkundenliste kurz"
            ElseIf RbListeGeburtstag.Checked Then
                If RbListeGeburtstag.Checked And CbFrau.Checked Then
                    rptLLDef = GetAuswertung("adr5mitFrau.lst", False)
                    sListText = "Geburtstagsliste mit Partner"
                Else
                    rptLLDef = GetAuswertung("adr5.lst", False)
                    sListText = "Geburtstagsliste"
                End If
            End If
        End If

        Dim strGruDetail As String
        ' Design mode continues even when the report file does not exist; otherwise a missing file
        ' ends the run with a message.
        If System.IO.File.Exists(rptLLDef) Or conBearb Then
            ' From here, the strAdrGru fields hold the readable group text for the report header,
            ' no longer the fixed-position strings.
            strAdrGru = AdressGruppenAnzeige()
            strAdrGru2 = AdressGruppenAnzeige2()
            strAdrGru3 = AdressGruppenAnzeige3()

            ' Only the detail and tax-customer lists get the AdressenGruppenLang column filled.
            ' Every query selects it as an empty placeholder so this assignment has a column to
            ' write to.
            If RbListeDetail.Checked Or RbListeSteuerkunden.Checked Then
                For Each row As DataRow In dsArtikel.Tables(0).Rows
                    strGruDetail = If(IsDBNull(row.Item("AdressenGruppen")), "", CStr(row.Item("AdressenGruppen")))
                    row.Item("AdressenGruppenLang") = LesenAdressenGruppen(strGruDetail, False)
                Next
            End If

            ' Thirteen name/value pairs are passed to the report as fields. The "undoder" labels
            ' follow Rbundnicht1 and Rbundnicht2, while the SQL above follows Rboder1 and Rboder2.
            Dim strF(12), strW(12) As String
            strF(0) = "strZeile1" : strW(0) = gFirmaName
            strF(1) = "strZeile2" : strW(1) = "Stammdaten - Adressen - " & sListText
            strF(2) = "strZeile3" : strW(2) = ""
            strF(3) = "Kriterien" : strW(3) = sKriterien
            strF(4) = "Anzahl" : strW(4) = dsArtikel.Tables(0).Rows.Count
            strF(5) = "AdressGruppen" : strW(5) = strAdrGru
            strF(6) = "AdressGruppen2" : strW(6) = strAdrGru2
            strF(7) = "AdressGruppen3" : strW(7) = strAdrGru3
            strF(8) = "undoder1" : If Rbundnicht1.Checked Then strW(8) = "und nicht" Else strW(8) = "oder"
            strF(9) = "undoder2" : If Rbundnicht2.Checked Then strW(9) = "und nicht" Else strW(9) = "oder"
            strF(10) = "Gruppen" : strW(10) = sGruppenText
            strF(11) = "Sort" : strW(11) = sSortierung
            strF(12) = "Typ" : strW(12) = sListText

            ' Design mode hands the data straight to AuswertungLLGo and returns without creating a
            ' viewer.
            If conBearb Then
                AuswertungLLGo(rptLLDef, dsArtikel, strF, strW, conBearb, CbDirekt.Checked, "List", Nothing, "", "")
                Exit Sub
            Else
                gWindowsStateParent = WindowState
                ' The viewer becomes an MDI child of the same parent and receives the chosen
                ' printer route, export format and this form's caption.
                viewForm = New Common.FrmViewControlLL(rptLLDef, dsArtikel, strF, strW, conBearb, CbDirekt.Checked, Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
                ' For direct printing or export, the viewer is closed right away instead of being
                ' shown.
                If CbDirekt.Checked Or CmbExport.Text <> "" Then
                    viewForm.Close()
                Else
                    viewForm.Show()
                    Try
                        ' Tells the IFormAction ancestor found by GetMIDParent about the new
                        ' window, passing the report path.
                        GetMIDParent(Me.Parent).MdiFensterDarstellen(rptLLDef)
                    Catch ax As AccessViolationException
                        MsgBox(ax.Message, MsgBoxStyle.Information, "SIEMI")
                    End Try
                End If
            End If
        Else
            MsgBox("Auswertung " & rptLLDef & " nicht vorhanden!", MsgBoxStyle.Critical, "TAX SOFTware")
        End If
    End Sub

    ''' <summary>
    ''' Fills the printer combo and selects gDruckerSIEMI. If that name is empty, it first becomes
    ''' the default printer. If it is not among the installed printers, the default printer is taken
    ''' and the list is rebuilt. If that also fails, the first printer is selected. An empty printer
    ''' list leaves no selection.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        Dim PrinterName As String
        Dim PD As New Printing.PrintDocument
        If gDruckerSIEMI = "" Then
            gDruckerSIEMI = PD.PrinterSettings.PrinterName
        End If
        ComboInstalledPrinters.Items.Clear()
        For i As Integer = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            PrinterName = Printing.PrinterSettings.InstalledPrinters.Item(i)
            ComboInstalledPrinters.Items.Add(PrinterName)
            If PrinterName = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i
        Next
        If ComboInstalledPrinters.SelectedIndex < 0 Then
            gDruckerSIEMI = PD.PrinterSettings.PrinterName
            ComboInstalledPrinters.Items.Clear()
            For i As Integer = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
                PrinterName = Printing.PrinterSettings.InstalledPrinters.Item(i)
                ComboInstalledPrinters.Items.Add(PrinterName)
                If PrinterName = gDruckerSIEMI Then ComboInstalledPrinters.SelectedIndex = i
            Next
            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the global printer name in step with every selection, including those made by
    ''' PopulateInstalledPrintersCombo.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim
    End Sub

    ''' <summary>
    ''' Selects the whole text when any of these fields enters edit mode. The call is late-bound on
    ''' sender, so every handled control must have a selectAll method.
    ''' </summary>
    Private Sub On_AfterExitEditMode(sender As Object, e As EventArgs) Handles CmbBisAdr.AfterEnterEditMode, CmbVonAdr.AfterEnterEditMode, CmbUACode.AfterEnterEditMode, TxtSucheOrt.AfterEnterEditMode, TxtSuchePLZ.AfterEnterEditMode
        sender.selectAll()
    End Sub

    ''' <summary>
    ''' Empty text with addresses available, or text that matches no entry, shows a message and
    ''' returns focus. A matching entry has its display text written back into the box.
    ''' </summary>
    Private Sub CmbVonAdr_Leave(sender As Object, e As EventArgs) Handles CmbVonAdr.Leave
        If CmbVonAdr.Text = "" Then
            If CmbVonAdr.Items.Count > 0 Then
                MsgBox("Bitte von Adresse wählen!", MsgBoxStyle.Critical, gSoftwareText)
                CmbVonAdr.Focus()
            End If
        ElseIf CmbVonAdr.SelectedIndex < 0 Then
            MsgBox("Von Adresse nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
            CmbVonAdr.Focus()
        Else
            CmbVonAdr.Text = CmbVonAdr.Items(CmbVonAdr.SelectedIndex).DisplayText
            CmbVonAdr.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Same checks as CmbVonAdr_Leave, applied to the to-address box.
    ''' </summary>
    Private Sub CmbBisPro_Leave(sender As Object, e As EventArgs) Handles CmbBisAdr.Leave
        If CmbBisAdr.Text = "" Then
            If CmbBisAdr.Items.Count > 0 Then
                MsgBox("Bitte bis Adresse wählen!", MsgBoxStyle.Critical, gSoftwareText)
                CmbBisAdr.Focus()
            End If
        ElseIf CmbBisAdr.SelectedIndex < 0 Then
            MsgBox("Bis Adresse nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
            CmbBisAdr.Focus()
        Else
            CmbBisAdr.Text = CmbBisAdr.Items(CmbBisAdr.SelectedIndex).DisplayText
            CmbBisAdr.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub
    Private Sub CmbUACode_Leave(sender As Object, e As EventArgs) Handles CmbUACode.Leave
        If CmbUACode.Text = "" Then
            ' Clearing the text selects the leading empty entry added by PopulateUACode, which
            ' means no sub-address filter.
            CmbUACode.SelectedIndex = 0
        ElseIf CmbUACode.SelectedIndex < 0 Then
            MsgBox("Unteradressencode nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
            CmbUACode.Focus()
        Else
            CmbUACode.Text = CmbUACode.Items(CmbUACode.SelectedIndex).DisplayText
            CmbUACode.Refresh()
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Sorting is offered only for the telephone, address, detail and tax-customer lists, and
    ''' contact persons only for the first three of those. The partner option appears only for the
    ''' birthday list, and the "only with sub-addresses" option only for the sub-address list.
    ''' </summary>
    Private Sub WahlListeChanged(sender As Object, e As EventArgs) Handles RbListeTelefon.CheckedChanged, RbListeAdressen.CheckedChanged, RbListeDetail.CheckedChanged, RbListeSteuerkunden.CheckedChanged, RbListeSteuerkunden2.CheckedChanged, RbListeEtiketten.CheckedChanged, RbListeAdrUA.CheckedChanged, RbListeGeburtstag.CheckedChanged
        If RbListeTelefon.Checked Or RbListeAdressen.Checked Or RbListeDetail.Checked Or RbListeSteuerkunden.Checked Then
            If RbListeTelefon.Checked Or RbListeAdressen.Checked Or RbListeDetail.Checked Then
                GbSort.Visible = True
                CbmitAnsprechpersonen.Visible = True
            Else
                GbSort.Visible = True
                CbmitAnsprechpersonen.Visible = False
            End If
        Else
            GbSort.Visible = False
            CbmitAnsprechpersonen.Visible = False
        End If
        If RbListeGeburtstag.Checked Then
            CbFrau.Visible = True
        Else
            CbFrau.Visible = False
        End If
        If RbListeAdrUA.Checked Then
            CbnurMitUAdr.Visible = True
        Else
            CbnurMitUAdr.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Tells the IFormAction ancestor of the MDI parent that this window, identified by its
    ''' caption, has closed.
    ''' </summary>
    Private Sub FrmAusStaAdr_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ax As NotImplementedException
            MsgBox(ax.Message, MsgBoxStyle.Information, gSoftwareText)
        End Try
    End Sub

    Private Sub ComboInstalledPrinters_Leave(sender As Object, e As EventArgs) Handles ComboInstalledPrinters.Leave
        ' Empty text reloads the combo, which reselects gDruckerSIEMI or the default printer. Text
        ' that matches no printer shows a message, beeps and keeps focus; a match gets the entry's
        ' display text written back.
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            Call PopulateInstalledPrintersCombo()
        Else
            If ComboInstalledPrinters.SelectedIndex < 0 Then
                If ComboInstalledPrinters.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                    Beep()
                    ComboInstalledPrinters.Focus()
                End If
            Else
                ComboInstalledPrinters.Text = ComboInstalledPrinters.Items(ComboInstalledPrinters.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub

    Private Sub FrmAusStaAdr_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' Opens the help topic named after the form plus "rpt.htm" in the help file HilfeDatei.
        Dim strHilfe As String = Me.Name & "rpt.htm"
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHilfe)

    End Sub
    Private Sub On_leave(sender As Object, e As EventArgs) Handles TxtSuchePLZ.Leave, TxtSucheOrt.Leave
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Walks up the parent chain recursively. The result comes from the top of the chain: a match
    ''' lower down is replaced by whatever the recursive call returns, so the result is Nothing
    ''' unless the outermost control implements IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ctrl As Control) As IFormAction
        Dim returnForm As IFormAction
        returnForm = Nothing

        If TypeOf ctrl Is IFormAction Then
            returnForm = CType(ctrl, IFormAction)
        End If

        If Not ctrl.Parent Is Nothing Then
            returnForm = GetMIDParent(ctrl.Parent)
        End If

        Return returnForm

    End Function


End Class
