Partial Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnPrint3 As System.Windows.Forms.Button
    Friend WithEvents CmAbteilung As ToolStripMenuItem
    Friend WithEvents LblKommentar As Label
    Friend WithEvents LbProzentErledigt As Label
    Friend WithEvents UneProzentErledigt As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
    Friend WithEvents BtnValidieren2 As Button
    Friend WithEvents BtnValidieren As Button
    Friend WithEvents UneAnzeigeTageVorher As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LbAnzeigeTageVorher As Label
    Friend WithEvents CmbWelchePendenzen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbWelchePendenzen2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbWelchePendenzen3 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmProzentErledigt As ToolStripMenuItem
    Friend WithEvents Cbgelesen As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents TxtBemerkung As RichTextBox
    Friend WithEvents TxtKommentar As RichTextBox
    Friend WithEvents CmVerantwortlicher As ToolStripMenuItem
    Friend WithEvents LblDauer As Label
    Friend WithEvents UneDauer As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblFristIntern As Label
    Friend WithEvents DtpDatFristIntern As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmFristIntern As ToolStripMenuItem
    Friend WithEvents CmDauer As ToolStripMenuItem
    Friend WithEvents BtnAnhangNeu As Button
    Friend WithEvents BtnAnhang As Button
    Friend WithEvents BtnTextKonsBem As Button
    Friend WithEvents BtnTextKons As Button
    Friend WithEvents BtnAdresse As Button
    Friend WithEvents BtnAdresseVerzeichnis As Button
    Friend WithEvents BtnSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As ToolTip
End Class
