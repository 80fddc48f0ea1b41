Partial Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    Friend WithEvents CbMitGesp As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtSucheKurzz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKurzzeichen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtBemerkung4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFunktion As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UneStundenAnsatz8 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz7 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz6 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz5 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz4 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz3 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz2 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStundenAnsatz1 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents BtnChangeSI As Infragistics.Win.Misc.UltraButton
End Class
