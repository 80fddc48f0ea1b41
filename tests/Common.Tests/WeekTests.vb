Imports System.Globalization
Imports System.Threading

''' <summary>
''' Week numbers as the reports and the time entry show them (ISO 8601, Monday first): the days
''' at a year's edge belong to the neighbour year's week.
''' </summary>
Public Class WeekTests

    <Theory>
    <InlineData(2019, 12, 31, 1)>
    <InlineData(2020, 1, 15, 3)>
    <InlineData(2020, 12, 31, 53)>
    <InlineData(2021, 1, 3, 53)>
    <InlineData(2017, 1, 1, 52)>
    Public Sub DateToWeek_GivesTheIsoWeekAtTheYearsEdges(jahr As Integer, monat As Integer, tag As Integer, kw As Integer)
        Assert.Equal(kw, ModuleTools.DateToWeek(New Date(jahr, monat, tag)))
    End Sub

    <Theory>
    <InlineData(2019, 12, 31, "30.12. - 05.01.2020")>
    <InlineData(2020, 1, 15, "13.01. - 19.01.2020")>
    <InlineData(2021, 1, 3, "28.12. - 03.01.2021")>
    Public Sub DatumZuKW_GivesMondayToSundayOfTheWeek(jahr As Integer, monat As Integer, tag As Integer, erwartet As String)
        Dim kultur As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-CH")
        Try
            Assert.Equal(erwartet, ModuleTools.DatumZuKW(New Date(jahr, monat, tag)))
        Finally
            Thread.CurrentThread.CurrentCulture = kultur
        End Try
    End Sub

End Class
