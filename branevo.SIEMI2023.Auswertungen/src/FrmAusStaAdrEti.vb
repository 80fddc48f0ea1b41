' Lets the user choose addresses and a copy count for each, then prints them as labels from a
' chosen template. On load the form restores its position, size, template name and fourteen grid
' column widths from the registry, or uses defaults. It then fills a grid from the caller's query
' in strSQL and lists the installed printers and the label templates found in two folders. The
' buttons set the Anzahl column and count how often this was done in intCheck. OK turns each row's
' Anzahl into repeated address IDs, reloads each address with its country name into one DataSet
' and passes that, with header key/value pairs, to AuswertungLLGo. Closing writes the geometry,
' widths and template back to the registry.
Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmAusStaAdrEti

#Region " Windows-Formular-Code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()


    End Sub

#End Region

#Region "Module Variables"
    Public DsAuswertung As DataSet
    ''' <summary>
    ''' Query run by PopulateEtikettenGrid. Its columns must come in this order: integer ID,
    ''' non-null search key, eleven nullable text fields, country text, country ID. BtnOK overwrites
    ''' it with its own per-address query.
    ''' </summary>
    Public strSQL As String
    ''' <summary>
    ''' Appended unchanged after "Order By" in every per-address query of BtnOK, so it must hold a
    ''' valid ORDER BY expression.
    ''' </summary>
    Public SortType As String
    Dim intRowNumber As Integer
    ''' <summary>
    ''' Number of rows read by the last PopulateEtikettenGrid call; BtnOK walks exactly this many
    ''' grid rows.
    ''' </summary>
    Dim intAnzahlZeilen As Integer
    ''' <summary>
    ''' Counts the uses of Alle, Markierte and double-click; BtnOK refuses to print while it is
    ''' still 0.
    ''' </summary>
    Dim intCheck As Integer = 0
    ''' <summary>
    ''' Guard so the table style is added to the grid only once, however often the grid is refilled.
    ''' </summary>
    Dim bolFormatEtiketten As Boolean
    Private ReadOnly DataGridEtiketten As New DataTable
    ''' <summary>
    ''' Fourteen column widths, indexed in the same order as the grid columns Anzahl to Land; loaded
    ''' in Load, read by FormatEtikettenGrid, refreshed from the grid in Closing.
    ''' </summary>
    Private ReadOnly intSpalten(13) As Integer
    ''' <summary>
    ''' File name of the label template, used to preselect CmbVorlage on load and saved on close.
    ''' </summary>
    Private strVorlage As String
    ''' <summary>
    ''' Tab index of the control the user last left, set by the Leave handlers.
    ''' </summary>
    Private intLastField As Integer = 0
    ''' <summary>
    ''' Assigned nowhere in this class, so it keeps 0 and PopulateVorlagen always takes its else
    ''' branch.
    ''' </summary>
    Private ReadOnly intVorlageIndex As Integer
    ''' <summary>
    ''' True when OK was clicked with Ctrl held; then a missing template file does not stop
    ''' printing.
    ''' </summary>
    Dim bolDesign As Boolean = False

