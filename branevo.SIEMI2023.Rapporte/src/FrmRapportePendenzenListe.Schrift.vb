' Applies a stored font-size level to all text in the comment and remark rich text boxes, using
' Microsoft Sans Serif at a matching point size.
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Imports System.Data.Odbc
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Office2013.Word
Imports System.Drawing.Printing
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Stammdaten

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    Private Sub Schrift_RTF_Setzen()
        ' CShort throws if the stored value lies outside Short's range.
        Dim e As Short = CShort(branevo.SIEMI2023.Common.ModuleTools.LesenSchriftGroesse())
        ' SelectionFont only restyles selected text, so both boxes select everything first.
        TxtKommentar.SelectAll()
        TxtBemerkung.SelectAll()
        ' Levels 1, 2 and 3 map to 10, 11 and 12 points; level 2 gives 11-point regular text.
        Select Case e
            Case 1
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0F, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0F, System.Drawing.FontStyle.Regular)
            Case 2
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0F, System.Drawing.FontStyle.Regular)
            Case 3
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0F, System.Drawing.FontStyle.Regular)
                TxtKommentar.Refresh()
            ' Level 0, like any unmatched level, keeps the current fonts.
            Case 0
        End Select
        ' Runs for every level.
        TxtKommentar.ResumeLayout()
        TxtBemerkung.ResumeLayout()
    End Sub

End Class
