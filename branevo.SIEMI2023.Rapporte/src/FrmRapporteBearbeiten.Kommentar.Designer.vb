Partial Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnProSuchen As System.Windows.Forms.Button
    Friend WithEvents TxtSaldo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UneProAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblProAnz As System.Windows.Forms.Label
    Friend WithEvents UneRabatt As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblRabatt As System.Windows.Forms.Label
    Friend WithEvents BtnValidieren As System.Windows.Forms.Button
    Friend WithEvents UltraSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
    Friend WithEvents TxtKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents LblProInfo As System.Windows.Forms.Label
    Friend WithEvents BtnEinstellungen As System.Windows.Forms.Button
    Friend WithEvents BtnValidierenB As System.Windows.Forms.Button
    Friend WithEvents BtnTextKonsB As System.Windows.Forms.Button
    Friend WithEvents LblBemerkung As System.Windows.Forms.Label
    Friend WithEvents TxtBemerkung As RichTextBox
    Friend WithEvents LblRapportArt As Label
End Class
