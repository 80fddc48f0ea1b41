Partial Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblText1 As Label
    Friend WithEvents LblText2 As Label
    Friend WithEvents LblText12 As Label
    Friend WithEvents LblText11 As Label
    Friend WithEvents UpInfo As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UlInfo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UpBisDatum As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LbDiffErfasst As Label
    Friend WithEvents TxtBemerkung As RichTextBox
    Friend WithEvents LblBemerkung As Label
    Friend WithEvents CbTextFestBem As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnValidierenBem As Button
    Friend WithEvents BtnTextKonsBem As Button
    Friend WithEvents LblSpesenAbgerechnet As Label
    Friend WithEvents BtnKopieren1 As Button
    Friend WithEvents BtnKopieren2 As Button
    Friend WithEvents LbBudgetProzent As Label
    Friend WithEvents LbLimProzent As Label
    Friend WithEvents LbBudgetStdProzent As Label
    Friend WithEvents LblBudgetStd As Label
    Friend WithEvents PbBudgetStd As ProgressBar
    Friend WithEvents MnuPositionshalter As MenuItem
    Friend WithEvents LblAnsatzBetrag As Label
End Class