#End Region

    ''' <summary>
    ''' Order matters: registry values must be read before FormatEtikettenGrid uses intSpalten, and
    ''' PopulateVorlagen must fill the combo before the saved template can be selected.
    ''' </summary>
    Private Sub FrmAusStaAdrEti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PopulateInstalledPrintersCombo()

        Dim intLeft, intTop, intWidth, intHight As Integer
        Dim stSoftware As String = gSoftware

        Dim stPfadReg As String = gPfadReg
        ' Any failure while reading the registry (missing key, unconvertible value) jumps to the
        ' defaults at L0.
        On Error GoTo L0
        ' If the settings key has no Left value under the SIEMI2023 name, the alternate software
        ' name and registry path are used instead.
        If (Not (FuncRegistry("CurrentUser", "AuswertungenStammdatenAdressenEti", "Left", "SIEMI2023"))) Then
            stSoftware = gSoftwareVV
            stPfadReg = gPfadRegVV
        End If

        If FuncRegistry("CurrentUser", "AuswertungenStammdatenAdressenEti", "Left", stSoftware) Then

            Dim k As Microsoft.Win32.RegistryKey

            ' OpenSubKey returns Nothing when the key is missing; the following GetValue then
            ' raises an error, which leads to the defaults.
            k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(stPfadReg & "AuswertungenStammdatenAdressenEti", True)
            'Fehler aus SysReg
            On Error GoTo L0

            ' A missing value comes back as Nothing, which CInt turns into 0, so single missing
            ' entries give zero widths rather than defaults.
            intLeft = CInt(k.GetValue("Left"))
            intTop = CInt(k.GetValue("Top"))
            intWidth = CInt(k.GetValue("Width"))
            intHight = CInt(k.GetValue("Height"))
            strVorlage = (CStr(k.GetValue("Vorlage")))
            intSpalten(0) = CInt(k.GetValue("Spalte0w"))
            intSpalten(1) = CInt(k.GetValue("Spalte1w"))
            intSpalten(2) = CInt(k.GetValue("Spalte2w"))
            intSpalten(3) = CInt(k.GetValue("Spalte3w"))
            intSpalten(4) = CInt(k.GetValue("Spalte4w"))
            intSpalten(5) = CInt(k.GetValue("Spalte5w"))
            intSpalten(6) = CInt(k.GetValue("Spalte6w"))
            intSpalten(7) = CInt(k.GetValue("Spalte7w"))
            intSpalten(8) = CInt(k.GetValue("Spalte8w"))
            intSpalten(9) = CInt(k.GetValue("Spalte9w"))
            intSpalten(10) = CInt(k.GetValue("Spalte10w"))
            intSpalten(11) = CInt(k.GetValue("Spalte11w"))
            intSpalten(12) = CInt(k.GetValue("Spalte12w"))
            intSpalten(12) = CInt(k.GetValue("Spalte12w"))
            intSpalten(13) = CInt(k.GetValue("Spalte13w"))
            k.Close()
            k = Nothing
            ' Skips the defaults when every value was read.
            GoTo L1
        End If
        'Fehler aus SysReg
L0:
        ' Defaults: 800 x 600 at the top-left corner, no template, and width 0 for AdressenId so
        ' that column is hidden.
        intLeft = 0
        intTop = 0
        intWidth = 800
        intHight = 600
        strVorlage = ""
        intSpalten(0) = 70
        intSpalten(1) = 0
        intSpalten(2) = 150
        intSpalten(3) = 50
        intSpalten(4) = 110
        intSpalten(5) = 110
        intSpalten(6) = 110
        intSpalten(7) = 110
        intSpalten(8) = 110
        intSpalten(9) = 30
        intSpalten(10) = 110
        intSpalten(11) = 110
        intSpalten(12) = 110
        intSpalten(12) = 110
        intSpalten(13) = 50
