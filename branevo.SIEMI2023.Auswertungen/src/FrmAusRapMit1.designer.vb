Partial Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

    Private ReadOnly bolPopulateProjekte As Boolean = False
    Private SqlString As String
    Private intAbteilungId As Integer
    Private intLastField As Integer = 0
    Private dtVisum1Ende As Date
    Private strSortPro As String
    Private strProGru As String
    Private viewForm As branevo.SIEMI2023.Common.FrmViewControlLL

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffene As System.Windows.Forms.RadioButton
    Friend WithEvents RbFakturierte As System.Windows.Forms.RadioButton
    Friend WithEvents RbOhneBetr As System.Windows.Forms.RadioButton
    Friend WithEvents RbohneBetrProTag As System.Windows.Forms.RadioButton
    Friend WithEvents RbMitBetr As System.Windows.Forms.RadioButton
    Friend WithEvents RbMitBetrProTag As System.Windows.Forms.RadioButton
    Friend WithEvents RbMitZeit As System.Windows.Forms.RadioButton
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents DsVonProjekt1 As branevo.SIEMI2023.Auswertungen.dsVonProjekt
    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Auswertungen.dsBisProjekt
    Friend WithEvents LblVonPro As System.Windows.Forms.Label
    Friend WithEvents LblBisPro As System.Windows.Forms.Label
    Friend WithEvents LblVonProNr As System.Windows.Forms.Label
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents RbTagesübersicht As System.Windows.Forms.RadioButton
    Friend WithEvents LblBis As System.Windows.Forms.Label
    Friend WithEvents RbRapNr As System.Windows.Forms.RadioButton
    Friend WithEvents Zeitbereich As System.Windows.Forms.GroupBox
    Friend WithEvents RbZeitbereich As System.Windows.Forms.RadioButton
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RbRapDat As System.Windows.Forms.RadioButton
    Friend WithEvents RbErfassung As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UneRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents RbIstzeitenvergleich As System.Windows.Forms.RadioButton
    Friend WithEvents CbVisum1 As System.Windows.Forms.CheckBox
    Friend WithEvents CbNurNichtAbgegeben As System.Windows.Forms.CheckBox
    Friend WithEvents CbDetailQuer As System.Windows.Forms.CheckBox
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents LblProGru As System.Windows.Forms.Label
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CbMitBemIntern As System.Windows.Forms.CheckBox
End Class
