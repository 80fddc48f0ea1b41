Partial Class FrmAusFakUeOffeneLeistungen
    Inherits System.Windows.Forms.Form

    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblVonProNr As Label
    Friend WithEvents LblVonPro As Label
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblRapZusatz As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RbSortSaldo As RadioButton
    Friend WithEvents RbSortTotal As RadioButton
    Friend WithEvents RbSortPro As RadioButton
    Friend WithEvents CmbZust As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As Label
    Friend WithEvents CbMitDatum As CheckBox
    Friend WithEvents RbSortDatAeLst As RadioButton
    Friend WithEvents CbNotNull As CheckBox
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As Label
    Friend WithEvents CbMitDatumVerr As CheckBox
End Class
