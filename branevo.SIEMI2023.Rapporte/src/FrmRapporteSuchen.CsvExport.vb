' Writes the rows of the report grid to a semicolon-separated CSV file in the user's Downloads
' folder, then opens that file with the program associated with it. BtnDrucken_Click builds a
' header line from the column captions of the first row and then one line per grid row, passing
' each cell value through CsvFeld for quoting. GetDownloadsPath supplies the target folder.
' SetProjekteNummerItem keeps the project number combo in step with the selected project code.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Imports Infragistics.Win.UltraWinGrid

Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    Private Sub BtnDrucken_Click(sender As System.Object, e As System.EventArgs) Handles BtnDrucken.Click
        'Vom DataGrid die Zeilen herausschreiben

        Dim StreamW As System.IO.StreamWriter
        Dim FEncoding As System.Text.Encoding
        Dim strTempString, strFilename As String
        Dim inti, intRow As Integer
        Dim intj As Short

        FEncoding = System.Text.Encoding.Default

        strFilename = GetDownloadsPath() & "\RapporteSuchen.CSV"

        ' An empty grid gives nothing to write, so no file is opened.
        If (Me.DataGridRapport.Rows.Count = 0) Then
            Return
        End If
        'Prüfen, ob File bereits existiert, gfs. überschreiben
        If (System.IO.File.Exists(strFilename)) Then
            If (MsgBox("Wollen Sie die Datei '" & strFilename & "' überschreiben?",
                       MsgBoxStyle.YesNo, gSoftwareText) = MsgBoxResult.No) Then
                Return
            End If
        End If

        ' Passing False for append replaces any existing file, which the user has just agreed to.
        StreamW = New System.IO.StreamWriter(strFilename, False, FEncoding)

        strTempString = ""
        'Spaltenbezeichnungen
        For inti = 0 To Me.DataGridRapport.Rows(0).Cells.Count - 1
            If (inti > 0) Then
                strTempString = strTempString & ";"
            End If
            strTempString = strTempString & Me.DataGridRapport.Rows(0).Cells(inti).Column.Header.Caption
        Next
        ' The loop leaves the counter one past the last column, so stepping back makes it the last
        ' column index, which bounds every data row; with 5 columns it ends at 5 and becomes 4.
        inti = inti - 1

        Try
            StreamW.WriteLine(strTempString)

            For intRow = 0 To Me.DataGridRapport.Rows.Count - 1
                strTempString = ""
                For intj = 0 To inti
                    If (intj > 0) Then
                        strTempString = strTempString & ";"
                    End If
                    strTempString = strTempString & CsvFeld(Me.DataGridRapport.Rows(intRow).Cells(intj).Value)
                Next
                StreamW.WriteLine(strTempString)
            Next
            StreamW.Close()

        Catch ex As SqlException
            StreamW.Close()
        End Try

        ' Starting the file path lets the shell open the CSV in its associated application.
        Process.Start(strFilename)

    End Sub


    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty field. A value containing a semicolon,
    ''' quote, CR or LF is wrapped in quotes with inner quotes doubled, so a"b;c becomes "a""b;c".
    ''' </summary>
    Private Function CsvFeld(ByVal wert As Object) As String
        Dim s As String = CStr("" & wert)
        If (s.Contains(";") OrElse s.Contains("""") OrElse s.Contains(vbCr) OrElse s.Contains(vbLf)) Then
            Return """" & s.Replace("""", """""") & """"
        End If
        Return s
    End Function

    Public Function GetDownloadsPath() As String

        Dim pathString As String
        pathString =
            CStr(Environ("USERPROFILE")) & "\Downloads"
        Return pathString

    End Function

    ''' <summary>
    ''' A numeric code selects the CmbProjekteNummer item with the same DataValue, a non-numeric
    ''' code selects its first item, and no selected code clears the selection.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        If (IsNothing(Me.CmbProjekteCode.SelectedItem) = False) Then
            If (IsNumeric(Me.CmbProjekteCode.SelectedItem.DataValue)) Then
                Dim iCode As Integer
                iCode = CInt(Me.CmbProjekteCode.SelectedItem.DataValue)

                Dim i As Integer = 0
                ' The scan starts at the first item and stops at the first item whose DataValue
                ' equals the code.
                While (CmbProjekteNummer.Items(i).DataValue <> iCode)
                    i += 1
                End While
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(i)
            Else
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
            End If
        Else
            CmbProjekteNummer.SelectedIndex = -1
        End If

    End Sub


End Class
