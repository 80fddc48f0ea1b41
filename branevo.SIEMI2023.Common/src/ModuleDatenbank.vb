Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' Reads that the invoice forms do on the company database.
''' </summary>
Public Module ModuleDatenbank

    ''' <summary>
    ''' The VAT details of invoice strFakNr for the QR bill's billing information (element /32/):
    ''' "rate:net amount" per rate, joined with ";", e.g. "7.7:1000.00;2.5:200.00". The stored VAT
    ''' amounts are MWSTB1 (codes 2/4), MWSTB2 (codes 3/5), MWSTB6, MWSTB7, MWSTB9 (codes 6, 7, 9);
    ''' each net amount is its VAT amount at the code's rate for the invoice period's end
    ''' (DatumBis, else the invoice date). MWSTB3 is the VAT-free amount, given as rate 0. A single
    ''' rate applies to the whole amount dblBetrag, so only the rate is returned; an invoice without
    ''' VAT amounts gives "0".
    ''' </summary>
    Public Function MWST_Saetze_Lesen(ByVal strFakNr As String, ByVal dblBetrag As Double) As String

        Dim dblBetraege(5) As Double
        Dim intCodes() As Integer = {2, 3, 6, 7, 9}
        Dim dtSatz As Date = Date.Today
        Dim lstSaetze As New List(Of String)
        Dim strSQL As String = "SELECT MWSTB1, MWSTB2, MWSTB6, MWSTB7, MWSTB9, MWSTB3, DatumBis, FakturenDatum " &
                               "FROM mRechnung WHERE FakturenNummer = @FakNr"

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = strSQL
            myCommand.Parameters.Add("@FakNr", SqlDbType.Int, 4, "FakturenNummer").Value = CInt(strFakNr)
            Dim reader As SqlDataReader = myCommand.ExecuteReader()

            If reader.Read() Then
                For i As Integer = 0 To 5
                    If Not reader.IsDBNull(i) Then dblBetraege(i) = CDbl(reader.GetValue(i))
                Next
                If Not reader.IsDBNull(7) Then dtSatz = reader.GetDateTime(7)
                Dim dtBis As Date
                If Not reader.IsDBNull(6) AndAlso Date.TryParseExact(CStr(reader.GetValue(6)).Trim, {"dd.MM.yy", "dd.MM.yyyy"},
                                       CultureInfo.InvariantCulture, DateTimeStyles.None, dtBis) Then dtSatz = dtBis
            End If
            reader.Close()

        Catch e As SqlException
            MsgBox(e.Message)
        End Try
        myCommand.Dispose()
        myConnection.Close()

        For i As Integer = 0 To 4
            Dim dblSatz As Double = LesenMWSTSatz(intCodes(i), dtSatz)
            If dblBetraege(i) <> 0 And dblSatz > 0 Then
                lstSaetze.Add(dblSatz.ToString(CultureInfo.InvariantCulture) & ":" &
                              (dblBetraege(i) * 100 / dblSatz).ToString("0.00", CultureInfo.InvariantCulture))
            End If
        Next
        If dblBetraege(5) <> 0 Then
            lstSaetze.Add("0:" & dblBetraege(5).ToString("0.00", CultureInfo.InvariantCulture))
        End If

        If lstSaetze.Count = 0 Then
            Return "0"
        ElseIf lstSaetze.Count = 1 And dblBetrag <> 0 Then
            Return lstSaetze(0).Split(":"c)(0)
        End If
        Return String.Join(";", lstSaetze)

    End Function

End Module
