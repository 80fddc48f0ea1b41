' Two private helpers of the form read invoice data over a fresh SqlClient connection built from
' the shared myConnectionString, and each closes its reader, command and connection in a Finally
' block. MWSTSatz12Lesen walks every report line of one invoice number and prices each line
' according to the range its service code falls in. It then books the line's VAT into one of two
' buckets, depending on whether the report date lies inside the second rate's validity window.
' Both sums are rounded to 0.05 and returned as a "x;y" string. LesenAlleKommentare joins the
' non-NULL comments of all invoice rows with the same number into one ";"-separated string.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.Math


Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid


Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form


#Region "Bodytext"

    ''' <summary>
    ''' Returns the VAT of invoice intRENr, split by rate, as text such as "12.35;3.4". The bucket
    ''' order is swapped according to the last row read, as explained at the return.
    ''' </summary>
    Private Function MWSTSatz12Lesen(ByVal intRENr As Long) As String


        Dim moneyDbl1, moneyDbl2 As Double
        Dim intLeistungenId, intMwstid As Integer
        Dim dblZeile, dblMenge, dblPreis, dblFaktor, dblSatz1, dblSatz2 As Double
        Dim strInklExkl As Char
        Dim dblMwstSatz As Double
        Dim dblMwst As Double
        Dim strReturn As String = ""
        Dim sqlString As String

        ' Starts at 2, so an invoice with no rows returns the second-rate sum (0) first.
        Dim intWochenTag As Integer = 2
        Dim intFakArt As Integer
        Dim dtRechnungsdatum, dtbisDatum, dtvonDatum As Date


        '-------------------------------------------------------------------------------------
        Dim SqlStrg As SqlConnection = New SqlConnection  ' oLeDbConnection
        Dim CmdStrg As SqlCommand = New SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing

        ' The connection is opened before the Try, so a failing Open propagates to the caller
        ' instead of reaching the Finally.
        SqlStrg.ConnectionString = myConnectionString   'Connection String erzeugen

        SqlStrg.Open()

        Try
        If intRENr > 0 Then

            moneyDbl1 = 0
            moneyDbl2 = 0

            ' Rows are ordered by report date ascending, so the last row read, which decides
            ' intWochenTag, is the latest report.
            sqlString = "SELECT mLeistungen.LeistungenCode, mLeistungen.FibuKonto, mLeistungen.Kostenart, mLeistungen.Kostenstelle, A.Anzahl, A.LeistungenFaktor, A.AnsatzBetrag, A.MWSTId, A.WaehrungId, A.WaehrungFaktor, dMWST.MWSTCode, dMWST.Satz, dMWST.Satz2, dMwst.vonDatumSatz2, dMWST.BisDatumSatz2, dMWST.ExportCode, dMWST.ExportCode2, dMWST.InklExkl, A.RapporteDatum, A.FakturenArt, A.ProAnzahl, A.Rabatt, dMwst.vonDatumSatz FROM ((mRapporte A INNER JOIN mProjekte ON A.ProjekteID = mProjekte.ProjekteId) INNER JOIN mLeistungen ON A.LeistungenId = mLeistungen.LeistungenId) INNER JOIN dMWST ON A.MwstId = dMWST.Mwstid Where A.FakturenNummer = @FakturenNummer order by A.Rapportedatum ASC"

            CmdStrg.Connection = SqlStrg
            CmdStrg.CommandText = sqlString

            CmdStrg.Parameters.Add("@FakturenNummer", System.Data.SqlDbType.Int, 4, "FakturenNummer").Value = intRENr

            MyDataReader = CmdStrg.ExecuteReader()

            Try

                Dim intPosFakArt As Integer = 0
                Dim dtRechnungsdatum1 As Date
                Dim dblMWSTSatz1 As Double = 0

                Dim dblProAnzahl As Double = 1
                Dim dblRabatt As Double = 0


                While MyDataReader.Read()
                    ' Column 13 is vonDatumSatz2. NULL or unreadable dates fall back to 01.01.1900
                    ' here and for columns 14, 18 and 22.
                    If (Not MyDataReader.IsDBNull(13)) Then
                        Try
                            dtvonDatum = MyDataReader.GetDateTime(13)
                        Catch ex As FormatException
                            dtvonDatum = CDate("01.01.1900")
                        End Try

                    Else

                        dtvonDatum = CDate("01.01.1900")

                    End If

                    If (Not MyDataReader.IsDBNull(14)) Then
                        Try
                            dtbisDatum = MyDataReader.GetDateTime(14)
                        Catch ex As FormatException
                            dtbisDatum = CDate("01.01.1900")
                        End Try

                    Else

                        dtbisDatum = CDate("01.01.1900")

                    End If

                    If (Not MyDataReader.IsDBNull(18)) Then
                        Try
                            dtRechnungsdatum = MyDataReader.GetDateTime(18)
                        Catch ex As FormatException
                            dtRechnungsdatum = CDate("01.01.1900")
                        End Try

                    Else

                        dtRechnungsdatum = CDate("01.01.1900")

                    End If

                    ' A report dated inside [vonDatumSatz2, BisDatumSatz2], bounds included, uses
                    ' rate 2. If both bounds are NULL, the window shrinks to the single day
                    ' 01.01.1900.
                    If dtRechnungsdatum >= dtvonDatum And dtRechnungsdatum <= dtbisDatum Then
                        intPosFakArt = 2
                    Else
                        intPosFakArt = 1

                    End If

                    If (Not MyDataReader.IsDBNull(0)) Then

                        intLeistungenId = MyDataReader.GetInt32(0)

                    End If

                    If (Not MyDataReader.IsDBNull(4)) Then

                        dblMenge = MyDataReader.GetDouble(4)

                    End If

                    If (Not MyDataReader.IsDBNull(5)) Then

                        dblPreis = MyDataReader.GetDouble(5)

                    End If

                    If (Not MyDataReader.IsDBNull(6)) Then

                        dblFaktor = MyDataReader.GetDouble(6)

                    End If


                    If (Not MyDataReader.IsDBNull(10)) Then

                        MyDataReader.GetInt32(10)

                    End If

                    If (Not MyDataReader.IsDBNull(11)) Then

                        dblSatz1 = MyDataReader.GetDouble(11)

                        dblMWSTSatz1 = dblSatz1

                    End If

                    If (Not MyDataReader.IsDBNull(12)) Then

                        dblSatz2 = MyDataReader.GetDouble(12)

                    End If


                    If (Not MyDataReader.IsDBNull(17)) Then

                        ' Only an uppercase "I" after ToUpper selects inclusive calculation below.
                        ' Any other value is treated as exclusive.
                        strInklExkl = MyDataReader.GetString(17).ToUpper

                    End If

                    ' FakturenArt, ProAnzahl and Rabatt are reset to 0, 1 and 0 for a NULL column,
                    ' so one row's value never leaks into the next.
                    If (Not MyDataReader.IsDBNull(19)) Then

                        intFakArt = MyDataReader.GetValue(19)
                    Else
                        intFakArt = 0
                    End If


                    If (Not MyDataReader.IsDBNull(20)) Then

                        dblProAnzahl = MyDataReader.GetValue(20)
                    Else
                        dblProAnzahl = 1
                    End If

                    If (Not MyDataReader.IsDBNull(21)) Then

                        dblRabatt = MyDataReader.GetValue(21)
                    Else
                        dblRabatt = 0
                    End If

                    If (Not MyDataReader.IsDBNull(22)) Then
                        Try
                            dtRechnungsdatum1 = MyDataReader.GetDateTime(22)
                        Catch ex As FormatException
                            dtRechnungsdatum1 = CDate("01.01.1900")
                        End Try

                    Else

                        dtRechnungsdatum1 = CDate("01.01.1900")

                    End If


                    ' Column 22 (vonDatumSatz) is compared with vonDatumSatz2. Only the last row's
                    ' result survives the loop and picks the output order.
                    If dtRechnungsdatum1 > dtvonDatum Then
                        intWochenTag = 2
                    Else

                        intWochenTag = 1
                    End If

                    ' The service code range picks the formula. For example, in 100000–399999 with
                    ' Menge 2, Preis 50, Faktor 1.5, ProAnzahl 1 and Rabatt 10, the line is
                    ' 2*50*1.5*1*90/100 = 135.
                    Select Case intLeistungenId

                        Case 100000 To 399999


                            dblZeile = dblMenge * dblPreis * dblFaktor * dblProAnzahl * (100 - dblRabatt) / 100

                        Case 400000 To 599999


                            dblZeile = dblMenge * dblPreis * dblProAnzahl * (100 - dblRabatt) / 100


                        Case 600000 To 699999


                            dblZeile = dblMenge * dblPreis * dblProAnzahl * (100 - dblRabatt) / 100

                        ' In 700000–700499 the quantity column itself is the amount: positive up
                        ' to 700199 and negated from 700200.
                        Case 700000 To 700199


                            dblZeile = dblMenge

                        Case 700200 To 700499

                            dblZeile = -dblMenge

                        Case 800000 To 899999                   'Preisangaben "keine Rab/Aufschlag verrechnen"

                            ' Codes 800000–899999 are subtracted, so their VAT comes out negative
                            ' unless FakturenArt is 2.
                            dblZeile = -dblMenge * dblPreis * dblProAnzahl * (100 - dblRabatt) / 100  ' Bei Gutschrift Rabattbetrag negativ

                        ' Codes 900000 and up, and any code outside the listed ranges, contribute
                        ' neither amount nor VAT.
                        Case 900000 To 999999

                            dblZeile = 0

                        Case Else

                            dblZeile = 0

                    End Select

                    If intMwstid = "0" Then

                        If intPosFakArt = 2 Then
                            dblMwstSatz = dblSatz2

                            ' With inclusive prices the VAT is extracted from the gross and the
                            ' net is kept. For example, 107.7 at 7.7 gives 107.7*7.7/107.7 = 7.7
                            ' VAT and a net of 100. With exclusive prices, 100 at 7.7 gives 7.7.
                            If strInklExkl = "I" Then

                                dblMwst = dblZeile * dblMwstSatz / (100 + dblMwstSatz)

                                dblZeile = dblZeile - dblMwst

                            Else

                                dblMwst = dblZeile * dblMwstSatz / 100

                            End If
                            ' For FakturenArt 2 the VAT is added as a positive amount even when
                            ' the line amount is negative.
                            If intFakArt = 2 Then
                                dblMwst = System.Math.Abs(dblMwst)
                            End If
                            moneyDbl2 = moneyDbl2 + dblMwst


                        Else
                            ' Rate 1 comes from dblMWSTSatz1, which holds the last non-NULL Satz
                            ' read.
                            dblMwstSatz = dblMWSTSatz1

                            If strInklExkl = "I" Then

                                dblMwst = dblZeile * dblMwstSatz / (100 + dblMwstSatz)

                                dblZeile = dblZeile - dblMwst

                            Else

                                dblMwst = dblZeile * dblMwstSatz / 100

                            End If
                            If intFakArt = 2 Then
                                dblMwst = System.Math.Abs(dblMwst)
                            End If
                            moneyDbl1 = moneyDbl1 + dblMwst

                        End If

                    End If
                End While

                MyDataReader.Close()

                ' Rounds to the nearest 0.05, for example 12.37*20 = 247.4, which gives 247/20 =
                ' 12.35. Math.Round rounds exact midpoints to even, so 246.5 becomes 246.
                moneyDbl1 = Math.Round(moneyDbl1 * 20) / 20
                moneyDbl2 = Math.Round(moneyDbl2 * 20) / 20

                ' When intWochenTag is 2, the second-rate sum is placed first.
                If intWochenTag = 2 Then
                    strReturn = moneyDbl2 & ";" & moneyDbl1
                Else
                    strReturn = moneyDbl1 & ";" & moneyDbl2
                End If

            Catch euException As NotFiniteNumberException
                MsgBox("Fehler beim Erstellen der MWST Anteile: " & euException.Message, MsgBoxStyle.Critical, "SIEMI")


            End Try
        Else

            ' A non-positive invoice number skips the query, but the connection opened above is
            ' still closed in the Finally.
            strReturn = "0;0;0"

        End If

        Finally
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            CmdStrg.Dispose()
            SqlStrg.Close()
        End Try

        Return strReturn


    End Function

