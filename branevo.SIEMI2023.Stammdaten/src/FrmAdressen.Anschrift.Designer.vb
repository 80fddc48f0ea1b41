Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtPLZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtLand As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtPostfach As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtStrasse As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusatz2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusatz1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtVorName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtAnrede As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtSuchschluessel As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents UmeAHVN As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents UmeAHV As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents UmeAHVFN As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents UmeAHVF As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents LbSTE As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents LbAdressgruppen As ListBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
End Class
