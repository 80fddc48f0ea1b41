Partial Class FrmOutlookSync
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtJahr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonAdr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbErinnerungsZeit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneErrMinuten As Infragistics.Win.UltraWinEditors.UltraNumericEditor
End Class
