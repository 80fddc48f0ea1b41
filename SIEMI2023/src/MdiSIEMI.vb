' Partial Windows Forms class implementing IFormAction that holds List & Label reporting state;
' its constructor just runs InitializeComponent.
Imports branevo.SIEMI2023.Common
Imports combit

Partial Public Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements IFormAction

    Private ReadOnly LL As Reporting.ListLabel
    ''' <summary>
    ''' Locale ID of the neutral German culture, computed once for each form instance.
    ''' </summary>
    Private ReadOnly _designerLanguageLCIDde As Integer = New System.Globalization.CultureInfo("de").LCID
    Private bolDesign As Boolean
    Private viewForm As FrmViewControlLL

    'Wird vom Windows Form-Designer benötigt.

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
