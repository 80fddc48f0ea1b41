Imports System.IO
Imports System.Text
Imports ExpTreeLib
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common

''' <summary>
''' Export form for address data. The user picks a search-key range, up to three address-group
''' filters, optional free SQL conditions and an optional contact-person code. The OK button turns
''' these choices into one list of address ids and writes the matching rows as separator-delimited
''' text. Settings are read from the registry on load and written back on close, and they can also
''' be saved to and restored from mFunktionen as a named "¦"-separated string.
''' </summary>
Public Class FrmAdressenExport
    ''' <summary>
    ''' Scratch SQL text shared by the populate and group-reading methods. BtnOK_Click and
    ''' BtnSaveFunk_Click each declare a local of the same name, which hides this field inside those
    ''' methods.
    ''' </summary>
    Private strSQL As String
    ''' <summary>
    ''' Group-selection string for the first group list, in the positional format built by
    ''' AdressGruppenZuString. It is rebuilt from LbAdressgruppen each time the group dialog opens
    ''' and replaced by the dialog's result on OK. The fields for lists 2 and 3 follow the same
    ''' pattern.
    ''' </summary>
    Private strAdrGru As String
    Private strAdrGru2 As String
    Private strAdrGru3 As String

    ''' <summary>
    ''' Restores the saved settings and window geometry from the registry, or applies defaults, and
    ''' then fills the two address combos and the contact-code combo. All three fills must run
    ''' before the first focus call, because the address combos get their default selections inside
    ''' the populate methods.
    ''' </summary>
    Private Sub FrmAdressenExport_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim intLeft, intTop, intWidth, intHeight, intWindowState As Integer
        Dim strSoftware, strPfadReg As String

        strSoftware = gSoftware
        strPfadReg = gPfadReg

        ' From here on, any runtime error jumps to the defaults block, for example a registry
        ' value that is missing or can't be converted. The defaults block is also reached by
        ' falling through when the second registry check fails.
        On Error GoTo ErrorHandler

        ' When no settings exist under the SIEMI2023 name, the lookup switches to the alternative
        ' software name and registry path held in gSoftwareVV and gPfadRegVV.
        If Not FuncRegistry("CurrentUser", "ExtrasAdressenExport", "Pfad", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "ExtrasAdressenExport", "Pfad", strSoftware) Then
            Dim rkRegistry As RegistryKey

            ' The key is opened under whichever path was chosen above. The flags below are stored
            ' by the Closing handler as 1 or 0, so any value other than 1 selects the second
            ' option of each pair.
            rkRegistry = Registry.CurrentUser.OpenSubKey(strPfadReg & "ExtrasAdressenExport", True)
            TxtFileName.Text = rkRegistry.GetValue("Pfad")
            TxtDateiName.Text = rkRegistry.GetValue("DateiName")
            TxtTrennZ.Text = rkRegistry.GetValue("Trennzeichen")
            If rkRegistry.GetValue("Adresse") = 1 Then
                RbAdresse.Checked = True
            Else
                RbDetail.Checked = True
            End If
            If rkRegistry.GetValue("Excel") = 1 Then
                RbExcel.Checked = True
            Else
                RbAscii.Checked = True
            End If
            If rkRegistry.GetValue("Zusatz") = 1 Then
                CbZusatz.Checked = True
            Else
                CbZusatz.Checked = False
            End If
            ' Geometry is only held in locals here. The Fenster block applies it, so the registry
            ' path and the defaults path share one piece of code.
            intLeft = rkRegistry.GetValue("Left")
            intTop = rkRegistry.GetValue("Top")
            intWidth = rkRegistry.GetValue("Width")
            intHeight = rkRegistry.GetValue("Height")
            intWindowState = rkRegistry.GetValue("WindowState")
            If rkRegistry.GetValue("Adressgruppen1oder") = 1 Then
                CbAdressgruppen1oder.Checked = True
            Else
                CbAdressgruppen1oder.Checked = False
            End If
            If rkRegistry.GetValue("Adressgruppen2oder") = 1 Then
                CbAdressgruppen2oder.Checked = True
            Else
                CbAdressgruppen2oder.Checked = False
            End If
            If rkRegistry.GetValue("Adressgruppen3oder") = 1 Then
                CbAdressgruppen3oder.Checked = True
            Else
                CbAdressgruppen3oder.Checked = False
            End If
            rkRegistry = Nothing
            ' Jumps past the defaults block so that the values just read are not overwritten.
            GoTo Fenster
        End If

' Default settings: the current working directory as export folder, plain address columns, ASCII
' output, ";" as separator, and a 900×600 window at 0,0.
ErrorHandler:
        TxtFileName.Text = Directory.GetCurrentDirectory()
        CbZusatz.Checked = False
        RbAdresse.Checked = True
        RbAscii.Checked = True
        TxtTrennZ.Text = ";"
        intLeft = 0
        intTop = 0
        intWidth = 900
        intHeight = 600
        ' 2 maps to FormWindowState.Normal in the Select below.
        intWindowState = 2

