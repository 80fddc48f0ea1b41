Imports Infragistics.Win
Imports System.Security.Principal
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Imports combit.ListLabel31
Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose managed parts only when called from Dispose(), not from the finalizer. The
        ' container stays Nothing when the designer creates no component that needs disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must be released on both paths, so this call sits outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a control in InitializeComponent attaches every Handles clause
    ''' for that field. Assigning a new instance later moves the handlers to the new object, and
    ''' setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl

    ''' <summary>
    ''' Public, so other forms can read and change this flag directly. Keep it in step with the
    ''' form's own logic.
    ''' </summary>
    Public bolChange As Boolean
    Public bolMitarbeiter As Boolean

    ' Daten-Grid für Massnahmen der Pendenzen
    Public DataGridPendenzenMit As New UltraGrid
    ' Daten-Grid für alle Sitzungstermine 
    Private Readonly DataGridPendenzenPro As New UltraGrid      ' alle erfassten Sitzungstermine
    ' Daten-Grid für Abteilungsspezifisch Sichten
    ' wird nicht weiter verwendet, ist nur als Platzhalter gedacht
    Private Readonly DataGridPendenzenAbt As New UltraGrid

    ' Formatierung der Spalten des Grid`s in der enthaltenen Reihenfolge der Felder dr aus der Datenbank
    ' ungerade Zahlen rechtsbündig
    ' gerade Zahlen zentriert
    Private Readonly intSpalten(25) As Integer

    ''' <summary>
    ''' The row number is only a snapshot. Re-read it after the grid is rebound or sorted, because
    ''' the row order can change.
    ''' </summary>
    Private intZeilenNr As Integer              ' Zeilennummer des Grid`s, in der sich der Curser befindet 
    Private SqlString As String                 ' enthält den aktuellen SqlString
    ''' <summary>
    ''' Readonly, so only a field initializer or a constructor can assign it. The constructor shown
    ''' assigns nothing here, so the value stays Nothing unless another constructor sets it.
    ''' </summary>
    Private Readonly strPendenzArtenNameAlt As String
    Private strSortPro As String                ' enthält die letzte sortierte Grid-Spalte
    ''' <summary>
    ''' Starts at 0 and holds an index, not a control reference, so it stays valid while the tab
    ''' pages are rebuilt.
    ''' </summary>
    Private intLetztesRegister As Integer = 0
    Private strMode As String                   ' ladened oder create
    Private strTabWoher As String               ' zur Kennzeichnung des Registers wo der Curser ist
    ' expressionen und direction fürs Grid 
    Private Readonly arrSortExpression(3) As Short
    ''' <summary>
    ''' VB bounds are inclusive, so (3) gives four slots, 0 to 3, in both sort arrays. Readonly
    ''' fixes the array reference only; the elements can still be written.
    ''' </summary>
    Private Readonly arrSortDirection(3) As Short
    ''' <summary>
    ''' Set explicitly to False so the first load is recognised as the initial one.
    ''' </summary>
    Private bolGestartet As Boolean = False             ' kennzeichnet initflag laden Sitzungstermine
    ''' <summary>
    ''' These three flags default to False, so each grid counts as unformatted until its formatting
    ''' has run once.
    ''' </summary>
    Private bolFormatDataGridMit As Boolean             ' kennzeichnet ob das Bemerkungs-Grid formatiert wurde
    Private bolFormatDataGridPro As Boolean             ' kennzeichnet ob das Sitzungstermine-Grid formatiert wurde
    Private bolFormatDataGridAbt As Boolean             ' kennzeichnet ob das Traktanden-Grid formatiert wurde

    ''' <summary>
    ''' The old and new IDs both start at 0, so comparing them before any change sees no difference.
    ''' </summary>
    Private intPendenzenListeIdAlt As Integer = 0           ' PendenzenListeId des Traktandum bevor es verändert wurde
    Private intPendenzenListeIdNeu As Integer = 0           ' PendenzenListeId des Traktandum nachdem es verändert wurde
    ''' <summary>
    ''' 0 is the Integer default, so an ID that was never loaded can't be told apart from a stored
    ''' ID of 0 by its value alone.
    ''' </summary>
    Private intPendenzenListeId As Integer = 0             ' PendenzenListeId des Traktandum aktuell
    Private intMitarbeiterId As Integer             ' MitarbeiterId des angemeldeten user
    Private strAbteilungMitarbeiter As String       ' Abteilung des angemeldeten user
    Private intAbteilungId As Integer               ' AbteilungId der Abteilung des angemeldeten user
    ''' <summary>
    ''' Starts as "" rather than Nothing, so instance calls such as Length or Trim work before a
    ''' priority is loaded.
    ''' </summary>
    Private strPrioritaet As String = ""            ' Prioritaet der aktuellen Angelegenheit
    ''' <summary>
    ''' The parameter-driven values start at 0 until they are loaded. At 0, any day or year
    ''' arithmetic that uses them adds nothing.
    ''' </summary>
    Private intWiederholungDef As Integer = 0       ' enthält die Wiederholung aus den Parameternm
    Private intWiederholungAddJahre As Integer = 0  ' Anzahl Jahre die dazu gezählt werden
    ''' <summary>
    ''' With 0, a done entry counts as hidden from the day it is done, until the real number of days
    ''' is loaded.
    ''' </summary>
    Private intTageAusblenden As Integer = 0        ' enthält die Anzahl Tage die eine Angelegenheit nach dem Erledigt werden noch angezeigt wird
    Private intAnzeigeTageVorher As Integer = 0     ' Anz Tage vor der Frist einer Angelegenheit anzeigen
    ''' <summary>
    ''' Unlike strPrioritaet, these two start as Nothing. Instance calls on them throw until they
    ''' are assigned, although VB's = operator treats Nothing as equal to "".
    ''' </summary>
    Private strKommentarLast As String
    Private strBemerkungLast As String
    ''' <summary>
    ''' 0 is the start value, before any field has been changed.
    ''' </summary>
    Private intLastField As Integer = 0             ' kennzeichnet das letzte Feld das verändert wurde

    ''' <summary>
    ''' InitializeComponent must run first. Every control field is Nothing until it has run, and
    ''' event handlers are only attached as the fields are assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
