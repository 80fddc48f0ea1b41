' Builds the total, subtotal, underline and currency-amount lines of an invoice. Each builder
' fills the shared arrays arrString, arrTab and arrTabArt and passes them to ZeileSchreibenXML
' together with the number of filled slots. InsertSubGroupTotal hands its text on to InsertTotal
' as a group total. InsertCurrBetrag appends after the slots already counted in iAnzTab, so the
' caller must set that counter first. SetWaehrungFaktor resets WaehrungFaktor to 1 in the dataset
' for invoices whose reports span several projects with more than one distinct currency.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Imports System.Data.SqlClient
Imports System.Resources
Imports std = branevo.SIEMI2023.Common.ModuleTools
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows
Imports Infragistics.Win.UltraWinEditors
Imports DocumentFormat.OpenXml.Drawing


Partial Public Class FrmFakturenBearbeiten

    Inherits System.Windows.Forms.Form


    'Strings für die Fakturierung


    Sub InsertUnterstreichen(ByVal strText As String, ByVal intTab As Integer)

        ' A "$" within the first two characters selects the single line, a "£" there the double
        ' line; text with neither marker writes nothing.
        If strText.IndexOf("$") > -1 AndAlso strText.IndexOf("$") < 2 Then
            If Not IsNothing(tLinieEinfach) Then
                arrString(0) = tLinieEinfach
                ' Slot 0 takes the column position of slot intTab, so the line starts under that
                ' column; the old value of arrTab(0) is lost.
                arrTab(0) = arrTab(intTab)
                ZeileSchreibenXML(1, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
            End If
        ElseIf strText.IndexOf("£") > -1 AndAlso strText.IndexOf("£") < 2 Then
            If Not IsNothing(tLinieDoppelt) Then
                arrString(0) = tLinieDoppelt
                arrTab(0) = arrTab(intTab)
                ZeileSchreibenXML(1, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")
            End If
        End If

    End Sub


    Function InsertTotal(ByVal dblTotal As Double, ByVal TotalText As String, ByVal Code As String, Optional ByVal GruppenTotal As Boolean = False, Optional ByVal strMWSTTotal As String = "") As Boolean

        Dim zae As Integer = 0
        Dim dblMwst As Double

        ' When tInklFr is not "1", group totals write nothing; the function returns True on every
        ' path.
        If GruppenTotal = True AndAlso tInklFr <> "1" Then Return True


        ClearArrayXML()


        dblTotal = std.FncConvertToDec05(dblTotal)
        If strMWSTTotal.Length > 0 Then
            ' Mid is 1-based and starts at the last character of the prefix. For example, with
            ' prefix "MWST " (5) and text "MWST 7.7" (8), Mid(text, 5, 4) gives " 7.7", so the
            ' rate is 7.7. Non-numeric text gives 0.
            If IsNumeric(Mid(TotalText, strMWSTTotal.Length, TotalText.Length - strMWSTTotal.Length + 1)) Then
                dblMwst = CDbl(Mid(TotalText, strMWSTTotal.Length, TotalText.Length - strMWSTTotal.Length + 1))
            Else
                dblMwst = 0
            End If
            arrString(zae) = strMWSTTotal.Trim : arrTab(zae) = 0 : zae += 1
            ' The rate is printed at lrandMWST_Total with tab type 3, the same type the amount
            ' column uses.
            arrString(zae) = FormatNumber(dblMwst, 2, , , ) : arrTab(zae) = lrandMWST_Total : arrTabArt(zae) = 3
            zae += 1
        Else
            arrString(zae) = TotalText : arrTab(zae) = 0 : zae += 1
        End If
        ' The code column is added only when Code is non-empty, so a line holds two to four slots.
        If Not Code = vbNullString Then
            arrString(zae) = Code : arrTab(zae) = lrandFr : zae += 1
        End If
        arrString(zae) = dblTotal.ToString("n") : arrTab(zae) = lrandBetrag : arrTabArt(zae) = 3 : zae += 1
        ZeileSchreibenXML(zae, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")


        Return True


    End Function

    Sub InsertSubGroupTotal(ByVal TotalText As String, ByVal dblSubTotal As Double, ByVal Code As String)

        If tInklFr = "1" Then
            If dblSubTotal <> 0 Then
                If Not TotalText = Nothing Then
                    ' A "%" within the first three characters is removed once before the text is
                    ' used as a group label.
                    If TotalText.IndexOf("%") > -1 AndAlso TotalText.IndexOf("%") < 3 Then
                        TotalText = TotalText.Remove(TotalText.IndexOf("%"), 1)
                    End If
                End If
                If tFakZwischentotale = "1" Then
                    ' Zero subtotals are skipped, and GruppenTotal True makes InsertTotal check
                    ' tInklFr again.
                    InsertTotal(dblSubTotal, tGruppenTotal & " " & TotalText, Code, True)
                End If
            End If
        End If

    End Sub

    Private Sub SetWaehrungFaktor(ByRef FakturenDS As DataSet, strFakNr As String)

        Dim cmdAdd3 As New SqlCommand
        Dim myConnection1 As New SqlConnection
        Dim DRAdd3 As SqlDataReader = Nothing
        Dim strSQLAdd3 As String
        ' strFakNr is a comma-separated list. Each trimmed entry is bound as @FakNr0, @FakNr1, …
        ' and these names form the IN list.
        Dim arrFakNr() As String = strFakNr.Split(","c)
        Dim arrParamNamen(arrFakNr.Length - 1) As String

        For idx As Integer = 0 To arrFakNr.Length - 1
            arrParamNamen(idx) = "@FakNr" & idx
            cmdAdd3.Parameters.AddWithValue(arrParamNamen(idx), arrFakNr(idx).Trim())
        Next

        ' The inner query keeps invoices that cover more than one project. The outer query keeps
        ' those whose projects use more than one distinct currency.
        strSQLAdd3 = "Select FakturenNummer from  (SELECT Distinct mWaehrung.WaehrungId,mRapporte.FakturenNummer " &
                        " FROM mWaehrung INNER JOIN (mProjekte INNER JOIN mRapporte ON mProjekte.ProjekteId = mRapporte.ProjekteId) ON " &
                        "mWaehrung.WaehrungId = mProjekte.WaehrungId " &
                        " Where  mRapporte.FakturenNummer in " &
                        " ( Select T2.FakturenNummer from  " &
                        "    (SELECT DISTINCT mRapporte.projekteId, mRapporte.FakturenNummer " &
                        "     FROM mProjekte INNER JOIN mRapporte ON (mProjekte.ProjekteId = mRapporte.ProjekteId) " &
                        "     Where mRapporte.FakturenNummer in (" & String.Join(",", arrParamNamen) & ") ) AS T2  " &
                        " Group by T2.FakturenNummer  " &
                        " Having Count(ProjekteId)>1) ) as T3 " &
                        " Group by T3.FakturenNummer " &
                        " Having Count(T3.WaehrungId)>1 "


        Try

            myConnection1.ConnectionString = myConnectionString
            myConnection1.Open()
            cmdAdd3.Connection = myConnection1
            cmdAdd3.CommandText = strSQLAdd3
            DRAdd3 = cmdAdd3.ExecuteReader
            Do Until Not DRAdd3.Read()
                If DRAdd3.IsDBNull(0) = False Then
                    ' The view filter narrows the table to one invoice so that only its rows get
                    ' factor 1.
                    FakturenDS.Tables(0).DefaultView.RowFilter = "FakturenNummer=" & DRAdd3("FakturenNummer")
                    For i = 0 To FakturenDS.Tables(0).DefaultView.Count - 1
                        FakturenDS.Tables(0).DefaultView(i)("WaehrungFaktor") = 1
                    Next
                    ' The filter is cleared after each invoice so the next filter and later
                    ' readers start from the full table.
                    FakturenDS.Tables(0).DefaultView.RowFilter = ""
                End If
            Loop
            DRAdd3.Close()

        Catch exDA As DataException
            'Abgebrochen
            MsgBox(exDA.Message)
        Finally
            ' The reader and connection are closed here whether the loop finished or threw.
            If DRAdd3 IsNot Nothing Then DRAdd3.Close()
            cmdAdd3.Dispose()
            myConnection1.Close()
        End Try

    End Sub

    Sub InsertCurrBetrag(ByVal dViewFilter As DataView, ByVal i As Integer, ByVal CurrencySpace As Integer, ByVal BetragSpace As Integer, ByVal dblBetrag As Double)

        Dim strWaehrung As String = " "

        ' A DBNull currency code prints as a single space.
        If Not IsDBNull(dViewFilter(i).Row("Code")) Then strWaehrung = dViewFilter(i).Row("Code")
        arrString(iAnzTab) = strWaehrung : arrTab(iAnzTab) = CurrencySpace : arrTabArt(iAnzTab) = 0 : iAnzTab += 1
        arrString(iAnzTab) = dblBetrag.ToString("n") : arrTab(iAnzTab) = BetragSpace : arrTabArt(iAnzTab) = 3 : iAnzTab += 1
        ' iAnzTab, now advanced by two, is the slot count, so slots set earlier by the caller
        ' appear on the same line.
        ZeileSchreibenXML(iAnzTab, arrString, hSchrift, arrTab, arrTabArt, 0, False, False, False, "")

    End Sub




End Class
