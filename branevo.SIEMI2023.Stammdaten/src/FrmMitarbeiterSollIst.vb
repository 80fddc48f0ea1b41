Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Dialog that edits the target-hours year (mMitarbeiterSollIst) of the employee
''' intMitarbeiterId: year, target-time template (mSollZeit code), employment percentage,
''' holidays and the balances carried over. strGJahr names the year loaded; empty means a new
''' year is inserted. A year may stand only once per employee.
''' </summary>
Public Class FrmMitarbeiterSollIst

    ''' <summary>
    ''' Owner of the year row. It is used in every query and written on insert.
    ''' </summary>
    Public intMitarbeiterId As Integer
    ''' <summary>
    ''' Besides choosing insert or update, it holds the year as loaded. The update finds the row by
    ''' this value, so the year text itself can be changed.
    ''' </summary>
    Public strGJahr As String = ""

    ''' <summary>
    ''' The template list is filled once, at construction and before Load. It uses gFirma as it
    ''' stands at that moment.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SollZeitenLesen()
    End Sub

    Private Sub FrmMitarbeiterSollIst_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    End Sub

    ''' <summary>
    ''' Fills the template combo with the target-time codes of the company.
    ''' </summary>
    Private Sub SollZeitenLesen()
        ' Clearing first keeps the list from doubling if the method runs again.
        CmbSollZeit.Items.Clear()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT SollZeitCode FROM mSollZeit WHERE FirmaId = @FirmaId ORDER BY SollZeitCode", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    While rdr.Read
                        ' Rows with a NULL code are skipped, so the combo holds only real codes.
                        If Not rdr.IsDBNull(0) Then CmbSollZeit.Items.Add(rdr.GetString(0))
                    End While
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The employment percentage defaults to 100 and every other number to 0. strGJahr is not
    ''' reset, so the caller must clear it for a new year.
    ''' </summary>
    Public Sub DatenLoeschen()
        TxtGJahr.Text = ""
        CmbSollZeit.Text = ""
        UneAnstellung.Value = 100
        UneFerien.Value = 0
        UneFerienVJ.Value = 0
        UneGleitzeitVJ.Value = 0
    End Sub

    ''' <summary>
    ''' Loads the year strGJahr of the employee; without a row the fields stay as they are.
    ''' </summary>
    Public Sub DatenLesen()
        ' No year set means new-entry mode, and the database is not queried.
        If String.IsNullOrEmpty(strGJahr) Then Exit Sub
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' With the LEFT JOIN, a year whose SollZeitId has no matching template still loads,
            ' with an empty template text.
            Using cmd As New SqlCommand("SELECT mMitarbeiterSollIst.GJahr, mSollZeit.SollZeitCode, mMitarbeiterSollIst.Anstellung, mMitarbeiterSollIst.Ferien, " &
                                        "mMitarbeiterSollIst.FerienVJ, mMitarbeiterSollIst.Vorjahr FROM mMitarbeiterSollIst " &
                                        "LEFT JOIN mSollZeit ON mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId " &
                                        "WHERE mMitarbeiterSollIst.MitarbeiterId = @MitarbeiterId AND mMitarbeiterSollIst.GJahr = @GJahr", cnn)
                cmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                cmd.Parameters.Add("@GJahr", SqlDbType.VarChar, 10, "GJahr").Value = strGJahr.Trim
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        TxtGJahr.Text = If(rdr.IsDBNull(0), "", rdr.GetString(0))
                        CmbSollZeit.Text = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                        ' GetValue with CDbl accepts any numeric column type, such as int, decimal
                        ' or float. NULL shows as 0.
                        UneAnstellung.Value = If(rdr.IsDBNull(2), 0, CDbl(rdr.GetValue(2)))
                        UneFerien.Value = If(rdr.IsDBNull(3), 0, CDbl(rdr.GetValue(3)))
                        UneFerienVJ.Value = If(rdr.IsDBNull(4), 0, CDbl(rdr.GetValue(4)))
                        UneGleitzeitVJ.Value = If(rdr.IsDBNull(5), 0, CDbl(rdr.GetValue(5)))
                    End If
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Saves the year: an update of strGJahr when it is set, else an insert. The employment
    ''' percentage is taken for each month.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        Dim strJahr As String = TxtGJahr.Text.Trim
        If strJahr.Length = 0 Then
            MsgBox("Bitte Jahr eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        ' A template name that yields 0 or less is treated as no template chosen.
        Dim intSollZeitId As Integer = SollZeitIdLesen(CmbSollZeit.Text.Trim)
        If intSollZeitId <= 0 Then
            MsgBox("Bitte Sollzeit wählen!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mMitarbeiterSollIst WHERE MitarbeiterId = @MitarbeiterId AND GJahr = @GJahr", cnn)
                cmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                cmd.Parameters.Add("@GJahr", SqlDbType.VarChar, 10, "GJahr").Value = strJahr
                ' The duplicate count runs only when the year differs from the loaded one, because
                ' AndAlso short-circuits. Loaded "2023" and saved as "2023" skips the check.
                ' Changed to "2024" when a 2024 row exists, the save is rejected. In new mode any
                ' existing year blocks the insert.
                If strJahr <> If(strGJahr, "").Trim AndAlso CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Jahr " & strJahr & " bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            Dim strMonate As String = ""
            Dim strWerte As String = ""
            Dim strSet As String = ""
            ' For i = 1 this adds ", Anstellung1", ", @Anstellung" and ", Anstellung1 =
            ' @Anstellung". All twelve month columns are bound to the one @Anstellung parameter,
            ' so each month gets the same percentage.
            For i As Integer = 1 To 12
                strMonate &= ", Anstellung" & i
                strWerte &= ", @Anstellung"
                strSet &= ", Anstellung" & i & " = @Anstellung"
            Next
            Dim strSql As String
            If Not String.IsNullOrEmpty(strGJahr) Then
                ' Matching on @GJahrAlt, the old year, lets a row be renamed. FirmaId and
                ' MitarbeiterId are not changed by the update.
                strSql = "UPDATE mMitarbeiterSollIst SET GJahr = @GJahr, SollZeitId = @SollZeitId, Anstellung = @Anstellung" & strSet &
                    ", Ferien = @Ferien, FerienVJ = @FerienVJ, Vorjahr = @Vorjahr WHERE MitarbeiterId = @MitarbeiterId AND GJahr = @GJahrAlt"
            Else
                ' The column and value lists both hold 20 entries: 5 fixed, 12 months and 3
                ' balances. Any column added must be added to both lists.
                strSql = "INSERT INTO mMitarbeiterSollIst (MitarbeiterId, FirmaId, GJahr, SollZeitId, Anstellung" & strMonate & ", Ferien, FerienVJ, Vorjahr) " &
                    "VALUES (@MitarbeiterId, @FirmaId, @GJahr, @SollZeitId, @Anstellung" & strWerte & ", @Ferien, @FerienVJ, @Vorjahr)"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                With cmd.Parameters
                    .Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    .Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    .Add("@GJahr", SqlDbType.VarChar, 10, "GJahr").Value = strJahr
                    ' Sent for both statements. Only the update uses it. If(strGJahr, "") turns
                    ' Nothing into an empty string before Trim.
                    .Add("@GJahrAlt", SqlDbType.VarChar, 10, "GJahr").Value = If(strGJahr, "").Trim
                    .Add("@SollZeitId", SqlDbType.Int, 4, "SollZeitId").Value = intSollZeitId
                    .Add("@Anstellung", SqlDbType.Float, 8, "Anstellung").Value = CDbl(UneAnstellung.Value)
                    .Add("@Ferien", SqlDbType.Float, 8, "Ferien").Value = CDbl(UneFerien.Value)
                    .Add("@FerienVJ", SqlDbType.Float, 8, "FerienVJ").Value = CDbl(UneFerienVJ.Value)
                    ' The value in the flexitime carry-over field is stored in the Vorjahr column.
                    .Add("@Vorjahr", SqlDbType.Float, 8, "Vorjahr").Value = CDbl(UneGleitzeitVJ.Value)
                End With
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return True
    End Function

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' A SqlException from the duplicate check or the write is shown here, and the dialog
            ' stays open for another try.
            If DatenSpeichern() Then
                DialogResult = DialogResult.OK
                Close()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, gSoftwareText)
        End Try
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
