' Declares the controls and working state of a Windows Forms form, and handles its construction
' and disposal. The controls include a tab control with three pages, record navigation buttons,
' Infragistics command buttons, a status grid and a status strip. Alongside them are fields for
' intBenutzerId, intStatusId and intMitarbeiterId, an edit mode, sort settings and change flags.
' The constructor builds the designer controls through InitializeComponent. Dispose releases
' whatever the components container holds before the base form cleans up.
Imports System.Data.SqlClient

Imports Microsoft.Win32
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.FormattedLinkLabel
Imports infragistics.win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolTip


Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents LblBenutzer As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSave2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DataGridStatus As System.Windows.Forms.DataGridView

    ' Deklarationen für Sortierung im Datagrid
    Private ReadOnly intCol As Integer = 0
    ''' <summary>
    ''' VB array bounds are upper indices, so intSpalten has 5 slots (0 to 4) and intSpaltenStatus
    ''' has 15 (0 to 14). ReadOnly fixes only the array references, so the elements can still be
    ''' written.
    ''' </summary>
    Private ReadOnly intSpalten(4) As Integer
    Private ReadOnly intSpaltenStatus(14) As Integer
    Dim sqlString As String
    Dim intStatusId As Integer
    Dim intBenutzerId As Integer
    Dim intMitarbeiterId As Integer
    Dim strMode As String
    Dim strBenutzerAlt As String
    Dim strBenutzerMut As String
    Dim bolFormatBenutzer As Boolean
    Dim bolFormatStatus As Boolean
    Dim intZeilenNr As Integer
    Dim strTabWoher As String

    Dim bolChange As Boolean

    Dim intSortExpression As Short
    Dim strSortDirection As String
    Private ReadOnly tblStatus As System.Data.DataTable
    ''' <summary>
    ''' Created during field initialisation, before the constructor body runs. It is not declared
    ''' WithEvents, so its events cannot be bound with Handles clauses and would need AddHandler.
    ''' </summary>
    Private ReadOnly DataGridBenutzer As New DataGridView

    ''' <summary>
    ''' InitializeComponent has to run first so the WithEvents controls exist before any handler or
    ''' other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, not during finalization, so managed
        ' components are released only then. The Nothing check covers a form whose components
        ' container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's window handle and child controls are
        ' released too.
        MyBase.Dispose(disposing)
    End Sub
End Class
