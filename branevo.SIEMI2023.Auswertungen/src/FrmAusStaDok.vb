Imports System.IO
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' Master-data list of the documents (menu Auswertungen - Stammdaten - Dokumente): for each
''' address of the chosen search-key range, the files in its documents folder (main documents
''' folder + search key, as the address window keeps them), with their subfolder, date and size.
''' </summary>
Public Class FrmAusStaDok

    ''' <summary>
    ''' Fills the export choices and both address boxes, and colours the form from the global colour
    ''' array. Both boxes are filled from one query sorted by search key, so they hold the same keys
    ''' in the same order.
    ''' </summary>
    Private Sub FrmAusStaDok_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        CmbExport.Items.Clear()
        ' The empty first entry means no export. BtnOK_Click opens the viewer only when
        ' CmbExport.Text is empty and direct printing is off.
        CmbExport.Items.Add("")
        ' The loop stops at UBound - 1, so the last element of gaExport is not added. For example,
        ' an upper bound of 3 adds indexes 0 to 2.
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next i
        CmbVonAdr.Items.Clear()
        CmbBisAdr.Items.Clear()
        Try
            Using cn As New SqlConnection(myConnectionString)
                cn.Open()
                Dim cmd As New SqlCommand("SELECT Suchschluessel FROM mAdressen WHERE FirmaId = @FirmaId ORDER BY Suchschluessel", cn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        ' Addresses with a null search key are skipped, so they appear in neither
                        ' box.
                        If Not rdr.IsDBNull(0) Then
                            CmbVonAdr.Items.Add(rdr.GetString(0))
                            CmbBisAdr.Items.Add(rdr.GetString(0))
                        End If
                    End While
                End Using
            End Using
        Catch ex As SqlException
            ' After this message both boxes stay empty, so the default range below is not set.
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
        ' The default range spans every address.
        If CmbVonAdr.Items.Count > 0 Then
            CmbVonAdr.SelectedIndex = 0
            CmbBisAdr.SelectedIndex = CmbBisAdr.Items.Count - 1
        End If
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Close()
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' The Ctrl state is read at the moment of the click. With Ctrl held, the list goes to
        ' AuswertungLLGo in design mode instead of the viewer.
        Dim blnDesign As Boolean = My.Computer.Keyboard.CtrlKeyDown
        Cursor.Current = Cursors.AppStarting
        Dim dsDokumente As DataSet = DokumenteLesen(CmbVonAdr.Text, CmbBisAdr.Text)
        ' DokumenteLesen returns Nothing only after it has shown its own database error, so this
        ' exit shows no second message.
        If dsDokumente Is Nothing Then Exit Sub
        If dsDokumente.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        ' strList and strInhalt pair by index as List & Label variables. For example, "Anzahl"
        ' gets the row count as text.
        Dim strListe As String = GetAuswertung("Dokumente.lst", False)
        Dim strList() As String = {"strZeile1", "strZeile2", "Kriterien", "Anzahl"}
        Dim strInhalt() As String = {gFirmaName, "Stammdaten - Dokumente",
                                     "Adressen: " & CmbVonAdr.Text & " - " & CmbBisAdr.Text, CStr(dsDokumente.Tables(0).Rows.Count)}
        If blnDesign Then
            AuswertungLLGo(strListe, dsDokumente, strList, strInhalt, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            Dim frmView As New FrmViewControlLL(strListe, dsDokumente, strList, strInhalt, blnDesign, CbDirekt.Checked,
                                               Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' The viewer form is built in every case but shown only when neither direct printing
            ' nor an export format is chosen. Otherwise it is closed right after construction.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                frmView.Close()
            Else
                frmView.Show()
                ' The MDI windows are arranged only when the parent implements IFormAction.
                ' Otherwise this step is skipped without a message.
                If TypeOf Me.MdiParent Is IFormAction Then CType(Me.MdiParent, IFormAction).MdiFensterDarstellen(strListe)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The table "Auswertung": one row per file below the folder of each address from strVon to
    ''' strBis (search keys, both included), sorted by search key and path.
    ''' </summary>
    Friend Shared Function DokumenteLesen(strVon As String, strBis As String) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Auswertung")
        dt.Columns.Add("Suchschluessel", GetType(String))
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Vorname", GetType(String))
        dt.Columns.Add("Ordner", GetType(String))
        dt.Columns.Add("Datei", GetType(String))
        dt.Columns.Add("Datum", GetType(Date))
        dt.Columns.Add("GroesseKB", GetType(Double))

        ' The global main path is refreshed on every call. An address folder is this path with the
        ' search key appended directly, with no separator added in between.
        gstrHauptPfad = LesenPfadDokumente()
        Try
            Using cn As New SqlConnection(myConnectionString)
                cn.Open()
                Dim cmd As New SqlCommand("SELECT Suchschluessel, Name, Vorname FROM mAdressen WHERE FirmaId = @FirmaId " &
                                          "AND Suchschluessel >= @von AND Suchschluessel <= @bis ORDER BY Suchschluessel", cn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
                ' Both ends are trimmed and compared as strings, inclusive. With von "A" and bis
                ' "C", the key "B1" is included but "CA" is not, because it sorts after "C". A von
                ' above bis gives no rows.
                cmd.Parameters.Add("@von", SqlDbType.VarChar, 50).Value = strVon.Trim
                cmd.Parameters.Add("@bis", SqlDbType.VarChar, 50).Value = strBis.Trim
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        ' A NULL search key fails both range comparisons, so every row read here
                        ' has a key.
                        Dim strSuch As String = rdr.GetString(0)
                        Dim strOrdner As String = gstrHauptPfad & strSuch
                        ' An address without a folder adds no rows and is missing from the list.
                        If Directory.Exists(strOrdner) Then
                            ' Files in subfolders are included. Sorting the full paths without
                            ' regard to case keeps the files of each subfolder together.
                            Dim astrDateien() As String = Directory.GetFiles(strOrdner, "*", SearchOption.AllDirectories)
                            Array.Sort(astrDateien, StringComparer.OrdinalIgnoreCase)
                            For Each strDatei As String In astrDateien
                                Dim fi As New FileInfo(strDatei)
                                dt.Rows.Add(strSuch, If(rdr.IsDBNull(1), "", rdr.GetString(1)), If(rdr.IsDBNull(2), "", rdr.GetString(2)),
                                            fi.DirectoryName.Substring(strOrdner.Length).TrimStart("\"c, "/"c), fi.Name,
                                            fi.LastWriteTime, Math.Round(fi.Length / 1024, 1))
                            Next
                        End If
                    End While
                End Using
            End Using
        Catch ex As SqlException
            ' The partly filled table is discarded. BtnOK_Click treats Nothing as a signal to
            ' stop.
            MsgBox("Fehler beim Einlesen der Adressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            Return Nothing
        End Try
        Return ds
    End Function

End Class
