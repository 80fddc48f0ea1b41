' Declares the state of a Windows Forms form: private fields for a SQL string, an integer id, two
' sort or group strings and a viewer form, plus designer-created radio buttons, group boxes,
' labels, a SqlConnection and two SqlDataAdapters with their select, insert, update and delete
' commands. The constructor builds the controls, and Dispose releases the components container
' before the base form disposes itself.
Imports System
Imports System.Drawing.Printing
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.Misc

Partial Public Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

    Dim sqlString As String
    Dim intAbteilungId As Integer
    ''' <summary>
    ''' Only this field has an explicit initial value; the other Integer also starts at 0, and the
    ''' String and form fields start as Nothing.
    ''' </summary>
    Dim intLastField As Integer = 0
    Dim strProGru As String
    Dim strSortPro As String
    Dim viewForm As Common.FrmViewControlLL

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend keeps them
    ''' reachable within the assembly.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents RbFakturierte As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffene As System.Windows.Forms.RadioButton
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbOhneBetr As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each adapter fills data through its select command and writes changes back through its
    ''' insert, update and delete commands.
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
    Friend WithEvents RbUeMit As System.Windows.Forms.RadioButton
    Friend WithEvents RbMandmitBetr As System.Windows.Forms.RadioButton
    Friend WithEvents RbMandohneBetr As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents fields hold controls before other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container may be Nothing, and it is disposed only on the managed path
        ' where disposing is True.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True, so the base form always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
