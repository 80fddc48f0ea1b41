Partial Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtZeit4v As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents TxtZeit3b As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents TxtZeit3v As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents AppStylistRuntime1 As Infragistics.Win.AppStyling.Runtime.AppStylistRuntime
    Friend WithEvents MnuProVorschau As System.Windows.Forms.MenuItem
    Friend WithEvents BtnProSuchen As System.Windows.Forms.Button
    Friend WithEvents CmsKommentar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsKommentar1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsKommentar2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsKommentar3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnAnhang As System.Windows.Forms.Button
    Friend WithEvents BtnAnhangNeu As System.Windows.Forms.Button
    Friend WithEvents LblVisum1abgegeben As System.Windows.Forms.Label
    Friend WithEvents UneProAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblProAnz As System.Windows.Forms.Label
    Friend WithEvents UneRabatt As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblRabatt As System.Windows.Forms.Label
    Friend WithEvents BtnValidieren As System.Windows.Forms.Button
    Friend WithEvents TxtKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnEinstellungen As System.Windows.Forms.Button
    Friend WithEvents UltraSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
    Friend WithEvents CmsGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuRapporteId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAnsatzNummer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLeistungenFaktor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuBetrag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakturenNummer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRabatt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuProAnzahl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CbRapportFensterProgrammStartAus As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents MnuZeitEinGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuZeitAusGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpFerien As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents LblText62 As System.Windows.Forms.Label
    Friend WithEvents LblText52 As System.Windows.Forms.Label
    Friend WithEvents LblText42 As System.Windows.Forms.Label
    Friend WithEvents LblText61 As System.Windows.Forms.Label
    Friend WithEvents LblText51 As System.Windows.Forms.Label
    Friend WithEvents LblText41 As System.Windows.Forms.Label
    Friend WithEvents LblText6 As System.Windows.Forms.Label
    Friend WithEvents LblText5 As System.Windows.Forms.Label
    Friend WithEvents LblText4 As System.Windows.Forms.Label
    Friend WithEvents UpUeberzeit As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents LblText3 As System.Windows.Forms.Label
    Friend WithEvents LblText32 As System.Windows.Forms.Label
    Friend WithEvents LblText22 As System.Windows.Forms.Label
    Friend WithEvents LblText31 As System.Windows.Forms.Label
    Friend WithEvents LblText21 As System.Windows.Forms.Label

End Class
