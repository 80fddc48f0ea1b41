Partial Class FrmFakturenAkonto
    Inherits System.Windows.Forms.Form

    Private WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Private WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents CmbLeistungsCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents UneAnzahlFW As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents CmbWaehrung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblFW As System.Windows.Forms.Label
    Private WithEvents DtpFakDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CbWordBearbeiten As CheckBox
    Friend WithEvents TxtKommentar As RichTextBox
    Private WithEvents BtnWahl As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnSaveFunk As Infragistics.Win.Misc.UltraButton
    Private WithEvents UneFakNrKreisBis As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents UneFakNrKreisVon As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DsProjekte1 As dsProjekte
    Friend WithEvents Label13 As Label
    Friend WithEvents LblBemerkungen As Label
End Class
