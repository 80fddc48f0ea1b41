Imports System.Data.SqlClient
Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form


#Region "Variablen"

    ''' <summary>
    ''' Upper bound 21 gives 22 slots, indices 0 to 21. ReadOnly only fixes the array itself; its
    ''' entries can still be written.
    ''' </summary>
    Private ReadOnly intSpaltenRap(21) As Integer '       nimmt die Pixel Grösse der Spalten auf

    Private bolChange As Boolean = False '                             Aufnahme von Änderungen            
    ''' <summary>
    ''' Both arrays have upper bound 8, so 9 slots each (0 to 8), and the ReadOnly applies to both
    ''' names.
    ''' </summary>
    Private ReadOnly dblstdAnsMit(8), dblstdAnsLst(8) As Double 'Anwesenheit eintragen
    '       Letztes Fokus-Feld und Taste (Actions im Edit-Manager)
    Private intLastField As Short = 0
    Private intLastKey As Short = 0
    Private intLastKeyShift As Short = 0

    '       Deklaration ADO-Objekte
    Private ReadOnly SqlConnection1 As New System.Data.SqlClient.SqlConnection()

    Private dblLimiteInfo As Double = 0
    Private dblBudgetInfo As Double = 0
    Private dblBudgetStdInfo As Double = 0
    ''' <summary>
    ''' These start as empty strings rather than Nothing, so string members can be called on them
    ''' before the first assignment.
    ''' </summary>
    Private strAktion As String = ""
    Private strSel As String = ""
    Private strKurzzRapErf As String = ""

    Private bolVisum1abgegeben As Boolean = False
    Private bolVisum2visiert As Boolean = False
    Private bolSpesenAbgerechnet As Boolean = False

    '       Datagrid Rapporte
    Private ReadOnly DataGridRapport As New Infragistics.Win.UltraWinGrid.UltraGrid

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control field below is touched; until then those
    ''' fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only on an explicit Dispose (disposing = True) are the designer components released; on
        ' the finalizer path other managed objects must not be touched.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, so this call must stay outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.


End Class