Fenster:
        Me.Left = intLeft
        Me.Top = intTop
        Me.Width = intWidth
        Me.Height = intHeight
        ' The numbering 0 = Maximized, 1 = Minimized and 2 = Normal matches what the Closing
        ' handler writes. Unknown values fall back to Normal.
        Select Case intWindowState
            Case 0
                Me.WindowState = FormWindowState.Maximized
            Case 1
                Me.WindowState = FormWindowState.Minimized
            Case 2
                Me.WindowState = FormWindowState.Normal
            Case Else
                Me.WindowState = FormWindowState.Normal
        End Select

        TxtBez.Text = ""

        ' The four array entries are passed as alpha, red, green and blue, in the order of the
        ' Color.FromArgb(a, r, g, b) overload.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        PopulateVonAdressen()
        PopulateBisAdressen()
        PopulateAnsprechpersonenCode()

        CmbVonAdr.Focus()
    End Sub

    ''' <summary>
    ''' Persists the current settings and window geometry under gPfadReg. Next time, the Load
    ''' handler finds them there under the current software name. The group lists, the SQL
    ''' conditions, CbMitGesp and the Rboder choices are not part of what is saved here.
    ''' </summary>
    Private Sub FrmAdressenExport_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim rkRegistry As RegistryKey

        ' A blank separator is normalised to ";" before saving, so the next load never restores an
        ' empty separator.
        If TxtTrennZ.Text.Trim.Length = 0 Then TxtTrennZ.Text = ";"

        ' Always writes to gPfadReg, even when Load read from the alternative path.
        rkRegistry = Registry.CurrentUser.OpenSubKey(gPfadReg & "ExtrasAdressenExport", True)
        rkRegistry.SetValue("Pfad", TxtFileName.Text)
        rkRegistry.SetValue("DateiName", TxtDateiName.Text)
        rkRegistry.SetValue("Trennzeichen", TxtTrennZ.Text)
        If RbAdresse.Checked Then
            rkRegistry.SetValue("Adresse", 1)
        Else
            rkRegistry.SetValue("Adresse", 0)
        End If
        If RbExcel.Checked Then
            rkRegistry.SetValue("Excel", 1)
        Else
            rkRegistry.SetValue("Excel", 0)
        End If
        If CbZusatz.Checked Then
            rkRegistry.SetValue("Zusatz", 1)
        Else
            rkRegistry.SetValue("Zusatz", 0)
        End If
        ' Top, Left, Width and Height are saved as they are at closing time, including a minimized
        ' or maximized state.
        rkRegistry.SetValue("Top", Me.Top)
        rkRegistry.SetValue("Left", Me.Left)
        rkRegistry.SetValue("Width", Me.Width)
        rkRegistry.SetValue("Height", Me.Height)

        ' Uses the same 0/1/2 numbering that the Load handler maps back.
        If Me.WindowState = FormWindowState.Maximized Then
            rkRegistry.SetValue("WindowState", 0)
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            rkRegistry.SetValue("WindowState", 1)
        ElseIf Me.WindowState = FormWindowState.Normal Then
            rkRegistry.SetValue("WindowState", 2)
        End If

        If CbAdressgruppen1oder.Checked Then
            rkRegistry.SetValue("Adressgruppen1oder", 1)
        Else
            rkRegistry.SetValue("Adressgruppen1oder", 0)
        End If
        If CbAdressgruppen2oder.Checked Then
            rkRegistry.SetValue("Adressgruppen2oder", 1)
        Else
            rkRegistry.SetValue("Adressgruppen2oder", 0)
        End If
        If CbAdressgruppen3oder.Checked Then
            rkRegistry.SetValue("Adressgruppen3oder", 1)
        Else
            rkRegistry.SetValue("Adressgruppen3oder", 0)
        End If
    End Sub

#Region "PopulateAdressen"

    ''' <summary>
    ''' Fills the "from" combo with all search keys of the current firm, sorted ascending, and
    ''' preselects the first one.
    ''' </summary>
    Public Sub PopulateVonAdressen()
        Try
            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL += " FirmaId= " & gFirma
            strSQL += " order by Suchschluessel asc"
            ' The connection string can't be reassigned while the connection is open, so an open
            ' connection is closed first.
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            Dim adpAdressen = New SqlClient.SqlDataAdapter(strSQL, SqlConnection1)
            Dim dstAdressen = New DataSet

            adpAdressen.Fill(dstAdressen, "mAdressen")
            CmbVonAdr.DataSource = dstAdressen
            ' The DisplayMember carries the table name because the DataSource is the whole DataSet
            ' rather than the table.
            CmbVonAdr.DisplayMember = "mAdressen.Suchschluessel"
            CmbVonAdr.ValueMember = "Suchschluessel"
            If CmbVonAdr.Items.Count > 0 Then
                CmbVonAdr.SelectedIndex = 0
            End If

            SqlConnection1.Close()
        Catch SqlexError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & SqlexError.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

    ''' <summary>
    ''' Same query as PopulateVonAdressen, but it preselects the last key. With the first key in the
    ''' "from" combo and the last key here, the default range covers every address of the firm.
    ''' </summary>
    Public Sub PopulateBisAdressen()
        Try
            strSQL = "SELECT Suchschluessel, AdressenId, FirmaId FROM mAdressen WHERE"
            strSQL += " FirmaId= " & gFirma
            strSQL += " order by Suchschluessel asc"
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()

            SqlConnection1.ConnectionString = myConnectionString
            SqlConnection1.Open()

            Dim adpAdressen = New SqlClient.SqlDataAdapter(strSQL, SqlConnection1)
            Dim dstAdressen = New DataSet

            adpAdressen.Fill(dstAdressen, "mAdressen")
            CmbBisAdr.DataSource = dstAdressen
            CmbBisAdr.DisplayMember = "mAdressen.Suchschluessel"
            CmbBisAdr.ValueMember = "Suchschluessel"
            If CmbBisAdr.Items.Count > 0 Then
                CmbBisAdr.SelectedIndex = CmbBisAdr.Items.Count - 1
            End If

            SqlConnection1.Close()
        Catch SqlexError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Adressen: " & SqlexError.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub

#End Region

#Region " Adressgruppen "

    ''' <summary>
    ''' Opens FrmAdressgruppen for the first group list. On OK, the list is rebuilt from the string
    ''' the dialog returns. If the dialog is cancelled, the list stays as it was.
    ''' </summary>
    Private Sub BtnAdrGru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdrGru.Click
        Dim frmNewF As FrmAdressgruppen

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' The current list is converted back into the positional string before the dialog opens,
        ' so the dialog starts from what is shown now, not from an older selection.
        strAdrGru = AdressGruppenZuString()

        ' Neue Objekt Instanz neu erstellen
        frmNewF = New FrmAdressgruppen
        frmNewF.strPAdrgru = strAdrGru
        frmNewF.strPSuchschluessel = ""

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Instanz als Dialog öffnen 
        If frmNewF.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The dialog hands back a string in the same format as the one passed in, and
            ' AdressGruppenLesen turns it into list entries again.
            strAdrGru = frmNewF.strPAdrgru
            AdressGruppenLesen(strAdrGru)
            LbAdressgruppen.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-line caption from the list entries. Each entry is "Code" + Tab +
    ''' "Beschreibung", and Mid from position 5 skips a three-character code and the tab. For
    ''' example, "05A" + Tab + "Kunden" and "07B" + Tab + "Lieferanten" give "Adressgruppe(n):
    ''' Kunden / Lieferanten".
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String
        Dim strGruppe As String
        Dim intX As Integer

        strGruppe = ""

        If LbAdressgruppen.Items.Count > 0 Then
            Dim CurrentItem As String
            For intX = 0 To LbAdressgruppen.Items.Count - 1
                CurrentItem = LbAdressgruppen.Items(intX)
                If strGruppe.Length > 0 Then
                    strGruppe = strGruppe & " / " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                Else
                    strGruppe = strGruppe & "Adressgruppe(n): " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                End If
            Next
        End If

        AdressGruppenAnzeige = strGruppe
    End Function

    ''' <summary>
    ''' Converts a group-selection string into rows of LbAdressgruppen. An empty string is first
    ''' replaced by the empty pattern from LeereAdressgruppe. AdressGruppenReturn turns the pattern
    ''' into the contents of an SQL IN list. When that list is empty, the list box is just cleared.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)
        Dim cnnAdrGru As New SqlClient.SqlConnection
        Dim cmdAdrGru As New SqlClient.SqlCommand
        Dim dtrAdrGru As SqlClient.SqlDataReader
        Dim strAG As String
        Dim sText As String

        strAG = ""

        If strAdressGruppen = "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If

        If Not strAdressGruppen = "" Then
            strAG = AdressGruppenReturn(strAdressGruppen.Trim)
        End If

        If Not strAG = "" Then
            ' Uebergabe Adressgruppenanfrage
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            ' The result of AdressGruppenReturn is inserted verbatim between the parentheses, so
            ' it must already be a valid comma-separated list of code literals.
            strSQL += "FirmaID = " & gFirma & " and Code In (" & strAG & ") Order By Code"

            cnnAdrGru.ConnectionString = myConnectionString
            cnnAdrGru.Open()
            ' Open is outside the Try, so a failure to connect is not handled here. Only errors
            ' from executing and reading the query are shown in a message box.
            Try
                cmdAdrGru.Connection = cnnAdrGru
                cmdAdrGru.CommandText = strSQL
                dtrAdrGru = cmdAdrGru.ExecuteReader
                ' The list is cleared only after ExecuteReader succeeds, so a query that fails
                ' leaves the previous entries in place.
                LbAdressgruppen.Items.Clear()
                Do While dtrAdrGru.Read
                    ' Each entry is stored as Code, Tab, Beschreibung. AdressGruppenZuString later
                    ' reads the position from the first two characters and the value from the
                    ' third, and the Anzeige functions read the text after the tab.
                    sText = dtrAdrGru.GetString(1)
                    sText = sText & Chr(9)
                    sText = sText & dtrAdrGru.GetString(2)
                    LbAdressgruppen.Items.Add(sText)
                Loop
                dtrAdrGru.Close()
            Catch sqlexError As SqlClient.SqlException
                MsgBox(sqlexError.Message)
            Finally
                ' The connection is closed in every case, even when the query fails.
                cnnAdrGru.Close()
            End Try
        Else
            LbAdressgruppen.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the positional group string from the list. Starting from the empty pattern, each
    ''' entry writes its third character at the 1-based position given by its first two characters,
    ''' keeping the other characters of a 60-character string.
    ''' </summary>
    Private Function AdressGruppenZuString() As String
        Dim strZwa As String
        Dim intLaenge As Integer
        Dim strNum As String

        strZwa = LeereAdressgruppe()

        intLaenge = 0
        strNum = ""

        If LbAdressgruppen.Items.Count > 0 Then
            Dim intY As Integer
            For intY = 0 To LbAdressgruppen.Items.Count - 1
                If Not LbAdressgruppen.Items(intY) = "" Then
                    ' Example: the entry "05A" + Tab + "Kunden" gives intLaenge = 5 and strNum =
                    ' "A". The line below then keeps characters 1–4, puts "A" at position 5 and
                    ' appends the last 55 characters, so the length stays 60.
                    intLaenge = CInt(Strings.Left(LbAdressgruppen.Items(intY), 2))
                    strNum = Mid(LbAdressgruppen.Items(intY), 3, 1)
                End If
                ' An empty entry leaves intLaenge and strNum as they were, so the previous entry's
                ' character is written again at the same position.
                strZwa = Strings.Left(strZwa, intLaenge - 1) & strNum & Strings.Right(strZwa, 60 - intLaenge)
            Next
        End If

        AdressGruppenZuString = strZwa
    End Function

    ''' <summary>
    ''' Same flow as BtnAdrGru_Click, for the second group list, using strAdrGru2 and the functions
    ''' with suffix 2.
    ''' </summary>
    Private Sub BtnAdrGru2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdrGru2.Click
        Dim frmNewF As FrmAdressgruppen

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        strAdrGru2 = AdressGruppenZuString2()

        ' Neue Objekt Instanz neu erstellen
        frmNewF = New FrmAdressgruppen
        frmNewF.strPAdrgru = strAdrGru2
        frmNewF.strPSuchschluessel = ""

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Instanz als Dialog öffnen 
        If frmNewF.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAdrGru2 = frmNewF.strPAdrgru
            AdressGruppenLesen2(strAdrGru2)
            LbAdressgruppen2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Caption builder for the second group list. It works the same way as AdressGruppenAnzeige.
    ''' </summary>
    Private Function AdressGruppenAnzeige2() As String
        Dim strGruppe As String
        Dim intX As Integer

        strGruppe = ""

        If LbAdressgruppen2.Items.Count > 0 Then
            Dim CurrentItem As String
            For intX = 0 To LbAdressgruppen2.Items.Count - 1
                CurrentItem = LbAdressgruppen2.Items(intX)
                If strGruppe.Length > 0 Then
                    strGruppe = strGruppe & " / " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                Else
                    strGruppe = strGruppe & "Adressgruppe(n): " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                End If
            Next
        End If

        AdressGruppenAnzeige2 = strGruppe
    End Function

    ''' <summary>
    ''' Reads the groups for the second list in the same way as AdressGruppenLesen, using the same
    ''' IN-list requirement on the result of AdressGruppenReturn.
    ''' </summary>
    Private Sub AdressGruppenLesen2(ByVal strAdressGruppen2 As String)
        Dim cnnAdrGru As New SqlClient.SqlConnection
        Dim cmdAdrGru As New SqlClient.SqlCommand
        Dim dtrAdrGru As SqlClient.SqlDataReader
        Dim strAG, sText As String

        strAG = ""

        If strAdressGruppen2 = "" Then
            strAdressGruppen2 = LeereAdressgruppe()
        End If

        If Not strAdressGruppen2 = "" Then
            strAG = AdressGruppenReturn(strAdressGruppen2.Trim)
        End If

        If Not strAG = "" Then
            ' Uebergabe Adressgruppenanfrage
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL += "FirmaID = " & gFirma & " and Code In (" & strAG & ") Order By Code"

            cnnAdrGru.ConnectionString = myConnectionString
            cnnAdrGru.Open()
            Try
                cmdAdrGru.Connection = cnnAdrGru
                cmdAdrGru.CommandText = strSQL
                dtrAdrGru = cmdAdrGru.ExecuteReader
                LbAdressgruppen2.Items.Clear()
                Do While dtrAdrGru.Read
                    sText = dtrAdrGru.GetString(1)
                    sText = sText & Chr(9)
                    sText = sText & dtrAdrGru.GetString(2)
                    LbAdressgruppen2.Items.Add(sText)
                Loop
                dtrAdrGru.Close()
            Catch sqlexError As SqlClient.SqlException
                MsgBox(sqlexError.Message)
            Finally
                cnnAdrGru.Close()
            End Try
        Else
            LbAdressgruppen2.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Positional string for the second list. With no entries, the loop doesn't run and the empty
    ''' pattern is returned unchanged.
    ''' </summary>
    Private Function AdressGruppenZuString2() As String
        Dim strZwa As String
        Dim intLaenge As Integer
        Dim strNum As String

        strZwa = LeereAdressgruppe()

        intLaenge = 0
        strNum = ""

        Dim intY As Integer
        For intY = 0 To LbAdressgruppen2.Items.Count - 1
            If Not LbAdressgruppen2.Items(intY) = "" Then
                intLaenge = CInt(Strings.Left(LbAdressgruppen2.Items(intY), 2))
                strNum = Mid(LbAdressgruppen2.Items(intY), 3, 1)
            End If
            strZwa = Strings.Left(strZwa, intLaenge - 1) & strNum & Strings.Right(strZwa, 60 - intLaenge)
        Next

        AdressGruppenZuString2 = strZwa
    End Function

    ''' <summary>
    ''' Same flow as BtnAdrGru_Click, for the third group list, using strAdrGru3 and the functions
    ''' with suffix 3.
    ''' </summary>
    Private Sub BtnAdrGru3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdrGru3.Click
        Dim frmNewF As FrmAdressgruppen

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        strAdrGru3 = AdressGruppenZuString3()

        ' Neue Objekt Instanz neu erstellen
        frmNewF = New FrmAdressgruppen
        frmNewF.strPAdrgru = strAdrGru3
        frmNewF.strPSuchschluessel = ""

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Instanz als Dialog öffnen 
        If frmNewF.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            strAdrGru3 = frmNewF.strPAdrgru
            AdressGruppenLesen3(strAdrGru3)
            LbAdressgruppen3.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Caption builder for the third group list. It works the same way as AdressGruppenAnzeige.
    ''' </summary>
    Private Function AdressGruppenAnzeige3() As String
        Dim strGruppe As String
        Dim intX As Integer

        strGruppe = ""

        If LbAdressgruppen3.Items.Count > 0 Then
            Dim CurrentItem As String
            For intX = 0 To LbAdressgruppen3.Items.Count - 1
                CurrentItem = LbAdressgruppen3.Items(intX)
                If strGruppe.Length > 0 Then
                    strGruppe = strGruppe & " / " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                Else
                    strGruppe = strGruppe & "Adressgruppe(n): " & Mid(CurrentItem, 5, CurrentItem.Length - 4)
                End If
            Next
        End If

        AdressGruppenAnzeige3 = strGruppe
    End Function

    ''' <summary>
    ''' Reads the groups for the third list in the same way as AdressGruppenLesen.
    ''' </summary>
    Private Sub AdressGruppenLesen3(ByVal strAdressGruppen3 As String)
        Dim cnnAdrGru As New SqlClient.SqlConnection
        Dim cmdAdrGru As New SqlClient.SqlCommand
        Dim dtrAdrGru As SqlClient.SqlDataReader
        Dim strAG, sText As String

        strAG = ""

        If strAdressGruppen3 = "" Then
            strAdressGruppen3 = LeereAdressgruppe()
        End If

        If Not strAdressGruppen3 = "" Then
            strAG = AdressGruppenReturn(strAdressGruppen3.Trim)
        End If

        If Not strAG = "" Then
            ' Uebergabe Adressgruppenanfrage
            strSQL = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            strSQL += "FirmaID = " & gFirma & " and Code In (" & strAG & ") Order By Code"

            cnnAdrGru.ConnectionString = myConnectionString
            cnnAdrGru.Open()
            Try
                cmdAdrGru.Connection = cnnAdrGru
                cmdAdrGru.CommandText = strSQL
                dtrAdrGru = cmdAdrGru.ExecuteReader
                LbAdressgruppen3.Items.Clear()
                Do While dtrAdrGru.Read
                    sText = dtrAdrGru.GetString(1)
                    sText = sText & Chr(9)
                    sText = sText & dtrAdrGru.GetString(2)
                    LbAdressgruppen3.Items.Add(sText)
                Loop
                dtrAdrGru.Close()
            Catch sqlexError As SqlClient.SqlException
                MsgBox(sqlexError.Message)
            Finally
                cnnAdrGru.Close()
            End Try
        Else
            LbAdressgruppen3.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Positional string for the third list. It is built the same way as in AdressGruppenZuString.
    ''' </summary>
    Private Function AdressGruppenZuString3() As String
        Dim strZwa As String
        Dim intLaenge As Integer
        Dim strNum As String

        strZwa = LeereAdressgruppe()

        intLaenge = 0
        strNum = ""

        Dim intY As Integer
        For intY = 0 To LbAdressgruppen3.Items.Count - 1
            If Not LbAdressgruppen3.Items(intY) = "" Then
                intLaenge = CInt(Strings.Left(LbAdressgruppen3.Items(intY), 2))
                strNum = Mid(LbAdressgruppen3.Items(intY), 3, 1)
            End If
            strZwa = Strings.Left(strZwa, intLaenge - 1) & strNum & Strings.Right(strZwa, 60 - intLaenge)
        Next

        AdressGruppenZuString3 = strZwa
    End Function

#End Region

    ''' <summary>
    ''' Runs the export. The steps are: validate the target file; collect the ids in the search-key
    ''' range; narrow them by the three group lists; intersect with the free SQL conditions; build
    ''' the header and the SELECT for address or detail columns; then write one separator-delimited
    ''' line per row. Each early exit closes the connection before returning.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim strSQL1, strSQL4, strZwa, strDatei As String
        Dim strAnzahl(20) As String
        Dim intAnzahlZusatzfelder(20) As Integer
        Dim sceSemik As Char
        Dim intFelder, intAnzahlFelder, intX, intY, intAnzahl As Short
        Dim bolStammdaten As Boolean = False
        Dim bolDon As Boolean
        Dim strCode As String = ""

        strCode = CmbCode.Text.Trim

        If TxtTrennZ.Text.Trim.Length = 0 Then
            TxtTrennZ.Text = ";"
        End If

        ' CChar keeps only the first character, so an entry such as "; " becomes ';'.
        sceSemik = CChar(TxtTrennZ.Text)

        ' Both the folder and the file name after FncText must be non-empty. Otherwise the export
        ' stops before any database access.
        If (TxtFileName.Text = "") Or (FncText(TxtDateiName.Text) = "") Then
            MsgBox("Bitte Speicherort und Dateiname angeben!", MsgBoxStyle.Information, "SIEMI Information")
            Exit Sub
        End If

        strDatei = TxtFileName.Text & "\" & FncText(TxtDateiName.Text)

        ' Only the extension differs between the two choices. The content written below is the
        ' same separator-delimited text in both cases.
        If RbExcel.Checked Then
            strDatei = strDatei & ".XLS"
        Else
            strDatei = strDatei & ".CSV"
        End If

        If File.Exists(strDatei) Then
            If MsgBox("Wollen Sie die Datei '" & strDatei & "' überschreiben?", MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.No Then Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        Dim adpDPE As New SqlClient.SqlDataAdapter
        Dim dstDPE As New DataSet
        Dim strDPE, strSQL As String
        Dim cnnDPE As SqlClient.SqlConnection
        Dim cmdDPE As SqlClient.SqlCommand
        Dim drDPE As SqlClient.SqlDataReader
        ' This local strAdrGru3 hides the form field of the same name, so the third group filter
        ' computed here does not change the dialog state kept in the field.
        Dim strVon, strBis, strAdrGru3 As String

        cnnDPE = New SqlClient.SqlConnection
        cnnDPE.ConnectionString = myConnectionString
        cnnDPE.Open()

        cmdDPE = New SqlClient.SqlCommand

        strVon = ""
        strBis = ""
        strAdrGru3 = ""
        strZwa = ""

        ' Range query on the search key only. The restriction to the current firm is applied
        ' later, in the final WHERE clause.
        strSQL = "SELECT AdressenId FROM mAdressen "
        strSQL = strSQL & " WHERE Suchschluessel >= @SuchschluesselVon AND Suchschluessel <= @SuchschluesselBis "

        Try
            cmdDPE.CommandText = strSQL
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text
            ' The range bounds are passed as parameters. Both bounds are inclusive, and the
            ' comparison follows the database's string collation.
            cmdDPE.Parameters.Add("@SuchschluesselVon", SqlDbType.VarChar, 50, "Suchschluessel").Value() = CmbVonAdr.Text.Trim
            cmdDPE.Parameters.Add("@SuchschluesselBis", SqlDbType.VarChar, 50, "Suchschluessel").Value() = CmbBisAdr.Text.Trim
            drDPE = cmdDPE.ExecuteReader
            ' Einlesen der Adressen zwischen Von Adresse und Bis Adresse
            strDPE = ""
            Do While drDPE.Read
                ' Builds a comma list of ids. For example, ids 12 and 15 give "12,15,", and the
                ' trailing comma is cut off below to give "12,15".
                If Not drDPE.IsDBNull(0) Then strDPE = strDPE & drDPE.GetInt32(0) & ","
            Loop
            If strDPE.Trim.Length > 0 Then
                strDPE = Strings.Left(strDPE, strDPE.Length - 1)
            Else
                ' An empty range ends the export here, with the reader and the connection closed.
                MsgBox("Keine Daten zu den gewählten Kriterien gefunden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                drDPE.Close()
                cnnDPE.Close()
                Exit Sub
            End If
            cmdDPE.Dispose()
            drDPE.Close()
        Catch sqlexError As SqlClient.SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & sqlexError.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            cnnDPE.Close()
            Exit Sub
        End Try

        ' Einlesen der Adressgruppen zu den gefundenen Adressen
        If LbAdressgruppen.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & strDPE & ")"
            cmdDPE.CommandText = strSQL
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text

            drDPE = cmdDPE.ExecuteReader

            Dim intAdress() As Integer
            Dim strGruppen() As String
            Dim intActualRow As Integer

            ' The arrays always keep one spare slot. After 2 rows, intAdress has length 3 and its
            ' last element is 0, with the matching strGruppen element Nothing. GruppenText
            ' receives the arrays with this trailing empty slot.
            ReDim Preserve intAdress(0)
            ReDim Preserve strGruppen(0)

            Do While drDPE.Read
                intAdress(intActualRow) = drDPE.Item("AdressenId")
                ' Addresses without any group get the empty pattern, so every array element that
                ' holds a row has a pattern string.
                strGruppen(intActualRow) = If(drDPE.IsDBNull(1), LeereAdressgruppe(), CStr(drDPE.Item("AdressenGruppen")))
                intActualRow = intActualRow + 1
                ReDim Preserve intAdress(intActualRow)
                ReDim Preserve strGruppen(intActualRow)
            Loop

            cmdDPE.Dispose()
            drDPE.Close()

            Dim strGruppe As String

            strGruppe = AdressGruppenZuString()

            ' Comparing a String with = Nothing treats Nothing as "", so this test requires a
            ' non-empty selection pattern. The And operators evaluate every operand.
            If Not intAdress Is Nothing And Not strGruppen Is Nothing And Not strGruppe = Nothing Then
                strVon = GruppenText(intAdress, strGruppen, strGruppe, CbAdressgruppen1oder.Checked)
            End If
        Else
            ' Without a first group filter, the whole range is the base set.
            strVon = strDPE
        End If

        ' The second group filter produces strBis. Below, it is either added with OR or excluded
        ' with AND NOT, depending on Rboder1.
        If LbAdressgruppen2.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & strDPE & ")"
            cmdDPE.CommandText = strSQL
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text

            drDPE = cmdDPE.ExecuteReader

            Dim intAdress() As Integer
            Dim strGruppen() As String
            Dim intActualRow As Integer

            ReDim Preserve intAdress(0)
            ReDim Preserve strGruppen(0)

            Do While drDPE.Read
                intAdress(intActualRow) = drDPE.Item("AdressenId")
                strGruppen(intActualRow) = If(drDPE.IsDBNull(1), LeereAdressgruppe(), CStr(drDPE.Item("AdressenGruppen")))
                intActualRow = intActualRow + 1
                ReDim Preserve intAdress(intActualRow)
                ReDim Preserve strGruppen(intActualRow)
            Loop

            cmdDPE.Dispose()
            drDPE.Close()

            Dim strGruppe As String

            strGruppe = AdressGruppenZuString2()

            If Not intAdress Is Nothing And Not strGruppen Is Nothing And Not strGruppe = Nothing Then
                strBis = GruppenText(intAdress, strGruppen, strGruppe, CbAdressgruppen2oder.Checked)
            End If
        Else
            ' No second filter means no extra clause for it in the final WHERE.
            strBis = ""
        End If

        ' The third group filter produces the local strAdrGru3, which is combined through Rboder2
        ' in the same way.
        If LbAdressgruppen3.Items.Count > 0 Then
            strSQL = "Select distinct AdressenId,AdressenGruppen From mAdressen where AdressenId in ( " & strDPE & ")"
            cmdDPE.CommandText = strSQL
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text

            drDPE = cmdDPE.ExecuteReader

            Dim intAdress() As Integer
            Dim strGruppen() As String
            Dim intActualRow As Integer

            ReDim Preserve intAdress(0)
            ReDim Preserve strGruppen(0)

            Do While drDPE.Read
                intAdress(intActualRow) = drDPE.Item("AdressenId")
                strGruppen(intActualRow) = If(drDPE.IsDBNull(1), LeereAdressgruppe(), CStr(drDPE.Item("AdressenGruppen")))
                intActualRow = intActualRow + 1
                ReDim Preserve intAdress(intActualRow)
                ReDim Preserve strGruppen(intActualRow)
            Loop

            cmdDPE.Dispose()
            drDPE.Close()

            Dim strGruppe As String

            strGruppe = AdressGruppenZuString3()

            If Not intAdress Is Nothing And Not strGruppen Is Nothing And Not strGruppe = Nothing Then
                strAdrGru3 = GruppenText(intAdress, strGruppen, strGruppe, CbAdressgruppen3oder.Checked)
            End If
        Else
            strAdrGru3 = ""
        End If

        ' An empty base set ends the export. This can only happen when the first group filter
        ' matched nothing.
        If strVon.Trim = "" Then
            MsgBox("Keine Einträge gefunden!", MsgBoxStyle.Information, "SIEMI Information")
            cnnDPE.Close()
            Exit Sub
        End If

        Dim sqlDataReader As SqlClient.SqlDataReader
        Dim sLine, strDetail As String

        ' All 20 extra-field slots are reset. Unused slots keep id 0 and an empty name, and an
        ' empty name produces the generic DetailN header below.
        For intX = 0 To 19
            strAnzahl(intX) = ""
            intAnzahlZusatzfelder(intX) = 0
        Next

        'Einlesen der Zusatzfelder
        If CbZusatz.Checked Then
            strSQL1 = "Select mAdressenZusatz.AdressenZusatzId, mAdressenZusatz.Bezeichnung From mAdressenZusatz order by mAdressenZusatz.Bezeichnung"
            Try
                intAnzahl = 0
                cmdDPE.CommandText = strSQL1
                cmdDPE.Connection = cnnDPE
                cmdDPE.CommandType = CommandType.Text
                sqlDataReader = cmdDPE.ExecuteReader
                While sqlDataReader.Read
                    intAnzahlZusatzfelder(intAnzahl) = sqlDataReader.GetInt32(0)
                    If Not sqlDataReader.IsDBNull(1) Then
                        strAnzahl(intAnzahl) = sqlDataReader.GetString(1)
                    Else
                        ' An extra field without a name is labelled by its slot number, for
                        ' example "Zusatz 3" for the third row.
                        strAnzahl(intAnzahl) = "Zusatz " & intAnzahl + 1
                    End If
                    intAnzahl = intAnzahl + 1
                End While
                sqlDataReader.Close()
                cmdDPE.Dispose()

            Catch sqlexException As SqlClient.SqlException
                MsgBox("Fehler beim Einlesen der Zusätze! " & sqlexException.Message, MsgBoxStyle.Information, "SIEMI Information")
                cnnDPE.Close()
                Exit Sub
            End Try
        End If

        intFelder = 0
        strZwa = ""
        strSQL1 = ""
        Dim strSQLArray(), strANDOR(), strAuf(), strZu() As String
        Dim I As Short

        ' -1 means "no free SQL conditions". With -1, bolDon stays unset and no intersection is
        ' added to the final query.
        intFelder = -1

        ' Each LbSQL entry is one condition, optionally preceded by OR or AND and optionally
        ' opening or closing a parenthesis. Each condition is run on its own to get an id list,
        ' and the lists are then recombined in the same boolean structure.
        If LbSQL.Items.Count > 0 Then
            intFelder = CShort(LbSQL.Items.Count - 1)
            bolDon = True

            ReDim strSQLArray(intFelder)
            ReDim strANDOR(intFelder)
            ReDim strAuf(intFelder)
            ReDim strZu(intFelder)

            For I = 0 To intFelder
                strSQL = Trim(LbSQL.Items(I))
                strZwa = ""

                Dim strWhereText As String

                strWhereText = strSQL.Trim
                ' The connector prefix is stored per entry. The first entry's connector is never
                ' used, because the recombination below skips it for index 0.
                If Mid(strWhereText, 1, 2) = "OR" Then
                    strANDOR(I) = "OR"
                    strSQL = Mid(strWhereText, 3, strWhereText.Length - 2)
                ElseIf Mid(strWhereText, 1, 3) = "AND" Then
                    strANDOR(I) = "AND"
                    strSQL = Mid(strWhereText, 4, strWhereText.Length - 3)
                End If

                strSQL = strSQL.Trim
                ' A leading "( " marks an opening parenthesis. It is remembered in strAuf and
                ' removed from the condition text.
                If Mid(strSQL, 1, 2) = "( " Then
                    strAuf(I) = "("
                    strSQL = Mid(strSQL, 2, strWhereText.Trim.Length - 1)
                Else
                    strAuf(I) = ""
                End If

                strSQL = strSQL.Trim
                ' A trailing ")" normally closes a group and is moved to strZu. Conditions on
                ' mAdressenDetail.DetailText can end with their own parenthesis, so for them a ")"
                ' is taken off only when the text ends in ") )".
                If Mid(strSQL, strSQL.Length, 1) = ")" Then
                    If strSQL.IndexOf("mAdressenDetail.DetailText") > 0 Then
                        strWhereText = Mid(strSQL, strSQL.Length - 2, 3)
                        If Mid(strSQL, strSQL.Length - 2, 3) = ") )" Then
                            strZu(I) = ")"
                            strSQL = Mid(strSQL, 1, strSQL.Trim.Length - 1)
                        Else
                            strZu(I) = ""
                        End If
                    Else
                        strZu(I) = ")"
                        strSQL = Mid(strSQL, 1, strSQL.Trim.Length - 1)
                    End If
                Else
                    strZu(I) = ""
                End If

                ' Every id list starts with "0", so the IN list stays syntactically valid even
                ' when the condition matches no address.
                strZwa = "0,"
                ' Plain conditions run against mAdressen alone.
                If strSQL.IndexOf("mAdressenDetail.DetailText") < 0 Then
                    strSQL4 = "Select mAdressen.AdressenId From mAdressen where "
                    strSQL4 = strSQL4 & strSQL
                    cmdDPE.CommandText = strSQL4
                    cmdDPE.Connection = cnnDPE
                    cmdDPE.CommandType = CommandType.Text

                    drDPE = cmdDPE.ExecuteReader

                    Do While drDPE.Read
                        If Not drDPE.IsDBNull(0) Then strZwa = strZwa & drDPE.GetInt32(0) & ","
                    Loop
                    If strZwa.Trim.Length > 0 Then strZwa = Strings.Left(strZwa, strZwa.Length - 1)

                    cmdDPE.Dispose()
                    drDPE.Close()

                    strSQLArray(I) = strZwa
                Else
                    ' DetailText conditions need the left join on mAdressenDetail so that the
                    ' detail columns can be referenced.
                    strSQL4 = "Select mAdressen.AdressenId From mAdressen left Join mAdressenDetail on mAdressen.AdressenId=mAdressenDetail.Adressenid where "
                    strSQL4 = strSQL4 & strSQL
                    cmdDPE.CommandText = strSQL4
                    cmdDPE.Connection = cnnDPE
                    cmdDPE.CommandType = CommandType.Text

                    drDPE = cmdDPE.ExecuteReader

                    Do While drDPE.Read
                        If Not drDPE.IsDBNull(0) Then strZwa = strZwa & drDPE.GetInt32(0) & ","
                    Loop
                    If strZwa.Trim.Length > 0 Then strZwa = Strings.Left(strZwa, strZwa.Length - 1)

                    cmdDPE.Dispose()
                    drDPE.Close()
                    strSQLArray(I) = strZwa
                End If
            Next
            ' Recombines the per-condition lists. For example, "( Ort = 'Bern'" giving 0,12,15 and
            ' "OR PLZ = '3000' )" giving 0,15,20 become "where ( AdressenId in (0,12,15) OR
            ' AdressenId in (0,15,20))".
            strSQL4 = "Select AdressenId From mAdressen where"
            For I = 0 To intFelder
                If I = 0 Then
                    strSQL4 = strSQL4 & " " & strAuf(I) & " AdressenId" & " in " & "(" & strSQLArray(I) & ")" & strZu(I)
                Else
                    strSQL4 = strSQL4 & " " & strANDOR(I) & strAuf(I) & " AdressenId" & " in " & "(" & strSQLArray(I) & ")" & strZu(I)
                End If
            Next
            strZwa = ""
            cmdDPE.CommandText = strSQL4
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text

            drDPE = cmdDPE.ExecuteReader

            ' strZwa now holds the ids that satisfy the complete condition set. It is empty when
            ' none do.
            Do While drDPE.Read
                If Not drDPE.IsDBNull(0) Then strZwa = strZwa & drDPE.GetInt32(0) & ","
            Loop
            If strZwa.Trim.Length > 0 Then strZwa = Strings.Left(strZwa, strZwa.Length - 1)

            cmdDPE.Dispose()
            drDPE.Close()

        End If

        ' The header names and the selected columns must stay in the same order and have the same
        ' count, because values are written by column index.
        If RbAdresse.Checked Then
            If CbZusatz.Checked Then
                strSQL = "Suchschluessel" & sceSemik & "Anrede" & sceSemik & "Name" & sceSemik & "Vorname" & sceSemik & "Zusatz1" & sceSemik
                strSQL = strSQL & "Zusatz2" & sceSemik & "Strasse" & sceSemik & "Hausnummer" & sceSemik & "Postfach" & sceSemik & "Land" & sceSemik & "PLZ" & sceSemik & "Ort" & sceSemik & "Briefanrede1" & sceSemik & "Briefanrede2" & sceSemik & "Kurzadresse" & sceSemik & "FrauName" & sceSemik & "FrauVorname" & sceSemik & "Sprache" & sceSemik & "Code_AP" & sceSemik

                ' Each of the 20 extra-field slots reserves two header columns, the name and the
                ' name with "B". The two values per slot written later are expected to fill
                ' exactly these columns.
                For intZusatzfeld As Short = 0 To 19
                    If strAnzahl(intZusatzfeld) = "" Then
                        strSQL = strSQL & "Detail" & intZusatzfeld + 1 & sceSemik & "Detail" & intZusatzfeld + 1 & "B" & sceSemik
                    Else
                        strSQL = strSQL & strAnzahl(intZusatzfeld) & sceSemik & strAnzahl(intZusatzfeld) & "B" & sceSemik
                    End If
                Next
            Else
                strSQL = "Suchschluessel" & sceSemik & "Anrede" & sceSemik & "Name" & sceSemik & "Vorname" & sceSemik & "Zusatz1" & sceSemik
                strSQL = strSQL & "Zusatz2" & sceSemik & "Strasse" & sceSemik & "Hausnummer" & sceSemik & "Postfach" & sceSemik & "Land" & sceSemik & "PLZ" & sceSemik & "Ort" & sceSemik & "Briefanrede1" & sceSemik & "Briefanrede2" & sceSemik & "Kurzadresse" & sceSemik & "FrauName" & sceSemik & "FrauVorname" & sceSemik & "Sprache" & sceSemik & "Code_AP" & sceSemik
            End If

            ' Nineteen columns in address mode: Suchschluessel through Code_AP.
            intAnzahlFelder = 19
            strSQL1 = "Select distinct A.Suchschluessel,A.Anrede,A.Name,A.Vorname,A.Zusatz1,"
            ' Contact-person handling: an empty code selects the address columns unchanged. "alle"
            ' replaces Zusatz2 and Briefanrede1 by the contact person's values wherever a contact
            ' person exists. Any other code replaces them only for contact persons with that code,
            ' which is passed as @Code.
            If strCode.Length > 0 Then
                If strCode = "alle" Then
                    strSQL1 = strSQL1 & "Case when mAdressenAnsprechpersonen.Code is NULL then A.Zusatz2 else mAdressenAnsprechpersonen.Name end as 'Zusatz2', "
                Else
                    strSQL1 = strSQL1 & "Case mAdressenAnsprechpersonen.Code when @Code then mAdressenAnsprechpersonen.Name else A.Zusatz2 end as 'Zusatz2', "
                End If
            Else
                strSQL1 = strSQL1 & "A.Zusatz2, "
            End If
            strSQL1 = strSQL1 & "A.Strasse, A.Hausnummer, A.Postfach, A.Land, A.PLZ, A.Ort, "
            If strCode.Length > 0 Then
                If strCode = "alle" Then
                    strSQL1 = strSQL1 & "Case when mAdressenAnsprechpersonen.Code is NULL then A.Briefanrede1 else mAdressenAnsprechpersonen.Briefanrede end as 'Briefanrede1', "
                Else
                    strSQL1 = strSQL1 & "Case mAdressenAnsprechpersonen.Code when @Code then mAdressenAnsprechpersonen.Briefanrede else A.Briefanrede1 end as 'Briefanrede1', "
                End If
            Else
                strSQL1 = strSQL1 & "A.Briefanrede1, "
            End If
            strSQL1 = strSQL1 & "A.Briefanrede2,"
            strSQL1 = strSQL1 & "A.Kurzadresse,A.FrauName,A.FrauVorname,mSprache.SpracheName, "
            If strCode.Length > 0 Then
                ' Without a code, Code_AP is an empty literal, so the column count stays at 19
                ' either way.
                strSQL1 = strSQL1 & "mAdressenAnsprechpersonen.Code as 'Code_AP' "
            Else
                strSQL1 = strSQL1 & "'' as 'Code_AP' "
            End If
        Else
            If CbZusatz.Checked Then
                strSQL = "Suchschluessel" & sceSemik & "Anrede" & sceSemik & "Name" & sceSemik & "Vorname" & sceSemik & "Zusatz1" & sceSemik & "Zusatz2" & sceSemik
                strSQL = strSQL & "Tel1B" & sceSemik & "Tel1" & sceSemik & "Tel2B" & sceSemik & "Tel2" & sceSemik & "Tel3B" & sceSemik & "Tel3" & sceSemik & "Tel4B" & sceSemik & "Tel4" & sceSemik & "Geburtstag" & sceSemik
                strSQL = strSQL & "Strasse" & sceSemik & "Hausnummer" & sceSemik & "AHV" & sceSemik & "AHVN" & sceSemik & "AHVF" & sceSemik & "AHVFN" & sceSemik & "Postfach" & sceSemik & "Land" & sceSemik & "PLZ" & sceSemik & "Ort" & sceSemik & "Sprache" & sceSemik & "Briefanrede1" & sceSemik & "Briefanrede2" & sceSemik & "Kurzadresse" & sceSemik
                strSQL = strSQL & "Bemerkung1" & sceSemik & "Bemerkung2" & sceSemik & "Bemerkung3" & sceSemik & "Bemerkung4" & sceSemik & "EMail1" & sceSemik & "Email2" & sceSemik & "Email3" & sceSemik & "Email4" & sceSemik & "Homepage" & sceSemik
                strSQL = strSQL & "AdressenGruppen" & sceSemik & "FAdressenId" & sceSemik & "FrauName" & sceSemik & "FrauVorname" & sceSemik & "FrauGeburtstag" & sceSemik & "FrauVerwenden" & sceSemik & "UID" & sceSemik & "Code_AP" & sceSemik & "Gesperrt" & sceSemik

                For intZusatzfeld As Short = 0 To 19
                    If strAnzahl(intZusatzfeld) = "" Then
                        strSQL = strSQL & "Detail" & intZusatzfeld + 1 & sceSemik & "Detail" & intZusatzfeld + 1 & "B" & sceSemik
                    Else
                        strSQL = strSQL & strAnzahl(intZusatzfeld) & sceSemik & strAnzahl(intZusatzfeld) & "B" & sceSemik
                    End If
                Next
            Else
                strSQL = "Suchschluessel" & sceSemik & "Anrede" & sceSemik & "Name" & sceSemik & "Vorname" & sceSemik & "Zusatz1" & sceSemik & "Zusatz2" & sceSemik
                strSQL = strSQL & "Tel1B" & sceSemik & "Tel1" & sceSemik & "Tel2B" & sceSemik & "Tel2" & sceSemik & "Tel3B" & sceSemik & "Tel3" & sceSemik & "Tel4B" & sceSemik & "Tel4" & sceSemik & "Geburtstag" & sceSemik
                strSQL = strSQL & "Strasse" & sceSemik & "Hausnummer" & sceSemik & "AHV" & sceSemik & "AHVN" & sceSemik & "AHVF" & sceSemik & "AHVFN" & sceSemik & "Postfach" & sceSemik & "Land" & sceSemik & "PLZ" & sceSemik & "Ort" & sceSemik & "Sprache" & sceSemik & "Briefanrede1" & sceSemik & "Briefanrede2" & sceSemik & "Kurzadresse" & sceSemik
                strSQL = strSQL & "Bemerkung1" & sceSemik & "Bemerkung2" & sceSemik & "Bemerkung3" & sceSemik & "Bemerkung4" & sceSemik & "EMail1" & sceSemik & "Email2" & sceSemik & "Email3" & sceSemik & "Email4" & sceSemik & "Homepage" & sceSemik
                strSQL = strSQL & "AdressenGruppen" & sceSemik & "FAdressenId" & sceSemik & "FrauName" & sceSemik & "FrauVorname" & sceSemik & "FrauGeburtstag" & sceSemik & "FrauVerwenden" & sceSemik & "UID" & sceSemik & "Code_AP" & sceSemik & "Gesperrt" & sceSemik
            End If

            ' Forty-seven columns in detail mode. Index 14 is Geburtstag and index 42 is
            ' FrauGeburtstag, which is why those two are read as dates below.
            intAnzahlFelder = 47
            strSQL1 = "Select distinct A.Suchschluessel,A.Anrede,A.Name,A.Vorname,A.Zusatz1,"
            ' The same contact-person substitution as in address mode applies to Zusatz2,
            ' Briefanrede1 and, only in detail mode, Email1.
            If strCode.Length > 0 Then
                If strCode = "alle" Then
                    strSQL1 = strSQL1 & "Case when mAdressenAnsprechpersonen.Code is NULL then A.Zusatz2 else mAdressenAnsprechpersonen.Name end as 'Zusatz2', "
                Else
                    strSQL1 = strSQL1 & "Case mAdressenAnsprechpersonen.Code when @Code then mAdressenAnsprechpersonen.Name else A.Zusatz2 end as 'Zusatz2', "
                End If
            Else
                strSQL1 = strSQL1 & "A.Zusatz2, "
            End If
            strSQL1 = strSQL1 & "A.Tel1B,A.Tel1,A.Tel2B,A.Tel2,A.Tel3B,A.Tel3,A.Tel4B,A.Tel4,A.Geburtstag,"
            strSQL1 = strSQL1 & "A.Strasse,A.Hausnummer,A.AHV,A.AHVN,A.AHVF,A.AHVFN,A.Postfach,A.Land,A.PLZ,A.Ort,mSprache.SpracheName,"
            If strCode.Length > 0 Then
                If strCode = "alle" Then
                    strSQL1 = strSQL1 & "Case when mAdressenAnsprechpersonen.Code is NULL then A.Briefanrede1 else mAdressenAnsprechpersonen.Briefanrede end as 'Briefanrede1', "
                Else
                    strSQL1 = strSQL1 & "Case mAdressenAnsprechpersonen.Code when @Code then mAdressenAnsprechpersonen.Briefanrede else A.Briefanrede1 end as 'Briefanrede1', "
                End If
            Else
                strSQL1 = strSQL1 & "A.Briefanrede1, "
            End If
            strSQL1 = strSQL1 & "A.Briefanrede2,A.Kurzadresse, "
            strSQL1 = strSQL1 & "A.Bemerkung1,A.Bemerkung2,A.Bemerkung3,A.Bemerkung4,"
            If strCode.Length > 0 Then
                If strCode = "alle" Then
                    strSQL1 = strSQL1 & "Case when mAdressenAnsprechpersonen.Code is NULL then A.Email1 else mAdressenAnsprechpersonen.Email end as 'Email1', "
                Else
                    strSQL1 = strSQL1 & "Case mAdressenAnsprechpersonen.Code when @Code then mAdressenAnsprechpersonen.EMail else A.Email1 end as 'Email1', "
                End If
            Else
                strSQL1 = strSQL1 & "A.Email1, "
            End If
            strSQL1 = strSQL1 & "A.Email2,A.Email3,A.Email4,A.Homepage,"
            strSQL1 = strSQL1 & "A.AdressenGruppen,A.FAdressenId,A.FrauName,A.FrauVorname,A.FrauGeburtstag,A.FrauVerwenden,A.UID, "
            If strCode.Length > 0 Then
                strSQL1 = strSQL1 & "mAdressenAnsprechpersonen.Code as 'Code_AP', "
            Else
                strSQL1 = strSQL1 & "'' as 'Code_AP', "
            End If
            strSQL1 = strSQL1 & "A.gesperrt "
        End If

        ' The language join is a left join, so addresses without a language still appear, with an
        ' empty Sprache value.
        strSQL1 = strSQL1 & " from mAdressen As A "
        strSQL1 = strSQL1 & " left join mSprache on A.SpracheId = mSprache.SpracheId "
        If bolStammdaten Then
            strSQL1 = strSQL1 & " left join mAdressenDetail on A.AdressenId=mAdressenDetail.Adressenid "
        End If
        ' The contact-person join is added only when a code is chosen. With "alle", every address
        ' yields one row per contact person, and DISTINCT removes only exact duplicates.
        If strCode.Length > 0 Then
            strSQL1 = strSQL1 & "left join mAdressenAnsprechpersonen ON A.AdressenId = mAdressenAnsprechpersonen.AdressenId "
        End If

        ' The inner parenthesis holds the base set and the optional group clauses. SQL gives AND
        ' precedence over OR, so "in (V) or in (B) and not in (C)" means V or (B and not C).
        strSQL1 = strSQL1 & " where A.FirmaId = " & gFirma & " and ((A.AdressenId in (" & strVon & ")"

        ' Rboder1 decides whether the second group's addresses are added (OR) or excluded (AND
        ' NOT).
        If Not strBis = "" Then
            If Rboder1.Checked Then
                strSQL1 = strSQL1 & "or A.AdressenId in (" & strBis & ")"
            Else
                strSQL1 = strSQL1 & "and not A.AdressenId in (" & strBis & ")"
            End If
        End If
        ' Rboder2 does the same for the third group.
        If Not strAdrGru3 = "" Then
            If Rboder2.Checked Then
                strSQL1 = strSQL1 & "or A.AdressenId in (" & strAdrGru3 & ")"
            Else
                strSQL1 = strSQL1 & "and not A.AdressenId in (" & strAdrGru3 & ")"
            End If
        End If
        strSQL1 = strSQL1 & ")"

        ' When free conditions exist, the result is intersected with their id set. If no address
        ' met them, "in (0)" is used in place of the empty list.
        If bolDon Then
            If Not strZwa = "" Then
                strSQL1 = strSQL1 & "AND A.AdressenId in (" & strZwa & ")"
            Else
                strSQL1 = strSQL1 & "AND A.AdressenId in (0)"
            End If
        End If

        ' For a specific code, rows whose contact person has another code are dropped. Addresses
        ' without any contact person are kept through the IS NULL branch.
        If strCode.Length > 0 Then
            If strCode <> "alle" Then
                strSQL1 = strSQL1 & " AND (mAdressenAnsprechpersonen.Code = @Code or mAdressenAnsprechpersonen.Code is null)"
            End If
        End If

        strSQL1 = strSQL1 & ")"
        ' This condition sits outside the parentheses and applies to every branch. A NULL value in
        ' Gesperrt also fails "<> '1'", so such rows are left out as well.
        If CbMitGesp.Checked = False Then
            strSQL1 = strSQL1 & " AND Gesperrt <> '1' "
        End If
        strSQL1 = strSQL1 & " Order By A.Suchschluessel"

        Dim encDefault As Encoding
        Dim strmFile As System.IO.StreamWriter

        ' Encoding.Default is the system's default code page, so the file is not written as UTF-8.
        encDefault = System.Text.Encoding.Default
        ' The second argument, False, truncates an existing file. The user has already confirmed
        ' the overwrite above.
        strmFile = New System.IO.StreamWriter(strDatei, False, encDefault)

        ' The first line is the header built above. strSQL is reused here to hold the header text.
        strmFile.WriteLine(strSQL)

        Try
            cmdDPE.CommandText = strSQL1
            cmdDPE.Connection = cnnDPE
            cmdDPE.CommandType = CommandType.Text
            ' @Code is added on every run, including runs where the SELECT does not reference it.
            cmdDPE.Parameters.Add("@Code", SqlDbType.VarChar, 30).Value = strCode
            drDPE = cmdDPE.ExecuteReader
            strDPE = ""
            Do While drDPE.Read
                sLine = ""
                ' Every value, including the last one, is followed by the separator, matching the
                ' header, which also ends with a separator. A NULL value becomes an empty field.
                For intX = 0 To intAnzahlFelder - 1
                    If Not drDPE.IsDBNull(intX) Then
                        If RbAdresse.Checked Then
                            sLine = sLine & drDPE.GetString(intX) & sceSemik
                        Else
                            ' Dates are turned into text with the current culture's format when
                            ' they are concatenated.
                            If intX = 14 Or intX = 42 Then
                                sLine = sLine & drDPE.GetDateTime(intX) & sceSemik
                            Else
                                sLine = sLine & drDPE.GetString(intX) & sceSemik
                            End If

                        End If
                    Else
                        sLine = sLine & sceSemik
                    End If
                Next

                ' For each exported address, the 20 extra-field values are read by search key and
                ' slot id. Slots without a definition pass id 0.
                If CbZusatz.Checked Then
                    If Not drDPE.IsDBNull(0) Then
                        For intY = 0 To 19
                            intAnzahl = intAnzahlZusatzfelder(intY)
                            strDetail = DetailAdressenLesen(drDPE.GetString(0), intAnzahl, sceSemik)
                            sLine = sLine & strDetail & sceSemik
                        Next
                    End If
                End If
                strmFile.WriteLine(sLine)
            Loop
            strmFile.Close()
        Catch sqlexError As SqlClient.SqlException
            MsgBox("Fehler beim Export der Adressen: " & sqlexError.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            ' Exit Sub inside the Catch still runs the Finally block, which closes the file and
            ' the connection. Process.Start is then skipped.
            Exit Sub
        Finally
            strmFile.Close()
            cnnDPE.Close()
        End Try

        ' Opens the written file with the application associated with its extension.
        Process.Start(strDatei)
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick the export folder. The file name stays in its own text box.
    ''' </summary>
    Private Sub BtnDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatei.Click
        Dim fdlPfad As New FolderBrowserDialog

        fdlPfad.RootFolder = System.Environment.SpecialFolder.Desktop
        If fdlPfad.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtFileName.Text = fdlPfad.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Copies the current conditions into FrmAdressenWahlSQL. On OK, it replaces them with the
    ''' dialog's list. The stored entry format is what BtnOK_Click parses, with OR/AND prefixes and
    ''' parentheses.
    ''' </summary>
    Private Sub BtnSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSQL.Click
        Dim frmNewF As FrmAdressenWahlSQL
        Dim intX As Short

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' Neue Objekt Instanz neu erstellen
        frmNewF = New FrmAdressenWahlSQL

        If LbSQL.Items.Count > 0 Then
            For intX = 0 To LbSQL.Items.Count - 1
                frmNewF.ListBoxAuswahl.Items.Add(LbSQL.Items.Item(intX))
            Next
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Instanz als Dialog öffnen 
        If frmNewF.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' The list is cleared before refilling, so the dialog's list replaces the old one
            ' instead of being appended to it.
            LbSQL.Items.Clear()

            For intX = 0 To frmNewF.ListBoxAuswahl.Items.Count - 1
                LbSQL.Items.Add(frmNewF.ListBoxAuswahl.Items.Item(intX))
            Next

            LbSQL.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the "from" combo forces a valid choice. Empty text with items present, or text that
    ''' matches no item, returns focus with a message. A match is normalised to the item's exact
    ''' display text.
    ''' </summary>
    Private Sub CmbVonAdr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonAdr.Leave
        If CmbVonAdr.Text = "" Then
            If CmbVonAdr.Items.Count > 0 Then
                MsgBox("Bitte von Adresse wählen!", MsgBoxStyle.Critical, gSoftwareText)
                CmbVonAdr.Focus()
            End If
        Else
            If CmbVonAdr.SelectedIndex < 0 Then
                MsgBox("Von Adresse nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                CmbVonAdr.Focus()
            Else
                CmbVonAdr.Text = CmbVonAdr.Items(CmbVonAdr.SelectedIndex).DisplayText
                CmbVonAdr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same validation for the "to" combo.
    ''' </summary>
    Private Sub CmbBisAdr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBisAdr.Leave
        If CmbBisAdr.Text = "" Then
            If CmbBisAdr.Items.Count > 0 Then
                MsgBox("Bitte bis Adresse wählen!", MsgBoxStyle.Critical, gSoftwareText)
                CmbBisAdr.Focus()
            End If
        Else
            If CmbBisAdr.SelectedIndex < 0 Then
                MsgBox("Bis Adresse nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                CmbBisAdr.Focus()
            Else
                CmbBisAdr.Text = CmbBisAdr.Items(CmbBisAdr.SelectedIndex).DisplayText
                CmbBisAdr.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the current settings under a user-supplied name in mFunktionen for this window,
    ''' updating an existing entry or inserting a new one. BtnWahl_Click reads the same text back
    ''' field by field.
    ''' </summary>
    Private Sub BtnSaveFunk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveFunk.Click
        Dim strBez, strSQL, dNow, strText As String
        Dim intFunk, I As Integer
        Dim strAdressgruppen, strAdressgruppen2, strAdressgruppen3 As String

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        'Funktionstext
        dNow = CStr(Date.Now)

        ' The entries of each group list are joined with "$". The entries themselves must not
        ' contain "$" or "¦", or restoring will split them wrongly.
        strAdressgruppen = ""
        If LbAdressgruppen.Items.Count > 0 Then
            For I = 0 To LbAdressgruppen.Items.Count - 1
                If strAdressgruppen.Length > 0 Then
                    strAdressgruppen = strAdressgruppen & "$"
                End If
                strAdressgruppen = strAdressgruppen & LbAdressgruppen.Items(I)
            Next
        End If

        strAdressgruppen2 = ""
        If LbAdressgruppen2.Items.Count > 0 Then
            For I = 0 To LbAdressgruppen2.Items.Count - 1
                If strAdressgruppen2.Length > 0 Then
                    strAdressgruppen2 = strAdressgruppen2 & "$"
                End If
                strAdressgruppen2 = strAdressgruppen2 & LbAdressgruppen2.Items(I)
            Next
        End If

        strAdressgruppen3 = ""
        If LbAdressgruppen3.Items.Count > 0 Then
            For I = 0 To LbAdressgruppen3.Items.Count - 1
                If strAdressgruppen3.Length > 0 Then
                    strAdressgruppen3 = strAdressgruppen3 & "$"
                End If
                strAdressgruppen3 = strAdressgruppen3 & LbAdressgruppen3.Items(I)
            Next
        End If

        ' Seventeen fields separated by "¦", in the same order that BtnWahl_Click's Case 0–16
        ' expects. Booleans are written as "True" or "False".
        strText = RbAdresse.Checked & "¦" & RbAscii.Checked & "¦" & RbExcel.Checked & "¦" & CbZusatz.Checked & "¦" & TxtTrennZ.Text & "¦" & TxtFileName.Text & "¦"
        strText = strText & TxtDateiName.Text & "¦" & CmbVonAdr.Text & "¦" & CmbBisAdr.Text & "¦" & CmbCode.Text & "¦"
        strText = strText & CbMitGesp.Checked & "¦" & strAdressgruppen & "¦" & Rboder1.Checked & "¦" & strAdressgruppen2 & "¦" & Rboder2.Checked & "¦" & strAdressgruppen3 & "¦"
        ' The SQL conditions form the last field, one per line, separated by CrLf.
        strText = strText & String.Join(vbCrLf, LbSQL.Items.Cast(Of Object))

        'Code
        strBez = TxtBez.Text
        ' The dialog is prefilled with the name of the function loaded last. An empty answer after
        ' FncText2 cancels the save.
        strBez = InputBox("Bitte eine Bezeichnung zum Speichern" & vbCr & " der Einstellungen eingeben:", "Bezeichnung", strBez)
        strBez = FncText2(strBez)
        If strBez = "" Then
            MsgBox("Speichern abgebrochen!", MsgBoxStyle.Critical, gSoftwareText)
            Exit Sub
        End If

        ' FunktionenIdLesen looks up an existing id for this name and window. A positive value
        ' leads to an update and zero or less to an insert. Values above 99999 skip saving
        ' entirely.
        intFunk = FunktionenIdLesen(strBez, Me.Name)
        If intFunk <= 99999 Then
            If intFunk > 0 Then
                ' Before updating, the code checks that no other entry of this window already uses
                ' the name. The entry being updated is excluded by its id.
                strSQL = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bezeichnung1 AND"
                strSQL = strSQL & " Fenster = @Fenster1 "
                strSQL = strSQL & " AND FunktionenId <> @FunktionenId1"

                Dim cnnExist As New SqlClient.SqlConnection
                Dim cmdExist As New SqlClient.SqlCommand
                Dim cmdExist2 As New SqlClient.SqlCommand

                cnnExist.ConnectionString = myConnectionString
                cnnExist.Open()

                cmdExist2.Connection = cnnExist
                cmdExist2.CommandText = strSQL

                cmdExist2.Parameters.Add("@Bezeichnung1", SqlDbType.VarChar, 100, "Bezeichnung").Value() = strBez.Trim
                cmdExist2.Parameters.Add("@Fenster1", SqlDbType.VarChar, 50, "Fenster").Value() = Me.Name
                cmdExist2.Parameters.Add("@FunktionenId1", SqlDbType.Int, 4, "FunktionenId").Value() = intFunk
                ' ExecuteScalar returns the first FunktionenId or Nothing. Nothing compares as 0,
                ' so only an existing row blocks the save.
                If cmdExist2.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical)
                    cnnExist.Close()
                    Exit Sub
                End If

                ' Overwrites the name, firm, text and audit fields of the existing entry. The
                ' window name stays as it was.
                strSQL = "UPDATE mFunktionen Set Bezeichnung = @Bezeichnung, "
                strSQL = strSQL & " FirmaId = @FirmaId, "
                strSQL = strSQL & " Text = @Text, "
                strSQL = strSQL & " UpdatedBy = @UpdatedBy, "
                strSQL = strSQL & " UpdatedDate = @UpdatedDate "
                strSQL = strSQL & " Where FunktionenId = @FunktionenId"
                Try
                    cmdExist.Connection = cnnExist
                    cmdExist.CommandText = strSQL
                    cmdExist.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value() = gFirma
                    cmdExist.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Code").Value() = strBez
                    cmdExist.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value() = strText
                    cmdExist.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value() = gUserId
                    cmdExist.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value() = dNow
                    cmdExist.Parameters.Add("@FunktionenId", SqlDbType.Int, 4, "FunktionenId").Value() = intFunk
                    cmdExist.ExecuteNonQuery()

                Catch SQLexError As SqlClient.SqlException
                    MsgBox(SQLexError.Message)
                End Try
                cnnExist.Close()
            Else
                ' For a new entry, any existing row with the same name and window blocks the
                ' insert.
                strSQL = "SELECT FunktionenId,Bezeichnung from mFunktionen where Bezeichnung = @Bezeichnung1 AND"
                strSQL = strSQL & " Fenster = @Fenster1"

                Dim cnnExist As New SqlClient.SqlConnection
                Dim cmdExist As New SqlClient.SqlCommand
                Dim cmdExist2 As New SqlClient.SqlCommand

                cnnExist.ConnectionString = myConnectionString
                cnnExist.Open()

                cmdExist2.Connection = cnnExist
                cmdExist2.CommandText = strSQL

                cmdExist2.Parameters.Add("@Bezeichnung1", SqlDbType.VarChar, 100, "Bezeichnung").Value() = strBez.Trim
                cmdExist2.Parameters.Add("@Fenster1", SqlDbType.VarChar, 50, "Fenster").Value() = Me.Name
                If cmdExist2.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Bezeichnung für Fenstereinstellungen bereits vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                    cnnExist.Close()
                    Exit Sub
                End If

                ' The new row records the window name, so later lookups in BtnWahl_Click and
                ' FunktionenIdLesen can filter by Me.Name.
                strSQL = "Insert Into mFunktionen (FirmaId, Bezeichnung, Text, Fenster, UpdatedBy, UpdatedDate)"
                strSQL = strSQL & " Values (@FirmaId, @Bezeichnung, @Text, @Fenster, @UpdatedBy, @UpdatedDate) "
                Try
                    cmdExist.Connection = cnnExist
                    cmdExist.CommandText = strSQL
                    cmdExist.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value() = gFirma
                    cmdExist.Parameters.Add("@Bezeichnung", SqlDbType.VarChar, 100, "Code").Value() = strBez
                    cmdExist.Parameters.Add("@Text", SqlDbType.VarChar, 3000, "Text").Value() = strText
                    cmdExist.Parameters.Add("@Fenster", SqlDbType.VarChar, 50, "Text").Value() = Me.Name
                    cmdExist.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value() = gUserId
                    cmdExist.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value() = dNow
                    cmdExist.ExecuteNonQuery()
                Catch SQLexError As SqlClient.SqlException
                    MsgBox("Fehler beim Speichern der Funktion: " & SQLexError.Message, MsgBoxStyle.Critical)
                End Try
                cnnExist.Close()
            End If
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a saved function for this window and applies its "¦"-separated fields to
    ''' the controls in the order written by BtnSaveFunk_Click. A stored text with fewer fields
    ''' leaves the remaining controls as they are.
    ''' </summary>
    Private Sub BtnWahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWahl.Click
        Dim frmFunk As FrmAdressenWahlSQLSuchen
        Dim intY As Short
        Dim intX As Integer
        Dim strZwa(), strZwa2() As String

        System.Windows.Forms.Cursor.Current = Cursors.AppStarting

        ' Neue Objekt Instanz neu erstellen
        frmFunk = New FrmAdressenWahlSQLSuchen
        frmFunk.Text = "Funktionen"
        frmFunk.strFenster = Me.Name
        frmFunk.TxtBezeichnung.Focus()
        frmFunk.Refresh()

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Instanz als Dialog öffnen 
        If frmFunk.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' All lists are emptied first because the cases below only append entries.
            LbAdressgruppen.Items.Clear()
            LbAdressgruppen2.Items.Clear()
            LbAdressgruppen3.Items.Clear()
            LbSQL.Items.Clear()
            TxtBez.Text = frmFunk.strSQLSuchen
            ' The field index is the position in this split array, so the order of fields must
            ' match the writer exactly.
            strZwa2 = Split(frmFunk.strSQLText, "¦")
            For intY = 0 To strZwa2.Length - 1
                Select Case intY
                    Case 0
                        If strZwa2(0) = "True" Then
                            RbAdresse.Checked = True
                        Else
                            RbAdresse.Checked = False
                        End If
                    Case 1
                        If strZwa2(1) = "True" Then
                            RbAscii.Checked = True
                        Else
                            RbAscii.Checked = False
                        End If
                    Case 2
                        If strZwa2(2) = "True" Then
                            RbExcel.Checked = True
                        Else
                            RbExcel.Checked = False
                        End If
                    Case 3
                        If strZwa2(3) = "True" Then
                            CbZusatz.Checked = True
                        Else
                            CbZusatz.Checked = False
                        End If
                    Case 4
                        TxtTrennZ.Text = strZwa2(4)
                    Case 5
                        TxtFileName.Text = strZwa2(5)
                    Case 6
                        TxtDateiName.Text = strZwa2(6)
                    Case 7
                        ' The combo text is set directly. It is validated only when the user
                        ' leaves the combo.
                        CmbVonAdr.Text = strZwa2(7)
                    Case 8
                        CmbBisAdr.Text = strZwa2(8)
                    Case 9
                        CmbCode.Text = strZwa2(9)
                    Case 10
                        If strZwa2(10) = "True" Then
                            CbMitGesp.Checked = True
                        Else
                            CbMitGesp.Checked = False
                        End If
                    Case 11
                        strZwa = Split(strZwa2(11), "$")
                        ' Entries are restored as stored (Code, Tab, Beschreibung), so
                        ' AdressGruppenZuString can rebuild the positional string from them
                        ' unchanged.
                        If strZwa.Length > 0 Then
                            If strZwa.Length > 0 Then
                                For intX = 0 To strZwa.Length - 1
                                    If Len(strZwa(intX)) > 0 Then
                                        LbAdressgruppen.Items.Add(strZwa(intX))
                                    End If
                                Next
                            End If
                        End If
                    ' A stored "False" turns on the matching AND-NOT option explicitly, so exactly
                    ' one of the pair ends up checked.
                    Case 12
                        If strZwa2(12) = "True" Then
                            Rboder1.Checked = True
                        Else
                            Rboder1.Checked = False
                            Rbundnicht1.Checked = True
                        End If
                    Case 13
                        strZwa = Split(strZwa2(13), "$")
                        If strZwa.Length > 0 Then
                            ' Lists 2 and 3 also skip restoring when the first piece is blank.
                            ' This is the case for an empty field, where Split returns one empty
                            ' element.
                            If Not strZwa(0).Trim.Length = 0 Then
                                For intX = 0 To strZwa.Length - 1
                                    If Len(strZwa(intX)) > 0 Then
                                        LbAdressgruppen2.Items.Add(strZwa(intX))
                                    End If
                                Next
                            End If
                        End If
                    Case 14
                        If strZwa2(14) = "True" Then
                            Rboder2.Checked = True
                        Else
                            Rboder2.Checked = False
                            Rbundnicht2.Checked = True
                        End If
                    Case 15
                        strZwa = Split(strZwa2(15), "$")
                        If strZwa.Length > 0 Then
                            If Not strZwa(0).Trim.Length = 0 Then
                                For intX = 0 To strZwa.Length - 1
                                    If Len(strZwa(intX)) > 0 Then
                                        LbAdressgruppen3.Items.Add(strZwa(intX))
                                    End If
                                Next
                            End If
                        End If
                    Case 16
                        ' Each non-empty line becomes one condition entry in LbSQL.
                        For Each strZeile As String In Split(strZwa2(16), vbCrLf)
                            If Len(strZeile) > 0 Then LbSQL.Items.Add(strZeile)
                        Next
                End Select
            Next
        End If
        frmFunk.Dispose()

    End Sub

    ''' <summary>
    ''' After closing, the MDI host is told to update its window display for this form's title. Only
    ''' NotImplementedException is caught here.
    ''' </summary>
    Private Sub FrmAdressenExport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, gSoftwareText)
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the Parent chain and returns the result from its topmost control. That control is
    ''' returned if it implements IFormAction, otherwise Nothing, because each level overwrites its
    ''' own match with its parent's result. For an MDI parent without a Parent, the form itself is
    ''' checked.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction

        Dim frmvm As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            frmvm = CType(ctrl, IFormAction)
        End If

        If ctrl.Parent IsNot Nothing Then
            frmvm = GetMIDParent(ctrl.Parent)
        End If

        Return frmvm

    End Function

    ''' <summary>
    ''' Entering edit mode in any of these editors selects their whole text. The call is late-bound
    ''' on sender.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFileName.AfterEnterEditMode, TxtDateiName.AfterEnterEditMode, TxtTrennZ.AfterEnterEditMode, CmbBisAdr.AfterEnterEditMode, CmbVonAdr.AfterEnterEditMode
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Fills the contact-code combo with an empty entry, "alle" and every distinct code from
    ''' mAdressenAnsprechpersonen. BtnOK_Click treats the empty entry as no contact-person handling
    ''' and "alle" as every contact person.
    ''' </summary>
    Private Sub PopulateAnsprechpersonenCode()
        Dim strText As String

        Dim cnnAnsprechpersonen As New SqlClient.SqlConnection
        Dim cmdAnsprechpersonen As New SqlClient.SqlCommand

        ' Creates and returns a DataReader object

        strText = "SELECT distinct Code from mAdressenAnsprechpersonen "
        strText = strText & " ORDER BY Code"

        ' Connects the connection object to the selected Database.
        cnnAnsprechpersonen.ConnectionString = myConnectionString

        cnnAnsprechpersonen.Open()

        Try
            cmdAnsprechpersonen.Connection = cnnAnsprechpersonen
            cmdAnsprechpersonen.CommandText = strText
            Dim drA As SqlClient.SqlDataReader
            drA = cmdAnsprechpersonen.ExecuteReader
            CmbCode.Items.Clear()

            ' The two fixed entries come first, ahead of the codes read from the database.
            CmbCode.Items.Add("")
            CmbCode.Items.Add("alle")

            While drA.Read
                CmbCode.Items.Add(drA.GetSqlString(0))
            End While
            drA.Close()
        Catch sqlexError As SqlClient.SqlException
            MsgBox(sqlexError.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
        ' The connection is closed and disposed after the Try, whether or not the query failed. A
        ' failure in Open itself is not handled here.
        cnnAnsprechpersonen.Close()
        cnnAnsprechpersonen.Dispose()
    End Sub
End Class
