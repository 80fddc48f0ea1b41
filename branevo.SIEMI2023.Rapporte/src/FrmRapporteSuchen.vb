Option Explicit On
Option Strict On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

#Region " Declarations Class-Level"


    Public strKurzzeichen As String
    Public strRapNr As String
    Public intRapId As Integer
    Private ReadOnly intRapportId As Integer
    Private ReadOnly intCol As Integer
    ''' <summary>
    ''' VB arrays are declared by upper bound, so this holds 20 column widths, indexes 0 through 19.
    ''' </summary>
    Private ReadOnly intSpalten(19) As Integer 'Array für Spalten grösse
    Private intSortExpression As Short 'wird zum Sortieren benötigt
    Private strSortDirection As String 'wird zum Sortieren benötigt
    Private SqlString As String
    Private bolChange As Boolean = False 'Um festzustellen, ob irgendwas im Datagrid angeclickt worden ist.
    Private intLastField As Integer = 0 'für Datagrid Colums-Width
    Private strAktion As String = ""
    Private objRow As Infragistics.Win.UltraWinGrid.UltraGridRow
    Private ScrollRegion As Infragistics.Win.UltraWinGrid.RowScrollRegion
    ''' <summary>
    ''' This grid is created as soon as the form instance is built, before InitializeComponent runs.
    ''' Being ReadOnly, the field keeps the same grid for the form's whole life. It is not declared
    ''' WithEvents, so its events need AddHandler rather than Handles.
    ''' </summary>
    Private ReadOnly DataGridRapport As Infragistics.Win.UltraWinGrid.UltraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
    Private bolFormatDataGrid As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls, so the WithEvents fields are Nothing until it has
    ''' run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form is always disposed, even if disposing the
        ' designer components throws.
        Try
            ' The components container is only disposed when disposing is True. It is skipped when
            ' called from the finalizer, and when the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
