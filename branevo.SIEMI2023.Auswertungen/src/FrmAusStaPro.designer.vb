Partial Class FrmAusStaPro
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbMitarbeiter As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents RbUeberAZ As System.Windows.Forms.RadioButton
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LblEroeffnung As System.Windows.Forms.Label
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpBisDatE As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblEnde As System.Windows.Forms.Label
    Friend WithEvents DtpVonDatE As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CbNurGesperrt As System.Windows.Forms.CheckBox
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RbUeberRap As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbSortDatum As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortPro As System.Windows.Forms.RadioButton
    Friend WithEvents RbProGru As System.Windows.Forms.RadioButton
End Class
