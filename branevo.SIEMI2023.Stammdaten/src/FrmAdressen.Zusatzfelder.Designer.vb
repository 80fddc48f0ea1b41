Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtZusN9 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus9 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN8 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus8 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN7 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus7 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN6 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus6 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN5 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus5 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnZusatzfelderDefinieren As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtZusN14 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus14 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN13 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus13 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN12 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus12 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN20 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus20 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN19 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus19 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN18 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus18 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN17 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus17 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZusN16 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus16 As Infragistics.Win.UltraWinEditors.UltraTextEditor

End Class
