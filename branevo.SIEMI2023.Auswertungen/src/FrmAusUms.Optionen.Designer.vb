Partial Class FrmAusUms
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbBisLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAnsatzNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents RbSortSaldo As System.Windows.Forms.RadioButton
    Friend WithEvents CbProMitSeitenumbruch As System.Windows.Forms.CheckBox
    Friend WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblProzBudget As System.Windows.Forms.Label
    Friend WithEvents TxtBemIntern As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblExportFormat As System.Windows.Forms.Label
End Class
