Partial Class FrmRapporteBearbeiten
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuZeitStdMin As MenuItem
    Friend WithEvents LblProjektNr As Label
    Friend WithEvents LblRapJahr As Label
    Friend WithEvents LblStd As Label
    Friend WithEvents LblMin As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BtnTextKons As Button
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSpeichern As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DtpRapDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblBemerkungen As Label
    Friend WithEvents CmbLeistungsCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbLeistungsbezeichnung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneAnsatzBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CmbAnsatzNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtRapJahr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UneFaktorBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMinuten As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStunden As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents TxtZeitBis As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents TxtZeitVon As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents UneAnzahlFW As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CmbWaehrung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents StatusStrip1 As StatusStrip
End Class
