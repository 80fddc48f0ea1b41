' Holds part of the administration form: the designer-created buttons, labels, editors, a combo
' box and a colour dialog, plus a few fields shared by the form's methods. Because the controls
' are declared WithEvents, event handlers with Handles clauses elsewhere in the partial class bind
' to them once the constructor's InitializeComponent call has assigned them.
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Globalization.CultureInfo
Imports ExpTreeLib
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.AppStyling
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports branevo.c.share
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Auswertungen
Imports HashEncryption
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Office2010.ExcelAc
Imports GemBox.Document.Tables
Imports GemBox.Document
Imports System.Drawing.Design
Imports MSODM = Microsoft.Office.Interop.Outlook.OlDefaultFolders

Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Friend WithEvents BtnREausbuchen As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Friend makes these controls reachable from other code in the same assembly, not only from
    ''' this form.
    ''' </summary>
    Friend WithEvents BtnDebiNr As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TxtDebiKto As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UBFarbe1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LblHintergrundfarbe As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents LblMarkierung2 As System.Windows.Forms.Label
    Friend WithEvents UBFarbe3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UBFarbe2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents LblMarkierung1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents UBFarbe4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents LblMarkierung3 As System.Windows.Forms.Label
    Friend WithEvents UBFarbenDefault As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtExportVerzAuswertungen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnExportAuswertungen As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TpEinstellungen1 As System.Windows.Forms.Label
    Friend WithEvents UBFarbe0 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UBFarbenDefaultSW As Infragistics.Win.Misc.UltraButton
    Friend WithEvents LbSchrift_Groesse As System.Windows.Forms.Label
    Friend WithEvents CB_Schrift_Groesse As System.Windows.Forms.ComboBox
    Friend WithEvents btnHausnummern As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSageDebi As Infragistics.Win.Misc.UltraButton

    ''' <summary>
    ''' ReadOnly fields can be assigned only by an initializer or a constructor; after construction
    ''' no method can change them.
    ''' </summary>
    Private ReadOnly strAltDoku As String
    Private ReadOnly strAltRech As String
    Private ReadOnly strNeuDoku As String
    Private ReadOnly strNeuRech As String
    Private ReadOnly strAdressenCode As String
    Private ReadOnly intRechNr As Long
    ''' <summary>
    ''' Dim at class level declares private, writable fields that keep their values between calls on
    ''' the same form instance.
    ''' </summary>
    Dim intAdressenId As Integer
    Dim strSQL As String
    ''' <summary>
    ''' vbNewLine is the carriage-return plus line-feed pair, kept here for building multi-line
    ''' text.
    ''' </summary>
    Private ReadOnly strCtrlReturn As String = vbNewLine
    Private ReadOnly saveBackColor As System.Drawing.Color
    ''' <summary>
    ''' Its initializer fixes this at False, and being ReadOnly, only a constructor could set it
    ''' otherwise.
    ''' </summary>
    Private ReadOnly bolEntwicklung As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first: it creates the controls and assigns the WithEvents
    ''' fields. Any code that touches a control before this call finds the field still Nothing and
    ''' throws NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
