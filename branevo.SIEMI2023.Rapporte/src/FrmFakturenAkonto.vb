' A Windows Forms dialog that holds labels, Infragistics editors and combo boxes, a checkbox,
' buttons, and a SQL Server adapter with its connection and select, insert, update and delete
' commands. Integer fields keep form-wide state between event handlers, and every integer field
' starts at zero. The constructor builds the base form and then calls InitializeComponent; Dispose
' releases the designer's component container before the base form cleans up.
Partial Public Class FrmFakturenAkonto
  Inherits System.Windows.Forms.Form

  Dim SqlString As String
  Dim intLeistungenId As Integer
  Dim intMitarbeiterId As Integer
  Dim intProjekteId As Integer
  Dim intPWaehrungId As Integer
  Dim intLeitwaehrungId As Integer
  ''' <summary>
  ''' All three integers are declared on one line and share the Integer type.
  ''' </summary>
  Dim intFakNr, intFakNrVon, intFakNrBis As Integer
  ''' <summary>
  ''' The explicit zero matches the default that the other Integer fields already get.
  ''' </summary>
  Dim intLastField As Integer = 0
  Dim intLetzteFakturaNr As Integer

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents LblProNummer As System.Windows.Forms.Label
  Friend WithEvents LblProCode As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents LblKurzz As System.Windows.Forms.Label
  Friend WithEvents LblKommentar As System.Windows.Forms.Label
  Friend WithEvents LblAnzahl As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents LblWaehrung As System.Windows.Forms.Label
  ''' <summary>
  ''' WithEvents lets Handles clauses attach to the adapter's, commands' and connection's events.
  ''' </summary>
  Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
  Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
  Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
  Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
  Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
  Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
  Friend WithEvents CbAkontoInRapport As System.Windows.Forms.CheckBox
  Friend WithEvents BtnFakBea As System.Windows.Forms.Button
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents LblAnzFW As System.Windows.Forms.Label
  Friend WithEvents LblRapZusatz As System.Windows.Forms.Label
  ''' <summary>
  ''' These Infragistics controls are Private, while the standard controls above are Friend and
  ''' reachable from the rest of the assembly.
  ''' </summary>
  Private WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
  Private WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
  Private WithEvents UneFakNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Private WithEvents UneRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
  Private WithEvents TxtKommRech As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Private WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Private WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Private WithEvents CmbMitarbeiter As Infragistics.Win.UltraWinEditors.UltraComboEditor

  Public Sub New()
    ' The base Form must exist before InitializeComponent adds controls to it.
    MyBase.New()
    InitializeComponent()
  End Sub

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The container is released only on an explicit Dispose, not during finalization, and the
    ' guard skips a form that has no container.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    ' The base form disposes on both paths.
    MyBase.Dispose(disposing)
  End Sub

End Class
