Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Dialog that edits one hourly rate (mMitarbeiterAnsaetze) of the employee intMitarbeiterId.
''' intMitarbeiterAnsatzId decides the mode: above zero an update of that row, otherwise an
''' insert. The number is required and may stand only once per employee.
''' </summary>
Public Class FrmMitarbeiterAnsaetzeBearbeiten

    ''' <summary>
    ''' Set by the caller before DatenLesen or DatenSpeichern. A value of 0 means a new rate.
    ''' DatenLoeschen does not reset it. In the duplicate check, an id of 0 excludes no row unless a
    ''' row has id 0.
    ''' </summary>
    Public intMitarbeiterAnsatzId As Integer
    Public intMitarbeiterId As Integer

    Private Sub FrmMitarbeiterAnsaetzeBearbeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Color.FromArgb takes alpha, red, green, blue in that order, so the shared array must
        ' hold its four values in that order.
        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    End Sub

    ''' <summary>
    ''' If no row has this id, the fields keep their values. GetInt32 and GetDouble need the columns
    ''' to be int and float, or the reader throws.
    ''' </summary>
    Public Sub DatenLesen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT AnsatzNr, Beschreibung, Ansatz FROM mMitarbeiterAnsaetze WHERE MitarbeiterAnsaetzeId = @Id", cnn)
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "MitarbeiterAnsaetzeId").Value = intMitarbeiterAnsatzId
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        UneAnsatzNr.Value = If(rdr.IsDBNull(0), 0, rdr.GetInt32(0))
                        TxtBeschreibung.Text = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                        UneAnsatz.Value = If(rdr.IsDBNull(2), 0, rdr.GetDouble(2))
                    End If
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Clears only the fields. The id that chooses insert or update is left as it is.
    ''' </summary>
    Public Sub DatenLoeschen()
        UneAnsatzNr.Value = 0
        TxtBeschreibung.Text = ""
        UneAnsatz.Value = 0
    End Sub

    Public Function DatenSpeichern() As Boolean
        ' CInt rounds a fractional value to the nearest integer before the check. A value of 0 or
        ' below is rejected before any connection is opened.
        Dim intNr As Integer = CInt(UneAnsatzNr.Value)
        If intNr <= 0 Then
            MsgBox("Bitte Ansatz-Nr. eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The row being edited is excluded, so saving row 7 again with its own number 3 counts
            ' only other rows with number 3. The result is 0, and the save goes on.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mMitarbeiterAnsaetze WHERE MitarbeiterId = @MitarbeiterId AND AnsatzNr = @AnsatzNr AND MitarbeiterAnsaetzeId <> @Id", cnn)
                cmd.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                cmd.Parameters.Add("@AnsatzNr", SqlDbType.Int, 4, "AnsatzNr").Value = intNr
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "MitarbeiterAnsaetzeId").Value = intMitarbeiterAnsatzId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Ansatz-Nr. bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
            End Using
            Dim strSql As String
            If intMitarbeiterAnsatzId > 0 Then
                strSql = "UPDATE mMitarbeiterAnsaetze SET AnsatzNr = @AnsatzNr, Beschreibung = @Beschreibung, Ansatz = @Ansatz, " &
                    "UpdatedBy = @UpdatedBy, UpdatedDate = @UpdatedDate WHERE MitarbeiterAnsaetzeId = @Id"
            Else
                strSql = "INSERT INTO mMitarbeiterAnsaetze (MitarbeiterId, AnsatzNr, Beschreibung, Ansatz, UpdatedBy, UpdatedDate) " &
                    "VALUES (@MitarbeiterId, @AnsatzNr, @Beschreibung, @Ansatz, @UpdatedBy, @UpdatedDate)"
            End If
            Using cmd As New SqlCommand(strSql, cnn)
                With cmd.Parameters
                    ' Both SQL texts share this parameter list. The update ignores @MitarbeiterId,
                    ' so the owning employee never changes, and the insert ignores @Id.
                    .Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    .Add("@AnsatzNr", SqlDbType.Int, 4, "AnsatzNr").Value = intNr
                    .Add("@Beschreibung", SqlDbType.VarChar, 200, "Beschreibung").Value = FncText(TxtBeschreibung.Text.Trim)
                    .Add("@Ansatz", SqlDbType.Float, 8, "Ansatz").Value = CDbl(UneAnsatz.Value)
                    .Add("@UpdatedBy", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    ' The timestamp is taken when the command is built, not when the dialog
                    ' opened.
                    .Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = Now
                    .Add("@Id", SqlDbType.Int, 4, "MitarbeiterAnsaetzeId").Value = intMitarbeiterAnsatzId
                End With
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' Reached only after the write. A SqlException from the check or the write goes to the
        ' caller.
        Return True
    End Function

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
            ' The dialog closes with OK only after a successful save. On a SqlException it stays
            ' open after the message. Other exception types are not caught here.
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
