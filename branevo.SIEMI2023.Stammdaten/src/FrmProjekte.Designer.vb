Partial Class FrmProjekte
    Inherits System.Windows.Forms.Form

    Private WithEvents TxtLimite As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents TxtBudget As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents TxtLimiteStd As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents TxtBudgetStd As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents CmbMitarbeiter As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents CmbWaehrung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents CmbAnsatz As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private WithEvents CbMitGesp As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Private WithEvents BtnProNr As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents LblRapZusatz As Label
    Private WithEvents CbProjektGesperrt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private WithEvents CbKeineMWST As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblRapZusatz2 As Label
    Private WithEvents BtnClose2 As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnDelete2 As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnNeu2 As Infragistics.Win.Misc.UltraButton
    Private WithEvents BtnChange2 As Infragistics.Win.Misc.UltraButton
    Private WithEvents TxtSucheCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Private WithEvents TxtBemerkung6 As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
