Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports branevo.SIEMI2023.Common.BranevoUtilities
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient

Imports branevo.c.share
Imports branevo.SIEMI2023.Common


Imports Infragistics.Win.UltraWinMaskedEdit

Imports Infragistics.Win.UltraWinToolTip
Imports DocumentFormat.OpenXml

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Infragistics.Win.UltraWinEditors


Partial Public Class FrmProjekte
    Inherits Form


#Region "Dimensions"

#Region "new_Designer"


#End Region

#End Region

End Class
