' Declares the controls, state fields and grid instances of a Windows Forms form, together with
' the constructor and Dispose that bound its lifetime. Construction creates the three grids
' through field initializers and then calls InitializeComponent. Dispose releases the components
' container before handing off to the base form. Option Strict Off lets this class use late
' binding and implicit narrowing conversions.
Option Strict Off

Imports branevo.SIEMI2023.Common.Controls
Imports branevo.SIEMI2023.Stammdaten.ModSiemi
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModEnumeration
Imports DocumentFormat.OpenXml.Wordprocessing

Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that Dispose releases; it stays Nothing unless something assigns it, which is why
    ''' Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAdresse As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnAlle2 As System.Windows.Forms.Button
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents LblSollZeiten As System.Windows.Forms.Label
    Friend WithEvents LblCode2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblAdresse As System.Windows.Forms.Label

#Region "Constructor, destructor and dispose"
    ''' <summary>
    ''' Instance field initializers, including the three grids, run before InitializeComponent is
    ''' called here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' When disposing is False, only the base class cleanup runs and the container is left alone.
    ''' MyBase.Dispose is reached in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "User defined Variables"
    ''' <summary>
    ''' A VB array declaration gives the upper bound, so this holds 11 elements (indices 0 to 10)
    ''' and intSpaltenSI holds 8. ReadOnly fixes only the array reference, so its elements can still
    ''' be written.
    ''' </summary>
    Private ReadOnly intSpalten(10) As Integer
    Private ReadOnly intSpaltenSI(7) As Integer

    Private SqlString As String
    Private intMitarbeiterId As Integer
    Private intAdressenId As Integer
    Private intFirmaId As Integer
    Private intAbteilungId As Integer
    Private strAbteilungName As String
    Private strModeM As String
    Private strKurzzeichenAlt As String
    Private strKurzzeichenMut As String
    Private intZeilenNr As Integer
    Private strTabWoher As String
    Private intSortExpression As Short
    Private strSortDirection As String
    Private dtpEinDat As Date
    Private dtpAusDat As Date
    Private DtpDatumVisum1 As Date
    Private bolFormatMitarbeiter As Boolean
    Private bolFormatSollIst As Boolean
    Private bolFormatSollZeit As Boolean
    Private dtpLeer As Date
    Private intLastField As Integer = 0
    Private bolChange As Boolean
    ''' <summary>
    ''' The constructor shown never assigns it, so it stays 0 for the form's whole lifetime.
    ''' </summary>
    Private ReadOnly intCol As Short = 0
#End Region

#Region "MdiChild methods"
    ''' <summary>
    ''' Each grid is created once per form instance. ReadOnly stops the grid objects from being
    ''' replaced, but their contents and settings can still change.
    ''' </summary>
    Private ReadOnly DataGridMitarbeiter As New Infragistics.Win.UltraWinGrid.UltraGrid
    Private ReadOnly DataGridSollIst As New System.Windows.Forms.DataGridView
    Private ReadOnly DataGridSollZeit As New System.Windows.Forms.DataGridView
#End Region

End Class
