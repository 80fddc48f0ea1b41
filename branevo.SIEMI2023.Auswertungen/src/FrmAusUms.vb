' Declares the FrmAusUms Windows Forms form with three private state fields, its designer-held
' controls, a constructor that runs InitializeComponent, and a Dispose override that also releases
' the designer's component container.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form

    Private intLastField As Integer = 0
    Private strSortPro As String
    Private strExport As String

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Unlike the other controls, this Infragistics numeric editor is Private, so only code inside
    ''' this class can reach it.
    ''' </summary>
    Private WithEvents TxtProBudget As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    ''' <summary>
    ''' WithEvents lets methods in this class attach handlers through Handles clauses, and assigning
    ''' a new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents BtnAdrGru As System.Windows.Forms.Button
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents RbFakturierte As System.Windows.Forms.RadioButton
    Friend WithEvents RbOffene As System.Windows.Forms.RadioButton
    Friend WithEvents RbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents CbFakDat As System.Windows.Forms.CheckBox
    Friend WithEvents LblAbteilung As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents LblRapZusatz As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CbmitBudget As System.Windows.Forms.CheckBox
    Friend WithEvents CbProMit As System.Windows.Forms.CheckBox
    Friend WithEvents CbProAdr As System.Windows.Forms.CheckBox

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call and only when it was
        ' assigned, since finalization must not touch other managed objects.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form itself is always released.
        MyBase.Dispose(disposing)
    End Sub
End Class
