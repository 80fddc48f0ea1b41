' Holds the shared and per-instance state of the address form: a shared wait handle, column and
' sort arrays, preview and layout values, and the four grid controls. The constructor builds the
' designer-defined controls, and Dispose releases them.
Imports System.Drawing.Printing
Imports System.Xml.XPath
Imports System.Threading
Imports System.ComponentModel
Imports System.Windows
Imports System.Net.Mail
Imports branevo.c.share
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Packaging
Imports Symmetric
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSpellChecker
Imports ExpTreeLib
Imports ConnectionSettings = Symmetric.ConnectionSettings
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Stammdaten.DataSetStammdatenTableAdapters

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created signaled (True), so waits on it pass until something calls Reset; Shared means one
    ''' handle serves every instance of the form.
    ''' </summary>
    Private Shared ReadOnly Event1 As New ManualResetEvent(True)

    Public bolAnzeiteTitel As Boolean = False
    Public bolWordOpen As Boolean = False
    Private MouseDownPos As Integer = 0

    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds 13 elements, 0 through 12.
    ''' </summary>
    Private intSpalten(12) As Integer 'new Array - hält Spaltendifferenzen - 12 Spalten
    Private bolGestartet As Boolean = False 'beim Starten werden Spaltenbreiten eingestellt
    Private strModeA5 As String = "Edit" ' Gibt an ob "Neu" oder "Edit"
    Public ArrZusatzID As New ArrayList() 'Leerer Array in den einfach Werte hineingeschrieben werden
    Public ArrZusatzDefID As New ArrayList()
    Public bolSteDaten As Boolean = False
    Public gfIntAnzahl As Integer = 0
    Public gfSuchschluessel As String = ""

    ''' <summary>
    ''' New Int16(3) gives four slots, indexes 0 to 3; the same applies to arrSortDirection.
    ''' </summary>
    Public arrSortExpression() As Int16 = New Int16(3) {}
    Public arrSortDirection() As Int16 = New Int16(3) {}

    ''' <summary>
    ''' CDate parses with the current culture; day and month are both 01, so day/month order cannot
    ''' change the result.
    ''' </summary>
    Public dtpLeer As Date = CDate("01.01.1800")
    Public intCol As Integer = 0
    Public intLastField As Integer = 0

    Public intPictureW As Integer = 400
    Public intPictureH As Integer = 500
    Public intZoomVorschau As Integer = 10
    Public intSeitenNummer As Integer = 0

    Public intExpTree As Integer = 115

    Public intSchrift_Groesse As Integer = 0

    ''' <summary>
    ''' Field initializers run before the constructor body, so these grids already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Public DataGridAdressen As New UltraGrid          ' Adressen in Grid
    Public DataGridUnterAdressen As New System.Windows.Forms.DataGridView  ' Unteradressen
    Public DataGridAdressenGruppen As New System.Windows.Forms.DataGridView ' Adr. Gruppen
    Public DataGridBemerkung As New System.Windows.Forms.DataGridView      ' Bemerkungen

    ''' <summary>
    ''' Year 1, month 1, day 1 at midnight equals DateTime.MinValue.
    ''' </summary>
    Public testTime As DateTime = New DateTime(1, 1, 1, 0, 0, 0)

    Public strAlleAnsprechpersonen As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The components container is released only on explicit disposal (disposing True); the base
    ''' call runs in both cases.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
