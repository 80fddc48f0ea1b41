Partial Class FrmAusRapPro1
    Inherits System.Windows.Forms.Form

    Friend WithEvents RbmitBetr As System.Windows.Forms.RadioButton
    Friend WithEvents CbohneNV As System.Windows.Forms.CheckBox
    Friend WithEvents CbohneBar As System.Windows.Forms.CheckBox
    Friend WithEvents RbGruppeLst As System.Windows.Forms.RadioButton
    Friend WithEvents RbGruppeMit As System.Windows.Forms.RadioButton
    Friend WithEvents RbGruppeKeine As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblRapZusatz As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DsBisProjekt1 As dsBisProjekt
    Friend WithEvents DsVonProjekt1 As dsVonProjekt
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents LblVonProNr As System.Windows.Forms.Label
    Friend WithEvents LblBisPro As System.Windows.Forms.Label
    Friend WithEvents LblVonPro As System.Windows.Forms.Label
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbBisLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DsAbteilung1 As dsAbteilung
    Friend WithEvents RbmitFakNr As System.Windows.Forms.RadioButton
    Friend WithEvents CmbMitarbeiter As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As System.Windows.Forms.Button
    Friend WithEvents LblProGru As System.Windows.Forms.Label
    Friend WithEvents CbDetailQuer As System.Windows.Forms.CheckBox
End Class
