' Declares the state and component fields of a partial Windows Forms class, and its construction
' and disposal. The fields are standard WinForms controls, Infragistics buttons and a date editor,
' two SQL data adapters with their commands and a connection, and two typed datasets. The
' constructor runs InitializeComponent. Dispose releases the components container before the base
' form is disposed.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.Data.SqlClient

Partial Public Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Class-level Dim gives these String fields Private access, and they start as Nothing.
    ''' </summary>
    Dim sqlString, strProGru, strAdrGru As String
    ''' <summary>
    ''' Set to 0 when the instance is created, before the constructor body runs.
    ''' </summary>
    Dim intLastField As Integer = 0
    Private strSortPro As String
    Private viewForm As Common.FrmViewControlLL
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the finalizer calls Dispose, so the components container is
        ' released only on an explicit Dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs even when components is Nothing, so the form's own handle and
        ' controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new instance moves
    ''' those bindings to it automatically.
    ''' </summary>
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each adapter has its own select, insert, update and delete commands.
    ''' </summary>
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents DsVonProjekt1 As dsVonProjekt
    Friend WithEvents DsBisProjekt1 As dsBisProjekt
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbMitLimiten As System.Windows.Forms.CheckBox
    Friend WithEvents CbInklSp As System.Windows.Forms.CheckBox
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents LblBisPro As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LblProGru As System.Windows.Forms.Label
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor

End Class
