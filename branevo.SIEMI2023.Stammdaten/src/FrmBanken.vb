' Partial Windows Forms form class that holds the form's working state and its controls: a
' two-page tab control, first/previous/next/last buttons, labels, a tooltip and Infragistics text
' editors. The constructor builds the controls through InitializeComponent, and Dispose releases
' the designer's component container before the base form cleans up.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports System.Windows.Forms

Partial Public Class FrmBanken
    Inherits System.Windows.Forms.Form

#Region "Variablen Deklaration"

    Dim intZeilenNr As Integer
    ''' <summary>
    ''' The array has eight elements, indices 0 through 7, because VB array bounds give the upper
    ''' index; ReadOnly fixes only the array reference, not its elements.
    ''' </summary>
    ReadOnly intSpalten(7) As Integer
    ReadOnly strIBAN As String
    Dim SqlString As String
    Dim intBankId As Integer
    Dim strMode As String

    Dim intBankCodeAlt As Integer
    Dim strBankNummerAlt As String
    Dim intBankCode As Integer

    Dim strTabWoher As String
    Dim bolChange As Boolean
    ReadOnly bolChangeSave As Boolean

#End Region

#Region "Sortierung der Datagridview  "

    Dim gIntAnzahl As Integer = 0
    Dim intSortExpression As Short
    Dim strSortDirection As String

#End Region

#Region "Sortierung "

    ReadOnly intCol As Short = 0

#End Region

#Region "Formatierung der Datagridview  " 'Modul 1   =1

    Dim bolFormatDataGridBanken As Boolean
    ''' <summary>
    ''' A new grid is created for each form instance, and ReadOnly keeps this reference from being
    ''' replaced afterwards.
    ''' </summary>
    ReadOnly DataGridBanken As New DataGridView

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing check skips managed cleanup on the finalizer path, and the Nothing check
        ' avoids disposing a container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in every case, so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls, and Friend makes them
    ''' reachable from the whole assembly.
    ''' </summary>
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents BtnAlle As Button
    Friend WithEvents LblBankenNr As Label
    Friend WithEvents BtnLast1 As Button
    Friend WithEvents BtnFirst1 As Button
    Friend WithEvents BtnPrev1 As Button
    Friend WithEvents BtnNext1 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Bank As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TxtSucheBankenNr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKonto As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBankNummer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtESR1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtESR As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBank As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
