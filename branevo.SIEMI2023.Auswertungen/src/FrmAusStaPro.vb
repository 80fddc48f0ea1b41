' Declares the fields behind a Windows Forms report dialog: a project-group list box, an
' overview/detail radio pair, option check boxes, printer and department combos, and OK and Quit
' buttons. It also holds one SQL connection with two data adapters and two typed datasets. The
' constructor builds the controls, and Dispose releases the designer's component container before
' the base form cleans up.
Imports Infragistics.Win.UltraWinEditors


Partial Public Class FrmAusStaPro
    Inherits System.Windows.Forms.Form

    Private strSortPro As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbUeber As System.Windows.Forms.RadioButton
    Friend WithEvents RbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents CbGesperrt As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One connection is shared by both adapters, and each adapter has its own select, insert,
    ''' update and delete commands.
    ''' </summary>
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents DsVonProjekt1 As branevo.SIEMI2023.Auswertungen.dsVonProjekt
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Auswertungen.dsBisProjekt
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblProGru As System.Windows.Forms.Label
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents LblVonProNr As System.Windows.Forms.Label
    Friend WithEvents LblbPro As System.Windows.Forms.Label
    Friend WithEvents LblVonPro As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor

    Dim sqlString As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be concatenated or compared before
    ''' any group is chosen.
    ''' </summary>
    Dim strProGru As String = String.Empty
    Dim intLastField As Integer = 0

    ''' <summary>
    ''' WithEvents fields stay Nothing until InitializeComponent assigns them, so it must run before
    ''' any other code touches the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose; on the finalizer path (disposing
        ' False) managed objects are left alone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs in both paths so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
