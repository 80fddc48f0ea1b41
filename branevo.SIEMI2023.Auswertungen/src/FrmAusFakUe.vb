' Partial Windows Forms class that declares the form's own state fields, its constructor and
' disposal, and the designer-managed controls. These include checkboxes, a group box with five
' radio buttons, two buttons, and a SQL data adapter with select, insert, update and delete
' commands, a connection and a typed dataset.
Imports branevo.SIEMI2023.Common
Imports System.Data.SqlClient

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form
#Region "Declarations"
    Dim sqlString As String
    Dim strProGru As String
    Dim strAdrGru As String
    ''' <summary>
    ''' Set to 0 explicitly; the two Int32 fields below also start at 0 by language default until
    ''' assigned.
    ''' </summary>
    Dim intLastField As Int32 = 0
    Dim strSortPro As String
    Dim intFakNrVon, intFakNrBis As Int32
#End Region
#Region " Vom Windows Form Designer generierter Code "

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field stays Nothing
    ''' until it creates and assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when called with disposing True; on the finalizer
        ' path they may already be finalized.
        If disposing Then
            ' The components container can be Nothing if no component was registered in it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, after the components.
        MyBase.Dispose(disposing)
    End Sub

    ' Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CbMWSTLst As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbVereinnahmt As System.Windows.Forms.RadioButton
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbBezahlt As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffen As System.Windows.Forms.RadioButton
    Friend WithEvents RbVereinbart As System.Windows.Forms.RadioButton
    Friend WithEvents CbohneSpZa As System.Windows.Forms.CheckBox
    Friend WithEvents CbKomm As System.Windows.Forms.CheckBox
    Friend WithEvents CbNurProNr As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object to one moves any Handles-clause
    ''' handlers onto that object.
    ''' </summary>
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents DsVonProjekt1 As branevo.SIEMI2023.Auswertungen.dsVonProjekt
#End Region

End Class
