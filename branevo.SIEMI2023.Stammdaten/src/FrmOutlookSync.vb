' Declares a Windows Forms dialog with labels, list boxes, check boxes, radio buttons in two group
' boxes, and a SQL connection with two data adapters and two typed datasets, plus a few string and
' integer working fields. Because these are WithEvents fields, handlers can attach to them through
' Handles clauses. The constructor builds the form, and Dispose releases its component container.
Partial Public Class FrmOutlookSync
    Inherits System.Windows.Forms.Form
    Dim SQLString As String
    Dim strAdressGruppen As String
    Dim strProGru As String
    Dim strVertName As String
    Dim inttest As Integer
    ''' <summary>
    ''' This is the only working field given an explicit start value of zero; the other strings
    ''' begin as Nothing and the integers as 0.
    ''' </summary>
    Dim intLastField As Integer = 0
    Friend WithEvents CbMitGesp As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitAdrGru As System.Windows.Forms.CheckBox
    Dim strExportVerzeichnis As String
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Lblba As System.Windows.Forms.Label
    Friend WithEvents LblvA As System.Windows.Forms.Label
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnAdresse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbExport As System.Windows.Forms.RadioButton
    Friend WithEvents RbImport As System.Windows.Forms.RadioButton
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents DsVonAdressen1 As DsVonAdressen
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents DsBisAdressen1 As DsBisAdressen
    Friend WithEvents LblUO As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbKontakte As System.Windows.Forms.RadioButton
    Friend WithEvents RbVerteilerliste As System.Windows.Forms.RadioButton
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every WithEvents control field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), not during
        ' finalization. The null check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in every case, so the base form's own resources are still freed.
        MyBase.Dispose(disposing)
    End Sub

End Class
