' Holds the control declarations and private state of a Windows Forms form, and releases its
' component container when the form is disposed. The constructor builds the form through
' InitializeComponent. The private fields keep selection, mode, sort and date values that the
' form's members share over its lifetime. Two grids are created as field initializers and stay the
' same instances for as long as the form exists.
Option Explicit On


Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports CommonBraneVo
Imports GemBox.Document
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports branevo.SIEMI2023.Auswertungen

Partial Public Class FrmProjekte
    Inherits System.Windows.Forms.Form

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so that methods of this class can attach to their events
    ''' through Handles clauses, and Friend lets other code in the same assembly reach them.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnAdresse As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BtnProGru As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents BtnAlle2 As Button
    Friend WithEvents LblCode2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnLeistungen As Button
    Friend WithEvents LblProjektNr2 As Label
    Friend WithEvents LblProjekt2 As Label
    Friend WithEvents LblProGru As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblAdresse As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents LbProjektGruppen As ListBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents LbProjektLeistungen As ListBox
    Friend WithEvents BtnDrucken As Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents KnopfPK As Button
    Friend WithEvents TxtProjektCode As Infragistics.Win.UltraWinEditors.UltraTextEditor

    Private SqlString As String
    ''' <summary>
    ''' A VB array bound of 5 gives six elements, indexes 0 to 5. ReadOnly fixes only the array
    ''' reference, so the elements themselves can still be written.
    ''' </summary>
    Private ReadOnly intSpalten(5) As Integer
    Private intZeilenNr As Integer
    Private strModeP As String
    Private strProGru As String
    Private strProjekteCode As String
    Private strProjekteCodeAlt As String
    Private strProjekteCodeMut As String
    Private strAbteilungName As String
    Private strKurzzeichen As String
    Private strWaehrung As String
    Private strLstGruppen As String
    Private intProjekteId As Integer
    Private intAdressenId As Integer
    Private intAbteilungId As Integer
    Private intMitarbeiterId As Integer
    Private intWaehrungId As Integer
    Private intLstGruppenId As Integer
    Private intVersandart As Integer
    Private intAnsatzNr As Integer
    Private bolFormatProjektGruppen As Boolean
    Private bolFormatProjekte As Boolean
    Private strTabWoher As String
    Private bolChange As Boolean
    Private intSortExpression As Short
    Private intSortExpression2 As Short
    Private strSortDirection As String
    Private strSortDirection2 As String
    ''' <summary>
    ''' Explicitly started at zero, which is also the default for Integer.
    ''' </summary>
    Private gIntAnzahl As Integer = 0
    Private gIntRow As Integer = 0
    Private ReadOnly intCol As Short
    Private intLastField As Integer = 0
    Private DtpDatumEroeffnung As Date
    Private DtpDatumEnde As Date
    Private dtpLeer As Date
    Private bolProjekteSperrenMitOffenenLeistungen As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so both grids already exist when
    ''' InitializeComponent runs. ReadOnly allows assignment only here or in a constructor.
    ''' </summary>
    Private ReadOnly DataGridProjekte As UltraGrid = New UltraGrid
    Private ReadOnly DataGridProjektGruppen As New DataGridView

    ''' <summary>
    ''' Everything the designer declares is built by InitializeComponent, so it has to run before
    ''' any control field is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call. The null check covers
        ' a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, even when components is Nothing, so the form's own resources
        ' are still released.
        MyBase.Dispose(disposing)
    End Sub

End Class
