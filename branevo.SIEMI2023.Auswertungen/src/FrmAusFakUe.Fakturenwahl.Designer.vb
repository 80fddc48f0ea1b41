Partial Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbBanken As System.Windows.Forms.Label
    Friend WithEvents CmbBanken As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnWahl As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UneFakNrKreisBis As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneFakNrKreisVon As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbZust As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblExportFormat As System.Windows.Forms.Label
End Class
