Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

''' <summary>
''' Dialog that edits one address group (mAdressenGruppen) of the company, as FrmProjekteGruppen
''' does for project groups: the code is the two-digit position (TxtStelle) in the address's
''' group string followed by the group letter (TxtCode). strCode names the group loaded; empty
''' means a new group is inserted.
''' </summary>
Public Class FrmAdressenGruppen

    Public strCode As String = ""
    Private intGruppenId As Integer

    Private Sub FrmAdressenGruppen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Color.FromArgb takes alpha, red, green, blue in that order, so myArrColorBackColor(0) is
        ' the alpha part.
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
    End Sub

    ''' <summary>
    ''' Resetting intGruppenId to 0 makes the next DatenSpeichern insert a new row. TxtStelle is not
    ''' enabled again here.
    ''' </summary>
    Public Sub DatenLoeschen()
        intGruppenId = 0
        TxtStelle.Text = ""
        TxtCode.Text = ""
        TxtBeschreibung.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the row whose full code equals strCode in the current company. If none is found, the
    ''' fields and intGruppenId keep their previous values.
    ''' </summary>
    Public Sub DatenLesen()
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand("SELECT AdressenGruppenId, Code, Beschreibung FROM mAdressenGruppen WHERE FirmaId = @FirmaId AND Code = @Code", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                ' The size 3 fits the stored code of two digits plus one letter, for example
                ' "05A".
                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strCode
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        intGruppenId = rdr.GetInt32(0)
                        ' A NULL code gives an empty position and an empty letter.
                        Dim strGanz As String = If(rdr.IsDBNull(1), "", rdr.GetString(1))
                        TxtStelle.Text = Strings.Left(strGanz, 2)
                        ' Mid from position 3 takes everything after the two digits: "05A" gives
                        ' "A".
                        TxtCode.Text = Mid(strGanz, 3)
                        TxtBeschreibung.Text = If(rdr.IsDBNull(2), "", rdr.GetString(2))
                    End If
                End Using
            End Using
        End Using
        ' After a load the position is locked, so only the letter and the description can be
        ' changed. This happens even when no row was found.
        TxtStelle.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves the group. Position (1 to 60), letter and description are required, and a code may
    ''' stand only once in the company.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean
        ' OrElse stops at the first true test, so CInt runs only on text that IsNumeric accepts.
        If Not IsNumeric(TxtStelle.Text.Trim) OrElse CInt(TxtStelle.Text.Trim) < 1 OrElse CInt(TxtStelle.Text.Trim) > 60 Then
            MsgBox("Bitte eine Stelle von 1 bis 60 eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        If TxtCode.Text.Trim.Length <> 1 Then
            MsgBox("Bitte einen Code (ein Zeichen) eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        If TxtBeschreibung.Text.Trim.Length = 0 Then
            MsgBox("Bitte Beschreibung eingeben!", MsgBoxStyle.Exclamation, gSoftwareText)
            Return False
        End If
        ' The position is padded to two digits before the letter is appended, so "5" and "a" give
        ' "05" followed by FncText of "A".
        Dim strNeu As String = CInt(TxtStelle.Text.Trim).ToString("00") & FncText(TxtCode.Text.Trim.ToUpper)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            ' The row being edited is excluded from the duplicate check. For a new group
            ' intGruppenId is 0, so the code is compared with rows whose id is not 0.
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM mAdressenGruppen WHERE FirmaId = @FirmaId AND Code = @Code AND AdressenGruppenId <> @Id", cnn)
                cmd.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                cmd.Parameters.Add("@Code", SqlDbType.VarChar, 3, "Code").Value = strNeu
                cmd.Parameters.Add("@Id", SqlDbType.Int, 4, "AdressenGruppenId").Value = intGruppenId
                If CInt(cmd.ExecuteScalar) > 0 Then
                    MsgBox("Code bereits vorhanden!", MsgBoxStyle.Exclamation, gSoftwareText)
                    Return False
                End If
                ' The command and its parameters are reused for the write. The UPDATE does not use
                ' @FirmaId, so the company of an existing row stays as it is.
                If intGruppenId > 0 Then
                    cmd.CommandText = "UPDATE mAdressenGruppen SET Code = @Code, Beschreibung = @Beschreibung WHERE AdressenGruppenId = @Id"
                Else
                    cmd.CommandText = "INSERT INTO mAdressenGruppen (FirmaId, Code, Beschreibung) VALUES (@FirmaId, @Code, @Beschreibung)"
                End If
                ' @Beschreibung is added only after the count query, so only the write uses it.
                cmd.Parameters.Add("@Beschreibung", SqlDbType.VarChar, 50, "Beschreibung").Value = FncText(TxtBeschreibung.Text.Trim)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' strCode now holds the saved code, so the caller can read it after OK.
        strCode = strNeu
        Return True
    End Function

    Private Sub BtnSpeichern_Click(sender As Object, e As EventArgs) Handles BtnSpeichern.Click
        Try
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
