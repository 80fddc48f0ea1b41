Imports System.Globalization
Imports System.Threading

''' <summary>
''' The number and text helpers that the invoices and the input fields rest on.
''' </summary>
Public Class ZahlTextTests

    ''' <summary>Invoice amounts are rounded to 5 Rappen.</summary>
    <Theory>
    <InlineData(12.32, 12.3)>
    <InlineData(12.37, 12.35)>
    <InlineData(12.38, 12.4)>
    <InlineData(12.326, 12.35)>
    <InlineData(12.378, 12.4)>
    <InlineData(-7.33, -7.35)>
    <InlineData(1.13, 1.15)>
    Public Sub FncConvertToDec05_RoundsTo5Rappen(betrag As Double, erwartet As Double)
        Assert.Equal(erwartet, ModuleTools.FncConvertToDec05(betrag), 6)
    End Sub

    ''' <summary>The QR reference of an invoice ends with the modulo-10 recursive check digit.</summary>
    <Fact>
    Public Sub StringMitPruefziffer_AppendsTheReferenceCheckDigit()
        Assert.Equal("210000000003139471430009017", ModuleTools.StringMitPruefziffer("21000000000313947143000901"))
    End Sub

    ''' <summary>Amounts typed into the fields are shown grouped with two decimals and read back.</summary>
    <Theory>
    <InlineData("-1234567,5", "-1.234.567,50")>
    <InlineData("1234", "1.234,00")>
    <InlineData(",5", "0,50")>
    Public Sub FncSetFormatControl_GroupsAndPadsTheAmount(eingabe As String, erwartet As String)
        Dim kultur As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Assert.Equal(erwartet, ModuleTools.FncSetFormatControl(eingabe))
            Assert.Equal(CDbl(eingabe), ModuleTools.FncStr_Dbl(erwartet))
        Finally
            Thread.CurrentThread.CurrentCulture = kultur
        End Try
    End Sub

End Class
