Imports System.ComponentModel
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors

Partial Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

    Private sqlString As String
    Private strProGru As String
    Private strAdrGru As String
    Private intLastField As Integer = 0
    Private strSortPro As String
    Private ReadOnly _designerLanguageLCIDde As Integer = New System.Globalization.CultureInfo("de").LCID
    Private components As IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LblRapZusatz As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents LblAbteilung As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LblKurzz As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RbAufgaben As RadioButton
    Friend WithEvents RbFakturierte As RadioButton
    Friend WithEvents RbOffene As RadioButton
    Friend WithEvents RbAlle As RadioButton
    Friend WithEvents RbBudget As RadioButton
    Friend WithEvents CbmitGruppen As CheckBox
    Friend WithEvents CbFakDat As CheckBox
    Friend WithEvents Label13 As Label
    Friend WithEvents LbProjektGruppen As ListBox
    Friend WithEvents BtnProGru As Button
    Friend WithEvents LbAdressgruppen As ListBox
    Friend WithEvents SqlDataAdapter1 As SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As SqlClient.SqlConnection
    Friend WithEvents DsVonProjekt1 As dsVonProjekt
    Friend WithEvents SqlDataAdapter2 As SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand2 As SqlClient.SqlCommand
    Friend WithEvents DsBisProjekt1 As dsBisProjekt
    Friend WithEvents BtnAdrGru As Button
    Friend WithEvents LblBisProNr As Label
    Friend WithEvents LblVonProNr As Label
    Friend WithEvents LblbPro As Label
    Friend WithEvents LblVonPro As Label
    Friend WithEvents LblProGru As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents CbDirekt As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents BtnQuit As UltraButton
    Friend WithEvents BtnOK As UltraButton
    Friend WithEvents CmbBisProNr As UltraComboEditor
    Friend WithEvents CmbVonProNr As UltraComboEditor
    Friend WithEvents CmbBisPro As UltraComboEditor
    Friend WithEvents CmbVonPro As UltraComboEditor
    Friend WithEvents DtpBisDat As UltraDateTimeEditor
    Friend WithEvents DtpVonDat As UltraDateTimeEditor
    Friend WithEvents Label12 As Label
    Friend WithEvents ComboInstalledPrinters As UltraComboEditor
    Friend WithEvents CmbVonMit As UltraComboEditor
    Friend WithEvents CmbBisMit As UltraComboEditor
    Friend WithEvents TxtRapZusatz As UltraTextEditor
    Friend WithEvents CmbAbteilung As UltraComboEditor
    Friend WithEvents CmbBisLst As UltraComboEditor
    Friend WithEvents CmbVonLst As UltraComboEditor
    Friend WithEvents Cbkomprimiert As CheckBox
    Friend WithEvents CmbExport As UltraComboEditor
    Friend WithEvents LblExportFormat As Label
End Class
