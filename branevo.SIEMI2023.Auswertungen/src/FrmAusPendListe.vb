' Declares a Windows Forms dialog with two radio-button groups, labels, a checkbox, a quit button,
' and two SQL data adapters (each with select, insert, update and delete commands) that fill typed
' datasets. The constructor builds the controls, and Dispose releases the component container
' before the base form cleans up.
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common
Imports System.Drawing.Printing

Partial Public Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

    Private sqlString As String
    Private intLastField As Integer = 0

    Dim strSortPro As String
    Dim strProGru As String

    Private viewForm As FrmViewControlLL
    ''' <summary>
    ''' Holds the non-visual components created during initialization so that Dispose can release
    ''' them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach with Handles clauses, and assigning a new object to a field
    ''' moves those handlers to it.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbErledigte As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffene As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents RbUebersicht As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' The two adapters each pair with one typed dataset, DsBisProjekt1 and DsVonProjekt1.
    ''' </summary>
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Auswertungen.dsBisProjekt
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents DsVonProjekt1 As branevo.SIEMI2023.Auswertungen.dsVonProjekt
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents LblVonProNr As System.Windows.Forms.Label
    Friend WithEvents LblbPro As System.Windows.Forms.Label
    Friend WithEvents LblVonPro As System.Windows.Forms.Label
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton

    ''' <summary>
    ''' The WithEvents controls stay Nothing until InitializeComponent runs, so nothing may use them
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call. When disposing is
        ' False the call comes from finalization, and components may be Nothing if none were
        ' registered.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case so the base form can release its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
