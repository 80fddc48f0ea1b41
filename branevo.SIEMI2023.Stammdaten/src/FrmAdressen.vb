' Declares, for one part of a partial Windows Forms form, the controls it keeps in WithEvents
' fields and the plain fields that hold its state between events. The controls include a tab
' control with several pages, first/previous/next/last navigation buttons with digit suffixes 2 to
' 4, a ListView with name, size, type and modified-date columns, a Splitter and an ExpTree shell
' tree. Because the class is Partial, these fields are visible to every member of the class across
' all its partial declarations.
Imports System.IO
Imports ExpTreeLib
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Assist
Imports branevo.SIEMI2023.Common.Utils
Imports branevo.SIEMI2023.Messages
Imports branevo.SIEMI2023.Zahlen
#Region "FrmAdressen"

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields; assigning a new control to one
    ''' detaches the handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz1 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz2 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz3 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz4 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz5 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz6 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz7 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz8 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz9 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz10 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz20 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz19 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz18 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz17 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz16 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz15 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz14 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz13 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz12 As System.Windows.Forms.Label
    Friend WithEvents LblZusatz11 As System.Windows.Forms.Label
    Friend WithEvents LblSuchschluessel2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The digit suffix ties each set of first, last, previous and next buttons to the search-key
    ''' label with the same digit.
    ''' </summary>
    Friend WithEvents BtnLast2 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst2 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev2 As System.Windows.Forms.Button
    Friend WithEvents BtnNext2 As System.Windows.Forms.Button
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The four ColumnHeader fields below match file attributes: name, size, type and modified
    ''' date.
    ''' </summary>
    Friend WithEvents Lv1 As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ExpTree1 As ExpTreeLib.ExpTree
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderModifyDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LblSuchSchl As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents LblSuchschluessel4 As System.Windows.Forms.Label
    Friend WithEvents BtnLast4 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst4 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev4 As System.Windows.Forms.Button
    Friend WithEvents BtnNext4 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblSuchschluessel3 As System.Windows.Forms.Label
    Friend WithEvents BtnLast3 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst3 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev3 As System.Windows.Forms.Button

#Region "Deklarationen"

    ''' <summary>
    ''' Integer fields start at 0 until assigned, so code that reads them before a value is set sees
    ''' 0 rather than an error.
    ''' </summary>
    Private intUAdressen As Integer
    Private intUnterAdressenId As Integer
    Private intUnterId As Integer

    Private SqlString As String
    ''' <summary>
    ''' Public, so code outside the form can read or set it; as a String field it holds Nothing
    ''' until assigned.
    ''' </summary>
    Public strModeA As String
    Private strUnterAdressenCode As String
    Private strSuchschluessel As String
    Private strSuchschluesselAlt As String

    ''' <summary>
    ''' Public like strModeA, so other code can read or set this id directly; it starts at 0.
    ''' </summary>
    Public intAdressenId As Integer
    Private intSpracheId As Integer
    Private strAdressGruppen As String

    ''' <summary>
    ''' Boolean fields start as False until the form sets them.
    ''' </summary>
    Private bolFormatAdressen As Boolean
    Private bolFormatUnterAdressen As Boolean
    Private bolFormatAdressenGruppen As Boolean
    Private bolFormatBemerkung As Boolean
    Private strTabWoher As String

    Private bolChange As Boolean

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private fields above.
    ''' </summary>
    Dim strVorlagenPfad As String
    Dim strProjektCode As String
    ''' <summary>
    ''' The array stays Nothing until assigned, so reading its Length or indexing it before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Dim arrProjektCode() As String
    ''' <summary>
    ''' Date fields start at Date.MinValue, not at the current date.
    ''' </summary>
    Dim dtpGeburi As Date
    Dim dtpFGeburi As Date

    ' Adressen Oberfläche

    ' UnterAdressen Oberfläche
    ' UnterAdressen Oberfläche
    ' Bemerkung Oberfläche

    Dim LastSelectedCSI As CShItem

    ''' <summary>
    ''' Typed as Object, so calls on it are late-bound and resolved only at run time.
    ''' </summary>
    Private oFSO As Object
    ''' <summary>
    ''' Public, so other code can read or set this string directly.
    ''' </summary>
    Public strDateiZwischenablage As String

#End Region
End Class
#End Region
