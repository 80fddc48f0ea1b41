' Keeps the postcode and place fields of the bank and customer addresses in step with the dPost
' table, checks the IBAN and UID entries, and handles change tracking, help, resizing and closing
' for the form. Each Leave handler on a postcode or place box first checks whether the current
' pair already matches a dPost row. If it does not, a lookup fills the opposite box from the first
' non-null match. Every query is built in the shared SqlString field and runs on its own
' connection, opened from myConnectionString and closed in a Finally block. Edits report to
' Seite1Geaendert, gated by bolChange, except for the UID check, which always reports.
Imports branevo.SIEMI2023.Common

Partial Public Class FrmBanken
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the bank postcode box loses focus. The pair is checked against dPost only when
    ''' both boxes hold text. If either box is empty, the check is skipped and PLZ() runs straight
    ''' away.
    ''' </summary>
    Private Sub TxtBankPLZ_Leave(sender As Object, e As EventArgs) Handles TxtBankPLZ.Leave
        If TxtBankOrt.Text.Trim() <> "" And TxtBankPLZ.Text.Trim() <> "" Then
            Dim sqlConnection1 As SqlClient.SqlConnection

            ' The query is rebuilt in the shared SqlString field each time, so any earlier text
            ' there is replaced.
            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            sqlConnection1 = New SqlClient.SqlConnection
            Dim daten As New SqlClient.SqlDataAdapter

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            ' Both values are trimmed before binding, so spaces around the entries do not affect
            ' the match. The sizes 10 and 40 set the declared VarChar lengths of the parameters.
            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtBankPLZ.Text.Trim
            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtBankOrt.Text.Trim
            Try
                ' ExecuteScalar returns the first column of the first matching row. When that
                ' value compares greater than zero, the pair counts as consistent and the sub
                ' returns without a lookup. The Finally block still closes the connection on this
                ' early exit.
                If cmd.ExecuteScalar() > 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                ' Any failure during the check shows its message and skips the lookup, leaving
                ' both boxes as they are.
                MsgBox(ex.Message, vbCritical, "SIEMI")
                Exit Sub
            Finally
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
        ' Reached when a box was empty or the check did not end early. It fills the place from the
        ' postcode.
        PLZ()
    End Sub

    ''' <summary>
    ''' Writes into the bank place box the first non-null Ort that dPost holds for the trimmed
    ''' postcode. With no matching row, the box keeps its text.
    ''' </summary>
    Private Sub PLZ()
        Dim sqlConnection1 As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim iCount As Integer

        If TxtBankPLZ.Text.Trim() <> "" Then
            sqlConnection1 = New SqlClient.SqlConnection
            cmd = New SqlClient.SqlCommand

            SqlString = "SELECT Ort from dPost "
            SqlString += "WHERE PLZ = @PLZ "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtBankPLZ.Text.Trim
            Try
                reader = cmd.ExecuteReader()
                Do While (reader.Read())
                    If reader.IsDBNull(0) = False Then
                        ' iCount starts at zero and goes to 1 after the first write, so later rows
                        ' cannot overwrite it. For rows NULL, then A, then B, the box gets A. The
                        ' loop still reads the remaining rows.
                        If iCount = 0 Then
                            TxtBankOrt.Text = reader.GetString(0)
                            iCount += 1
                        End If
                    End If
                Loop
            Catch ex As SqlClient.SqlException
                ' Only database errors are shown here. Any other exception type leaves this sub
                ' after the Finally block runs.
                MsgBox(ex.Message, vbCritical, "SIEMI")
            Finally
                ' reader is still Nothing when ExecuteReader throws, which is why it is checked
                ' before being closed.
                If reader IsNot Nothing Then reader.Close()
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Works like the postcode handler but for the bank place box: the same pair check, then Ort()
    ''' to fill the postcode from the place.
    ''' </summary>
    Private Sub TxtBankOrt_Leave(sender As Object, e As EventArgs) Handles TxtBankOrt.Leave
        If TxtBankOrt.Text.Trim() <> "" And TxtBankPLZ.Text.Trim() <> "" Then
            Dim sqlConnection1 As SqlClient.SqlConnection

            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            sqlConnection1 = New SqlClient.SqlConnection
            Dim daten As New SqlClient.SqlDataAdapter

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtBankPLZ.Text.Trim
            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtBankOrt.Text.Trim
            Try
                If cmd.ExecuteScalar() > 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "SIEMI")
                Exit Sub
            Finally
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
        Ort()
    End Sub

    ''' <summary>
    ''' Reverse lookup that takes the trimmed place and writes the first non-null PLZ found for it
    ''' into the bank postcode box. A place shared by several postcodes yields whichever row the
    ''' reader returns first, because the query sets no order.
    ''' </summary>
    Private Sub Ort()
        Dim sqlConnection1 As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim iCount As Integer

        If TxtBankOrt.Text.Trim() <> "" Then
            sqlConnection1 = New SqlClient.SqlConnection
            cmd = New SqlClient.SqlCommand

            SqlString = "SELECT PLZ from dPost "
            SqlString += "WHERE Ort = @Ort "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtBankOrt.Text.Trim
            Try
                reader = cmd.ExecuteReader()
                Do While (reader.Read())
                    If reader.IsDBNull(0) = False Then
                        If iCount = 0 Then
                            TxtBankPLZ.Text = reader.GetString(0)
                            iCount += 1
                        End If
                    End If
                Loop
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, vbCritical, "SIEMI")
            Finally
                If reader IsNot Nothing Then reader.Close()
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Customer-address counterpart of the bank postcode handler. It works on TxtKundenPLZ and
    ''' TxtKundenOrt and ends in PLZ_Kunden().
    ''' </summary>
    Private Sub TxtKundenPLZ_Leave(sender As Object, e As EventArgs) Handles TxtKundenPLZ.Leave
        If TxtKundenOrt.Text.Trim() <> "" And TxtKundenPLZ.Text.Trim() <> "" Then
            Dim sqlConnection1 As SqlClient.SqlConnection

            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            sqlConnection1 = New SqlClient.SqlConnection
            Dim daten As New SqlClient.SqlDataAdapter

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtKundenPLZ.Text.Trim
            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtKundenOrt.Text.Trim
            Try
                If cmd.ExecuteScalar() > 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "SIEMI")
                Exit Sub
            Finally
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
        PLZ_Kunden()
    End Sub

    ''' <summary>
    ''' Same lookup as PLZ(), but it reads the customer postcode and writes the customer place box.
    ''' </summary>
    Private Sub PLZ_Kunden()
        Dim sqlConnection1 As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim iCount As Integer

        If TxtKundenPLZ.Text.Trim() <> "" Then
            sqlConnection1 = New SqlClient.SqlConnection
            cmd = New SqlClient.SqlCommand

            SqlString = "SELECT Ort from dPost "
            SqlString += "WHERE PLZ = @PLZ "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtKundenPLZ.Text.Trim
            Try
                reader = cmd.ExecuteReader()
                Do While (reader.Read())
                    If reader.IsDBNull(0) = False Then
                        If iCount = 0 Then
                            TxtKundenOrt.Text = reader.GetString(0)
                            iCount += 1
                        End If
                    End If
                Loop
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, vbCritical, "SIEMI")
            Finally
                If reader IsNot Nothing Then reader.Close()
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Customer counterpart of the bank place handler, ending in Ort_Kunden().
    ''' </summary>
    Private Sub TxtKundenOrt_Leave(sender As Object, e As EventArgs) Handles TxtKundenOrt.Leave
        If TxtKundenOrt.Text.Trim() <> "" And TxtKundenPLZ.Text.Trim() <> "" Then
            Dim sqlConnection1 As SqlClient.SqlConnection

            SqlString = "SELECT * from dPost "
            SqlString += "WHERE PLZ = @PLZ "
            SqlString += " AND Ort = @Ort "

            sqlConnection1 = New SqlClient.SqlConnection
            Dim daten As New SqlClient.SqlDataAdapter

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@PLZ", SqlDbType.VarChar, 10, "PLZ").Value = TxtKundenPLZ.Text.Trim
            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtKundenOrt.Text.Trim
            Try
                If cmd.ExecuteScalar() > 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "SIEMI")
                Exit Sub
            Finally
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
        Ort_Kunden()
    End Sub

    ''' <summary>
    ''' Same as Ort(), but for the customer boxes: the first non-null PLZ for the customer place
    ''' goes into TxtKundenPLZ.
    ''' </summary>
    Private Sub Ort_Kunden()
        Dim sqlConnection1 As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim iCount As Integer

        If TxtKundenOrt.Text.Trim() <> "" Then
            sqlConnection1 = New SqlClient.SqlConnection
            cmd = New SqlClient.SqlCommand

            SqlString = "SELECT PLZ from dPost "
            SqlString += "WHERE Ort = @Ort "

            sqlConnection1.ConnectionString = myConnectionString
            sqlConnection1.Open()

            cmd.Connection = sqlConnection1
            cmd.CommandText = SqlString

            cmd.Parameters.Add("@Ort", SqlDbType.VarChar, 40, "Ort").Value = TxtKundenOrt.Text.Trim
            Try
                reader = cmd.ExecuteReader()
                Do While (reader.Read())
                    If reader.IsDBNull(0) = False Then
                        If iCount = 0 Then
                            TxtKundenPLZ.Text = reader.GetString(0)
                            iCount += 1
                        End If
                    End If
                Loop
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message, vbCritical, "SIEMI")
            Finally
                If reader IsNot Nothing Then reader.Close()
                sqlConnection1.Close()
                sqlConnection1.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Because of the Focused test, only changes made while the search box has focus reload the
    ''' grid. Value changes that happen while another control has focus are ignored. The caption is
    ''' reset before PopulateDataGridBanken runs.
    ''' </summary>
    Private Sub TxtSucheBankenNr_ValueChanged(sender As Object, e As EventArgs) Handles TxtSucheBankenNr.ValueChanged
        If TxtSucheBankenNr.Focused() Then
            Me.Text = "Banken bearbeiten"
            PopulateDataGridBanken()
        End If
    End Sub

    ''' <summary>
    ''' Shared ValueChanged/CheckedChanged handler for the editable bank and customer fields. It
    ''' marks the page as changed only while bolChange is set, so changes made while the flag is
    ''' cleared leave the page state alone.
    ''' </summary>
    Private Sub On_change(sender As Object, e As EventArgs) Handles TxtBankNummer.ValueChanged, TxtESR.ValueChanged,
         TxtESR1.ValueChanged, TxtKonto.ValueChanged, CbDefault.CheckedChanged, TxtBank.ValueChanged,
        TxtBankPLZ.ValueChanged, TxtBankOrt.ValueChanged, TxtKundenHausnummer.ValueChanged, TxtKundenName.ValueChanged,
        TxtUID.ValueChanged, TxtKundenStrasse.ValueChanged, TxtKundenOrt.ValueChanged, TxtKundenPLZ.ValueChanged, TxtIBAN.ValueChanged

        If bolChange Then
            Seite1Geaendert()
        End If

    End Sub

    Private Sub On_AfterEnterEditMode(sender As Object, e As EventArgs) Handles TxtBankNummer.AfterEnterEditMode,
            TxtESR1.AfterEnterEditMode, TxtESR.AfterEnterEditMode, TxtKonto.AfterEnterEditMode,
             TxtUID.AfterEnterEditMode, TxtBank.AfterEnterEditMode, TxtBankPLZ.AfterEnterEditMode, TxtBankOrt.AfterEnterEditMode, TxtSucheBankenNr.AfterEnterEditMode, TxtKundenHausnummer.AfterEnterEditMode,
           TxtKundenName.AfterEnterEditMode, TxtKundenStrasse.AfterEnterEditMode, TxtKundenOrt.AfterEnterEditMode, TxtKundenPLZ.AfterEnterEditMode, TxtIBAN.AfterEnterEditMode

        ' sender is used late-bound, so every control listed in Handles must expose SelectAll.
        ' Entering edit mode selects the whole content, so typing replaces it.
        sender.selectall()

    End Sub


    Private Sub TxtIBAN_Leave(sender As Object, e As EventArgs) Handles TxtIBAN.Leave
        IBANPruefen()
    End Sub

    ''' <summary>
    ''' An empty IBAN clears and hides the warning. Otherwise the warning text is set first and
    ''' shown only when PruefenIBAN rejects the value. The emptiness test reads Text, while the
    ''' validation reads Value converted to String.
    ''' </summary>
    Private Sub IBANPruefen()
        If TxtIBAN.Text.Trim.Length = 0 Then

            LblIBAN.Text = ""
            LblIBAN.Visible = False
        Else
            LblIBAN.Text = "Fehler in IBAN-Nr.! (UU** **** **** **** **** **** **** **** **)"
            If PruefenIBAN(CType(TxtIBAN.Value, String)) = True Then
                LblIBAN.Visible = False
            Else
                LblIBAN.Visible = True

            End If
        End If
    End Sub


    Private Sub FrmBanken_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' On closing, the form caption is passed to MdiFensterDarstellen on the interface
            ' found by GetMIDParent, starting from the MDI parent.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            ' A NotImplementedException from that call is shown as an information message instead
            ' of propagating out of the close event.
            MsgBox(ex.Message, vbInformation, "SIEMI")

        End Try

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. A result from a parent replaces any match at the
    ''' current level. The function therefore returns the topmost control in the chain if it
    ''' implements IFormAction, and Nothing otherwise. For a chain child, then container, then root,
    ''' only whether root implements IFormAction decides the result.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        GetMIDParent = Nothing
        If TypeOf ctrl Is IFormAction Then
            GetMIDParent = ctrl
        End If
        If Not ctrl.Parent Is Nothing Then
            GetMIDParent = GetMIDParent(ctrl.Parent)
        End If

    End Function

    Private Sub FrmBanken_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Dim sFensterHilfe As String
        ' The help topic depends on the form name and the selected tab index, so each tab can open
        ' its own topic in HilfeDatei.
        sFensterHilfe = AktivesFensterHilfe(Me.Name, CType(TabControl1.SelectedIndex, Short))
        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, sFensterHilfe)
    End Sub

    Private Sub FrmBanken_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Grid columns are reformatted on resize only while bolFormatDataGridBanken is set.
        If bolFormatDataGridBanken Then
            GitterFormatieren()
        End If
    End Sub


    ''' <summary>
    ''' Checks the UID text position by position. Positions 1 to 3 must be letters from the listed
    ''' alphabet, 4 a hyphen, and 5 to 7, 9 to 11 and 13 to 15 digits. Positions 16 to 30 may be
    ''' letters, a space or one of / + - \ &lt; &gt;. Positions 8 and 12, and anything past 30, are
    ''' not checked. Trimmed text shorter than 15 characters fails. Example: ABC-123.456.789 passes,
    ''' while ABC-12.3456.789 fails at position 7.
    ''' </summary>
    Private Sub UID_Leave(sender As Object, e As EventArgs) Handles TxtUID.Leave
        Dim strTmp As String
        Dim b As Boolean
        Dim strZeichen As String
        Dim iCount As Integer

        b = True
        strTmp = sender.text
        If strTmp.Trim.Length > 0 Then
            If strTmp.Trim.Length < 15 Then
                b = False
            End If
            ' The loop walks the untrimmed text, while the length test above uses the trimmed
            ' length. A leading space therefore lands on position 1 and fails the letter check.
            For iCount = 1 To strTmp.Length
                strZeichen = Mid(strTmp, iCount, 1)
                Select Case iCount
                    Case 1, 2, 3
                        ' InStr returns 0 when the character is not in the allowed string, so a
                        ' result below 1 marks a character outside the set.
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", strZeichen) < 1 Then
                            b = False
                        End If
                    Case 4
                        If strZeichen <> "-" Then
                            b = False
                        End If
                    Case 5, 6, 7, 9, 10, 11, 13, 14, 15
                        If InStr("0123456789", strZeichen) < 1 Then
                            b = False
                        End If
                    Case 16 To 30
                        If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ /+-\<>", strZeichen) < 1 Then
                            b = False
                        End If
                End Select
            Next
        End If
        ' Blank input leaves b True, so the warning label is hidden for an empty UID.
        If b Then
            LbUID.Visible = False
        Else
            LbUID.Visible = True
        End If
        ' Unlike On_change, this call runs on every leave, whether or not bolChange is set and
        ' whether or not the UID passed.
        Seite1Geaendert()


    End Sub

End Class
