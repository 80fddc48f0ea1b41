Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtBemerkung4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFAdressId As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel4B As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel3B As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel2B As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtTel1B As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtHomepage As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtEmail4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtEmail3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtEmail2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtEmail1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKurzadresse As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBriefanrede2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBriefanrede1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtOrt As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