L1:
        ' Switches the error handler off again, so later errors in this method are raised
        ' normally.
        On Error GoTo 0
        ' A missing Spalte13w reads as 0 and would hide the Land column, so it is forced to 50.
        If intSpalten(13) = 0 Then intSpalten(13) = 50

        With Me
            .Left = intLeft
            .Top = intTop
            .Width = intWidth
            .Height = intHight
        End With
        Me.WindowState = FormWindowState.Normal

        ' Back color is built from the shared four-element ARGB array.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        'Etiketten-Grid zusammenstellen
        PopulateEtikettenGrid()
        ' Runs after the grid is bound; the widths it applies come from intSpalten as loaded
        ' above.
        FormatEtikettenGrid()

        PopulateVorlagen()

        Dim intStep As Short

        ' Selects the saved template by matching the item's DataValue; if nothing matches, the
        ' index chosen by PopulateVorlagen stays.
        For intStep = 0 To CmbVorlage.Items.Count - 1
            If CmbVorlage.Items(intStep).DataValue = strVorlage Then
                CmbVorlage.SelectedIndex = intStep
                Exit For
            End If
        Next

        ' Set only after the grid was filled, so it affects Anzahl values only on later Alle or
        ' Markierte clicks.
        UneAnzahl.Value = 1
        UneAnzahl.Focus()


    End Sub

    ''' <summary>
    ''' Reads each width by MappingName from the first table style, so FormatEtikettenGrid must have
    ''' run. The names must match those set there.
    ''' </summary>
    Private Sub FrmAusStaAdrEti_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim c0, c1, c2, c3, c4, c5, c6, c7, c8 As DataGridColumnStyle
        Dim c9, c10, c11, c12, c13 As DataGridColumnStyle
        c0 = ItemsGridEti.TableStyles(0).GridColumnStyles("Anzahl")
        intSpalten(0) = c0.Width
        c1 = ItemsGridEti.TableStyles(0).GridColumnStyles("AdressenId")
        intSpalten(1) = c1.Width
        c2 = ItemsGridEti.TableStyles(0).GridColumnStyles("Suchschluessel")
        intSpalten(2) = c2.Width
        c3 = ItemsGridEti.TableStyles(0).GridColumnStyles("Anrede")
        intSpalten(3) = c3.Width
        c4 = ItemsGridEti.TableStyles(0).GridColumnStyles("Name")
        intSpalten(4) = c4.Width
        c5 = ItemsGridEti.TableStyles(0).GridColumnStyles("Vorname")
        intSpalten(5) = c5.Width
        c6 = ItemsGridEti.TableStyles(0).GridColumnStyles("Zusatz1")
        intSpalten(6) = c6.Width
        c7 = ItemsGridEti.TableStyles(0).GridColumnStyles("Zusatz2")
        intSpalten(7) = c7.Width
        c8 = ItemsGridEti.TableStyles(0).GridColumnStyles("Strasse")
        intSpalten(8) = c8.Width
        c9 = ItemsGridEti.TableStyles(0).GridColumnStyles("Hausnummer")
        intSpalten(9) = c9.Width
        c10 = ItemsGridEti.TableStyles(0).GridColumnStyles("Postfach")
        intSpalten(10) = c10.Width
        c11 = ItemsGridEti.TableStyles(0).GridColumnStyles("PLZ")
        intSpalten(11) = c11.Width
        c12 = ItemsGridEti.TableStyles(0).GridColumnStyles("Ort")
        intSpalten(12) = c12.Width
        c13 = ItemsGridEti.TableStyles(0).GridColumnStyles("Land")
        intSpalten(13) = c13.Width
        strVorlage = CmbVorlage.Text.Trim

        Dim k As Microsoft.Win32.RegistryKey

        ' Values are written under gPfadReg, which Load reads as the primary location.
        k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenStammdatenAdressenEti", True)
        k.SetValue("Top", Me.Top)
        k.SetValue("Left", Me.Left)
        k.SetValue("Width", Me.Width)
        k.SetValue("Height", Me.Height)
        k.SetValue("Vorlage", strVorlage)
        k.SetValue("Spalte0w", intSpalten(0))
        k.SetValue("Spalte1w", intSpalten(1))
        k.SetValue("Spalte2w", intSpalten(2))
        k.SetValue("Spalte3w", intSpalten(3))
        k.SetValue("Spalte4w", intSpalten(4))
        k.SetValue("Spalte5w", intSpalten(5))
        k.SetValue("Spalte6w", intSpalten(6))
        k.SetValue("Spalte7w", intSpalten(7))
        k.SetValue("Spalte8w", intSpalten(8))
        k.SetValue("Spalte9w", intSpalten(9))
        k.SetValue("Spalte10w", intSpalten(10))
        k.SetValue("Spalte11w", intSpalten(11))
        k.SetValue("Spalte12w", intSpalten(12))
        k.SetValue("Spalte13w", intSpalten(13))

    End Sub

    ''' <summary>
    ''' Builds a new fourteen-column table on every call, so Alle discards any per-row Anzahl values
    ''' set earlier. Reader columns 0 to 11 map to table columns 1 to 12, and column 0 gets the
    ''' current UneAnzahl value for every row.
    ''' </summary>
    Private Sub PopulateEtikettenGrid()

        Dim cmdPopulate As New SqlCommand
        Dim drPopulate As SqlDataReader
        Dim conPopulate As New SqlConnection
        Dim strLand, strLandID As String

        Dim EtikettenTabelle As New DataTable

        EtikettenTabelle.Columns.Add(New DataColumn("Anzahl", GetType(Int32)))
        EtikettenTabelle.Columns.Add(New DataColumn("AdressenId", GetType(Int32)))
        EtikettenTabelle.Columns.Add(New DataColumn("Suchschluessel", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Anrede", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Name", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Vorname", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Zusatz1", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Zusatz2", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Strasse", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Hausnummer", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Postfach", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("PLZ", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Ort", GetType(String)))
        EtikettenTabelle.Columns.Add(New DataColumn("Land", GetType(String)))

        ' Opens its own connection for the reader; all three objects are released after the loop.
        conPopulate.ConnectionString = myConnectionString

        'Datenverbindung in ADO-Command Objekt setzen
        conPopulate.Open()
        cmdPopulate.Connection = conPopulate
        cmdPopulate.CommandText = strSQL
        drPopulate = cmdPopulate.ExecuteReader()
        ' Reset here so the count matches only the rows of this load.
        intAnzahlZeilen = 0


        Do While drPopulate.Read()
            Dim DataRow As DataRow

            DataRow = EtikettenTabelle.NewRow
            DataRow(0) = CInt(UneAnzahl.Value)
            DataRow(1) = drPopulate.GetInt32(0)
            ' The search key is read without a null check, so the query must not return NULL
            ' there.
            DataRow(2) = drPopulate.GetString(1)
            ' Each nullable text field becomes an empty string on NULL, which keeps the grid and
            ' string concatenations free of DBNull.
            If Not drPopulate.IsDBNull(2) Then
                DataRow(3) = drPopulate.GetString(2)
            Else
                DataRow(3) = ""
            End If
            If Not drPopulate.IsDBNull(3) Then
                DataRow(4) = drPopulate.GetString(3)
            Else
                DataRow(4) = ""
            End If
            If Not drPopulate.IsDBNull(4) Then
                DataRow(5) = drPopulate.GetString(4)
            Else
                DataRow(5) = ""
            End If
            If Not drPopulate.IsDBNull(5) Then
                DataRow(6) = drPopulate.GetString(5)
            Else
                DataRow(6) = ""
            End If
            If Not drPopulate.IsDBNull(6) Then
                DataRow(7) = drPopulate.GetString(6)
            Else
                DataRow(7) = ""
            End If
            If Not drPopulate.IsDBNull(7) Then
                DataRow(8) = drPopulate.GetString(7)
            Else
                DataRow(8) = ""
            End If
            If Not drPopulate.IsDBNull(8) Then
                DataRow(9) = drPopulate.GetString(8)
            Else
                DataRow(9) = ""
            End If
            If Not drPopulate.IsDBNull(9) Then
                DataRow(10) = drPopulate.GetString(9)
            Else
                DataRow(10) = ""
            End If
            If Not drPopulate.IsDBNull(10) Then
                DataRow(11) = drPopulate.GetString(10)
            Else
                DataRow(11) = ""
            End If
            If Not drPopulate.IsDBNull(11) Then
                DataRow(12) = drPopulate.GetString(11)
            Else
                DataRow(12) = ""
            End If
            If Not drPopulate.IsDBNull(12) Then
                strLand = drPopulate.GetString(12)
            Else
                strLand = ""
            End If

            ' The country ID is carried as text and falls back to "0" when NULL.
            If Not drPopulate.IsDBNull(13) Then
                If IsNumeric(drPopulate.IsDBNull(13)) Then
                    strLandID = CStr(drPopulate.GetValue(13))
                Else
                    strLandID = CStr(0)
                End If
            Else
                strLandID = CStr(0)
            End If
            'Land in Kontakte u. Adressenstamm nicht als Text, sondern als ID hinterlegt
            If strLand.Trim.Length > 0 Then
                If LandIdLesen(strLand, CInt(strLandID)) <= 0 Then
                    strLand = "Error"
                    MsgBox("Land für " + DataRow(2) + " nicht vorhanden! Adresse wird nicht gedruckt!", MsgBoxStyle.Information, gSoftware)
                End If
            End If
            DataRow(13) = strLand
            EtikettenTabelle.Rows.Add(DataRow)
            'Anzahl der gelesenen Datensätze mitzählen
            intAnzahlZeilen += 1
        Loop

        'Alle DB-Ressourcen freigeben
        cmdPopulate.Dispose()
        drPopulate.Close()
        conPopulate.Close()

        'Daten den Grids zuweisen
        Dim DsPrintView As DataView

        ' Binding through a DataView; the grid is read-only, so Anzahl changes only through the
        ' buttons.
        DsPrintView = New DataView(EtikettenTabelle)
        ItemsGridEti.DataSource = DsPrintView

        ItemsGridEti.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Collects label templates from two folders. In both, a file qualifies when its extension is
    ''' exactly ".lbl" and "Eti_" is present. Only file names are added, so the same name can appear
    ''' twice. GetAuswertung later turns the chosen name back into a path.
    ''' </summary>
    Private Sub PopulateVorlagen()
        Dim strDir() As String
        Dim strEndung, strPath As String
        Dim intStep As Integer
        strPath = ""

        Dim arrPfad() As String

        Dim strVorlagenPfad As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + "Branevo AG" + "\" + gSoftware + "\" + "LL\"

        ' Example: "C:\A\B\C\" splits into C:, A, B, C and an empty part (length 5). The loop
        ' keeps parts 0 to 2, giving "C:\A\B\Auswertungen\", one level above the documents folder.
        ' Without the trailing backslash it would go up two levels.
        gstrHauptPfad = LesenPfadDokumente()
        arrPfad = Split(gstrHauptPfad, "\")
        For intStep = 0 To CShort(arrPfad.Length - 3)
            strPath = strPath + arrPfad(intStep) + "\"
        Next
        strPath = strPath + "Auswertungen\"

        If Directory.Exists(strPath) Then
            'Auswertungen/Etiketten selektieren
            strDir = Directory.GetFiles(strPath)
            For intStep = LBound(strDir) To UBound(strDir)
                strEndung = Path.GetExtension(strDir(intStep))
                Dim arrFiles As String()

                ' Splitting a bare file name on "\" returns just that name, so the test checks
                ' that the name starts with "Eti_".
                arrFiles = Split(Path.GetFileName(strDir(intStep)), "\")
                If Mid(arrFiles(arrFiles.Length - 1), 1, 4) = "Eti_" And strEndung = ".lbl" Then
                    CmbVorlage.Items.Add(Path.GetFileName(strDir(intStep)))
                End If
            Next
        End If

        strPath = strVorlagenPfad
        If Directory.Exists(strPath) Then
            'Auswertungen/Etiketten selektieren
            strDir = Directory.GetFiles(strPath)
            For intStep = LBound(strDir) To UBound(strDir)
                strEndung = Path.GetExtension(strDir(intStep))
                ' Here InStr scans the whole path, so "Eti_" anywhere in the folder or file name
                ' matches, not only as a prefix.
                If InStr(strDir(intStep), "Eti_") > 0 And strEndung = ".lbl" Then
                    CmbVorlage.Items.Add(Path.GetFileName(strDir(intStep)))
                End If
            Next
        End If
        ' An empty entry keeps index 0 valid when no template was found.
        If CmbVorlage.Items.Count = 0 Then CmbVorlage.Items.Add("")


        'Index der Vorlage funktioniert nicht, so wie es mal gedacht war
        Try
            ' Only NotImplementedException is caught; any other exception from setting the index
            ' propagates.
            If intVorlageIndex > 0 Then
                CmbVorlage.SelectedIndex = intVorlageIndex
            Else
                CmbVorlage.SelectedIndex = 0
            End If
        Catch ex As NotImplementedException
            CmbVorlage.SelectedIndex = 0
        End Try

    End Sub
    ''' <summary>
    ''' Each column's MappingName must equal the DataTable column name from PopulateEtikettenGrid
    ''' and the names looked up in Closing. AdressenId is always created with width 0, whatever
    ''' width was saved for it.
    ''' </summary>
    Private Sub FormatEtikettenGrid()
        If Not bolFormatEtiketten Then
            Dim DataGridEtikettenStyle As New DataGridTableStyle()
            Dim Anzahl As New DataGridTextBoxColumn()
            Dim Id As New DataGridTextBoxColumn()
            Dim Schluessel As New DataGridTextBoxColumn()
            Dim Anrede As New DataGridTextBoxColumn()
            Dim Name As New DataGridTextBoxColumn()
            Dim Vorname As New DataGridTextBoxColumn()
            Dim Zusatz1 As New DataGridTextBoxColumn()
            Dim Zusatz2 As New DataGridTextBoxColumn()
            Dim Strasse As New DataGridTextBoxColumn()
            Dim Hausnummer As New DataGridTextBoxColumn()
            Dim Postfach As New DataGridTextBoxColumn()
            Dim Plz As New DataGridTextBoxColumn()
            Dim Ort As New DataGridTextBoxColumn()
            Dim Land As New DataGridTextBoxColumn()

            Anzahl.MappingName = "Anzahl"
            Anzahl.HeaderText = "Anzahl"
            ' Shows "0" when a count is null, so the column never appears empty.
            Anzahl.NullText = "0"
            Anzahl.Width = intSpalten(0)
            Anzahl.Alignment = HorizontalAlignment.Center
            DataGridEtikettenStyle.GridColumnStyles.Add(Anzahl)

            Id.MappingName = "AdressenId"
            Id.HeaderText = "AdressenId"
            Id.NullText = "0"
            Id.Width = 0
            Id.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Id)

            Schluessel.MappingName = "Suchschluessel"
            Schluessel.HeaderText = "Suchschlüssel"
            Schluessel.Width = intSpalten(2)
            Schluessel.NullText = ""
            Schluessel.Format = ""
            Schluessel.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Schluessel)

            Anrede.MappingName = "Anrede"
            Anrede.HeaderText = "Anrede"
            Anrede.Width = intSpalten(3)
            Anrede.Format = ""
            Anrede.NullText = ""
            Anrede.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Anrede)

            Name.MappingName = "Name"
            Name.HeaderText = "Name"
            Name.Width = intSpalten(4)
            Name.Format = ""
            Name.NullText = ""
            Name.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Name)

            Vorname.MappingName = "Vorname"
            Vorname.HeaderText = "Vorname"
            Vorname.NullText = ""
            Vorname.Width = intSpalten(5)
            Vorname.Format = ""
            Vorname.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Vorname)

            Zusatz1.MappingName = "Zusatz1"
            Zusatz1.HeaderText = "Zusatz1"
            Zusatz1.NullText = ""
            Zusatz1.Width = intSpalten(6)
            Zusatz1.Format = ""
            Zusatz1.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Zusatz1)

            Zusatz2.MappingName = "Zusatz2"
            Zusatz2.HeaderText = "Zusatz2"
            Zusatz2.NullText = ""
            Zusatz2.Width = intSpalten(7)
            Zusatz2.Format = ""
            Zusatz2.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Zusatz2)

            Strasse.MappingName = "Strasse"
            Strasse.HeaderText = "Strasse"
            Strasse.NullText = ""
            Strasse.Width = intSpalten(8)
            Strasse.Format = ""
            Strasse.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Strasse)

            Hausnummer.MappingName = "Hausnummer"
            Hausnummer.HeaderText = "Nr."
            Hausnummer.NullText = ""
            Hausnummer.Width = intSpalten(9)
            Hausnummer.Format = ""
            Hausnummer.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Hausnummer)

            Postfach.MappingName = "Postfach"
            Postfach.HeaderText = "Postfach"
            Postfach.NullText = ""
            Postfach.Width = intSpalten(10)
            Postfach.Format = ""
            Postfach.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Postfach)

            Plz.MappingName = "PLZ"
            Plz.HeaderText = "PLZ"
            Plz.NullText = ""
            Plz.Width = intSpalten(11)
            Plz.Format = ""
            Plz.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Plz)

            Ort.MappingName = "Ort"
            Ort.HeaderText = "Ort"
            Ort.NullText = ""
            Ort.Width = intSpalten(12)
            Ort.Format = ""
            Ort.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Ort)

            Land.MappingName = "Land"
            Land.HeaderText = "Land"
            Land.NullText = ""
            Land.Width = intSpalten(13)
            Land.Format = ""
            Land.Alignment = HorizontalAlignment.Left
            DataGridEtikettenStyle.GridColumnStyles.Add(Land)

            ItemsGridEti.TableStyles.Add(DataGridEtikettenStyle)
            bolFormatEtiketten = True
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a row does the same as the Markierte button.
    ''' </summary>
    Private Sub ItemsGridEti_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemsGridEti.DoubleClick

        BtnMarkierte_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Reloads every row with the current UneAnzahl value and counts as a user action for OK.
    ''' DialogResult None keeps the form open.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlle.Click

        PopulateEtikettenGrid()
        intCheck += 1
        Me.DialogResult = DialogResult.None

    End Sub

    ''' <summary>
    ''' Sets Anzahl only for the row of the current cell, not for every highlighted row.
    ''' </summary>
    Private Sub BtnMarkierte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMarkierte.Click

        Dim iAnzahl As Integer

        intRowNumber = ItemsGridEti.CurrentCell.RowNumber

        iAnzahl = CInt(UneAnzahl.Value)

        ' Column 0 is Anzahl, the column BtnOK reads to repeat each address.
        ItemsGridEti.Item(intRowNumber, 0) = iAnzahl

        ItemsGridEti.Update()
        intCheck += 1
        Me.DialogResult = DialogResult.None
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' Holding Ctrl while clicking OK opens the template in design mode instead of only printing.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        If My.Computer.Keyboard.CtrlKeyDown Then
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If

        Dim iLoop As Integer
        Dim iLoop2 As Integer
        Dim VorlagenPfad As String
        Dim conDatenabruf As New SqlConnection
        Dim cmdDatenabruf As New SqlCommand
        Dim dsAuswertungen As New DataSet
        Dim adapterDatenabruf As New SqlDataAdapter

        'Array mit übergebenen Auswertungs-Daten
        Dim astrKeys() As String
        Dim astrWerte() As String

        'Überprüfen ob überhaupt ein Datensatz markiert wärend der UserInterface offen ist!
        If intCheck = 0 Then
            MsgBox("Bitte gewünschte Anzahl Adressen eingeben!", MsgBoxStyle.Information, "TAX SOFTware")
            Exit Sub
        End If

        'Prüfen und holen des Pfades, wo sich die selektierte Vorlage befindet!
        VorlagenPfad = GetAuswertung(CmbVorlage.Text.Trim(), False)
        'Prüfen ob Auswertung vorhanden?
        If Not File.Exists(VorlagenPfad) And Not bolDesign Then
            MsgBox("Etiketten-Vorlage " & VorlagenPfad & " nicht vorhanden!", MsgBoxStyle.Information, "TAX SOFTware")
            Exit Sub
        End If

        strSQL = ""
        Dim strIds As String = ""

        ' Example: rows with ID 5 and Anzahl 2, ID 7 and Anzahl 0, ID 9 and Anzahl 1 give "5, 5,
        ' 9, ", trimmed to "5, 5, 9". A count of 0 adds nothing; CInt fails on a non-numeric cell.
        For iLoop = 0 To intAnzahlZeilen - 1
            For iLoop2 = 1 To CInt(ItemsGridEti.Item(iLoop, 0))
                strIds = strIds & CStr(ItemsGridEti.Item(iLoop, 1)) + ", "
            Next
        Next
        If strIds <> "" Then
            strIds = Strings.Left(strIds, Len(strIds) - 2)
        Else
            MsgBox("Keine Daten vorhanden!", MsgBoxStyle.Information, "TAX SOFTware")
            Exit Sub
        End If

        Dim ArrSelection As String()

        ' Splitting on the same ", " separator gives one entry per label to print, repeats
        ' included.
        ArrSelection = Split(strIds, ", ")

        'Datenbankabfrage starten
        conDatenabruf.ConnectionString = myConnectionString
        conDatenabruf.Open()

        dsAuswertungen.Clear()

        ' One query runs per entry, and each Fill appends to the AdrPrint table, so an address
        ' with Anzahl 3 appears three times in the data. The ID is converted to Integer before
        ' being put into the text, so a non-numeric entry throws here.
        For iLoop = LBound(ArrSelection) To UBound(ArrSelection)
            strSQL = "select mAdressen.*, dLand.Name as LandName from mAdressen left outer join dLand on mAdressen.Land = dLand.Code "
            ' Keeps addresses whose country has no dLand match, where the joined SpracheId is
            ' null, as well as rows with matching language.
            strSQL += "where (mAdressen.SpracheId=dLand.SpracheId or dLand.SpracheId is null) "
            strSQL += "AND AdressenId = " + CStr(CInt(ArrSelection(iLoop))) + " Order By " + SortType
            cmdDatenabruf.CommandText = strSQL
            cmdDatenabruf.Connection = conDatenabruf
            cmdDatenabruf.CommandType = CommandType.Text
            adapterDatenabruf.SelectCommand = cmdDatenabruf
            adapterDatenabruf.Fill(dsAuswertungen, "AdrPrint")
        Next

        conDatenabruf.Close()
        If dsAuswertungen.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!", MsgBoxStyle.Information, "TAX SOFTware")
            'Offene Verbindung freigeben
            cmdDatenabruf.Dispose()
            adapterDatenabruf.Dispose()
            Exit Sub
        Else
            'Offene Verbindung freigeben
            cmdDatenabruf.Dispose()
            adapterDatenabruf.Dispose()
        End If


        'Übergabe der Parameter für den Druckvorgang!
        ReDim astrKeys(4)
        ReDim astrWerte(4)

        astrKeys(0) = "strZeile1"
        astrWerte(0) = gFirmaName
        astrKeys(1) = "strZeile2"
        astrWerte(1) = "Auswertungen-Stammdaten-Adressen drucken-Etiketten"
        astrKeys(2) = "strZeile3"
        astrWerte(2) = ""
        astrKeys(3) = "Kriterien"
        astrWerte(3) = ""
        astrKeys(4) = "Anzahl"
        astrWerte(4) = CStr(dsAuswertungen.Tables(0).Rows.Count)

        ' Passes the design flag, the direct-print checkbox and the "Label" mode along with the
        ' data.
        AuswertungLLGo(VorlagenPfad, dsAuswertungen, astrKeys, astrWerte,
                       bolDesign, CbDirekt.Checked, "Label", Nothing, "", "")

    End Sub

    Private Sub CmbVorlage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'strVorlage wird in Close intern abgefragt!
        strVorlage = CmbVorlage.Text.Trim
    End Sub

    ''' <summary>
    ''' Fills the printer list and selects gDruckerSIEMI, taking the system default when the global
    ''' is empty. If the stored name is not installed, it resets the global to the default and fills
    ''' again. If still nothing matches, it picks the first printer.
    ''' </summary>
    Private Sub PopulateInstalledPrintersCombo()
        ' Add list of installed printers found to the combo box.
        Dim i As Integer
        Dim strPrinter As String


        Dim PrintDoc As New System.Drawing.Printing.PrintDocument

        If gDruckerSIEMI = "" Then gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName

        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            strPrinter = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
            ComboInstalledPrinters.Items.Add(strPrinter)
            If strPrinter = gDruckerSIEMI Then
                ComboInstalledPrinters.SelectedIndex = i
            End If
        Next

        If ComboInstalledPrinters.SelectedIndex < 0 Then
            ComboInstalledPrinters.Items.Clear()
            gDruckerSIEMI = PrintDoc.PrinterSettings.PrinterName
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                strPrinter = System.Drawing.Printing.PrinterSettings.InstalledPrinters(i)
                ComboInstalledPrinters.Items.Add(strPrinter)
                If strPrinter = gDruckerSIEMI Then
                    ComboInstalledPrinters.SelectedIndex = i
                End If
            Next

            If ComboInstalledPrinters.SelectedIndex < 0 AndAlso ComboInstalledPrinters.Items.Count > 0 Then
                ComboInstalledPrinters.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the shared printer name in step with the combo, so later printing uses the selected
    ''' printer.
    ''' </summary>
    Private Sub ComboInstalledPrinters_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInstalledPrinters.SelectionChanged
        gDruckerSIEMI = ComboInstalledPrinters.Text.Trim

    End Sub

    ''' <summary>
    ''' Selects the whole number on entry, so typing replaces the current count.
    ''' </summary>
    Private Sub On_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneAnzahl.Enter

        ' Text in Textbox entweder ganz selektieren

        sender.SelectAll()

    End Sub

#Region "Validierung der Combos"
    ''' <summary>
    ''' On leaving the template combo, text that matches no item (SelectedIndex below 0) shows a
    ''' message and returns focus. Otherwise the text is reset to the selected item's display text.
    ''' </summary>
    Private Sub Vorlagen_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmbVorlage.Leave
        If CmbVorlage.Text.Trim.Length = 0 Then
            If CmbVorlage.SelectedIndex < 0 Then
                If CmbVorlage.Items.Count >= 0 Then
                    MsgBox("Drucker nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                    Beep()
                    CmbVorlage.Focus()
                End If
            Else
                CmbVorlage.Text = CmbVorlage.Items(CmbVorlage.SelectedIndex).DisplayText
            End If
        Else
            If CmbVorlage.SelectedIndex < 0 Then
                If CmbVorlage.Items.Count >= 0 Then
                    MsgBox("Vorlage nicht vorhanden!", MsgBoxStyle.Critical, gSoftwareText)
                    Beep()
                    CmbVorlage.Focus()
                End If
            Else
                CmbVorlage.Text = CmbVorlage.Items(CmbVorlage.SelectedIndex).DisplayText
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' An emptied printer box is refilled, which reselects the stored or default printer. Text that
    ''' matches no item shows a message and keeps focus in the box.
    ''' </summary>
    Private Sub ComboInstalledPrinters_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles ComboInstalledPrinters.Leave
        If ComboInstalledPrinters.Text.Trim.Length = 0 Then
            ComboInstalledPrinters.Items.Clear()
            PopulateInstalledPrintersCombo()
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

    ''' <summary>
    ''' Also handles Leave for both combos, so those get two Leave handlers; both set intLastField
    ''' to the same tab index.
    ''' </summary>
    Private Sub UneAnzahl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CbDirekt.Leave, UneAnzahl.Leave, ComboInstalledPrinters.Leave, CmbVorlage.Leave
        intLastField = sender.tabindex
    End Sub

    ''' <summary>
    ''' Selects the whole text when a combo enters edit mode, so typing replaces it.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles ComboInstalledPrinters.AfterEnterEditMode, CmbVorlage.AfterEnterEditMode
        sender.selectall()
    End Sub

#End Region

    Private Sub UneAnzahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneAnzahl.MouseClick
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Opens the help topic named after the form, e.g. "FrmAusStaAdrEti.htm", in HilfeDatei.
    ''' </summary>
    Private Sub FrmAusStaAdrEti_HelpRequested(ByVal sender As Object,
                                            ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim hlpTopic As String = Me.Name + ".htm"
        System.Windows.Forms.Help.ShowHelp(Me.Parent, HilfeDatei, Windows.Forms.HelpNavigator.Topic, hlpTopic)

    End Sub

End Class
