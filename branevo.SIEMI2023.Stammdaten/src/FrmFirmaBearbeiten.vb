' Part of a partial Windows Forms dialog that holds per-instance fields, builds its controls in
' the constructor and frees designer components on disposal.
Imports branevo.c.share
Imports branevo.SIEMI2023.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private ReadOnly m_symmetric As New FE_SymmetricNamespace.FE_Symmetric
    Private ReadOnly intGRNA As Short
    Private ReadOnly intGRJU As Short
    Private strSQL As String
    Private strMaxUsers As String
    Private intLastField As Integer = 0
    Private bolChange As Boolean
    Private strMeldungFileStream As String

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any control is
    ''' touched.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its own resources even if disposing the
        ' component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