#End Region

    ''' <summary>
    ''' Concatenates the Kommentar of every mRechnung row for intFakNr, ordered by invoice type and
    ''' then by invoice date. It returns "" when the number is not positive or no row has a comment.
    ''' </summary>
    Private Function LesenAlleKommentare(ByVal intFakNr As Long) As String
        Dim strKommentar As String = ""

        If intFakNr > 0 Then


            Dim SqlStrg As SqlConnection = New SqlConnection  ' oLeDbConnection
            Dim CmdStrg As SqlCommand = New SqlCommand
            Dim MyDataReader As SqlDataReader = Nothing

            SqlStrg.ConnectionString = myConnectionString   'Connection String erzeugen

            ' Open sits outside the Try, so a connection failure is not shown in the message box
            ' and reaches the caller.
            SqlStrg.Open()

            Try


                sqlString = "SELECT Kommentar from mRechnung where FakturenNummer = @FakturenNummer order by FakturenArt, Fakturendatum "

                CmdStrg.Connection = SqlStrg
                CmdStrg.CommandText = sqlString

                CmdStrg.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer").Value = intFakNr


                MyDataReader = CmdStrg.ExecuteReader()

                While MyDataReader.Read()


                    If (Not MyDataReader.IsDBNull(0)) Then

                        ' The first comment is taken without a separator, and later ones are
                        ' prefixed with ";". NULL comments are skipped entirely, but an empty
                        ' comment is still appended.
                        If strKommentar = "" Then
                            strKommentar = MyDataReader.GetString(0)
                        Else
                            strKommentar = strKommentar & ";" & MyDataReader.GetString(0)
                        End If
                    End If

                End While

                MyDataReader.Close()

            Catch datenException As DataException
                MsgBox(datenException.Message())

            Finally
                If MyDataReader IsNot Nothing Then MyDataReader.Close()
                CmdStrg.Dispose()
                SqlStrg.Close()
            End Try
        End If
        LesenAlleKommentare = strKommentar
    End Function

End Class
