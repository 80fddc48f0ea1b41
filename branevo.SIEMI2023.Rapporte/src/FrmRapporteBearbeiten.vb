' Holds the form-level state and control references for a Windows Forms form, and handles its
' construction and disposal. The constructor builds the controls through InitializeComponent, and
' Dispose releases the components container before calling the base form's Dispose. The fields
' live as long as the form instance, so any handler in this class can read and update them between
' events.
Imports combit.ListLabel31
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Einstellung
Imports Infragistics.Win
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form


#Region "Globale Variablen"
    '09062011
    Private bolFakturiert As Boolean
    ''' <summary>
    ''' Each array has nine elements, at indices 0 through 8. ReadOnly fixes only the array
    ''' reference, so individual elements can still be assigned.
    ''' </summary>
    ReadOnly dblstdAnsMit(8) As Double
    ReadOnly dblstdAnsLst(8) As Double
    Dim intStdAnsLstNr As Integer
    Dim dblstdAnsPro As Double
    Dim intStdAnsProNr As Integer
    Dim intMitarbeiterId As Integer
    '18072011
    Dim dblStdAnsatzAlt As Double
    ''' <summary>
    ''' These fields keep their values for the life of the form, so later handlers can still read
    ''' what earlier ones stored.
    ''' </summary>
    Dim strKommentarLast As String
    Dim strBemerkungLast As String
    Dim strAnzahlLast As String
    Dim dtRapDatLast As Date
    Dim strLeistungLast As String
    Dim strProjektLast As String
    Dim dblStdAnsatzLast As Double
    Dim intStdAnsatzNrLast As Integer
    Dim bolChange As Boolean

    ''' <summary>
    ''' Explicitly starts at zero, which is also the default for an Integer field.
    ''' </summary>
    Dim intLastField As Integer = 0

    Dim bolStop As Boolean
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents LblDatum As System.Windows.Forms.Label
    Friend WithEvents LblStdAnsatz As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblEinheit As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LblAnsVon As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CmnuRapBe As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuFWAusEin As System.Windows.Forms.MenuItem
    Friend WithEvents LblZeit As System.Windows.Forms.Label
    Friend WithEvents LblFW As System.Windows.Forms.Label
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents LblKommentar As System.Windows.Forms.Label
    Friend WithEvents LblFaktor As System.Windows.Forms.Label
    Friend WithEvents MnuProInfoAusEin As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTabProNr As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTabAnsNr As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZeitAusEin As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTabAnsBet As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTabLstBez As System.Windows.Forms.MenuItem
    Friend WithEvents BtnVonZeit As System.Windows.Forms.Button
    Friend WithEvents BtnBisZeit As System.Windows.Forms.Button

    ''' <summary>
    ''' InitializeComponent creates the controls, so any code that touches them must run after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when no container was created. Managed resources are released
        ' only when disposing is True.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on every path, whether or not the container existed.
        MyBase.Dispose(disposing)
    End Sub

End Class
