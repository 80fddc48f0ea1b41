Imports Infragistics.Win.UltraWinEditors

Partial Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RbProjekte As System.Windows.Forms.RadioButton
    Friend WithEvents RbMitarbeiter As System.Windows.Forms.RadioButton
    Friend WithEvents RbKeine As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UneFallNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LbFallNr As System.Windows.Forms.Label
    Friend WithEvents UneJahr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents RbAlleDel As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RbSortPrioritaet As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortFrist As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RbMutiert As System.Windows.Forms.RadioButton
    Friend WithEvents RbErfassung As System.Windows.Forms.RadioButton
    Friend WithEvents RbFrist As System.Windows.Forms.RadioButton
    Friend WithEvents RbNurDel As System.Windows.Forms.RadioButton
    Friend WithEvents CmbArt As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RbWiedPend As System.Windows.Forms.RadioButton
    Friend WithEvents RbNeuPend As System.Windows.Forms.RadioButton
    Friend WithEvents RbAlleEArten As System.Windows.Forms.RadioButton
    Friend WithEvents CbUmbruch As System.Windows.Forms.CheckBox
    Friend WithEvents CmbVerantwortlicher As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbMitBemerkungen As System.Windows.Forms.CheckBox
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblAbteilung As System.Windows.Forms.Label
    Friend WithEvents CbMitBeschreibung As System.Windows.Forms.CheckBox
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnProGru As Button
    Friend WithEvents LblProGru As Label
    Friend WithEvents RBSortEingang As RadioButton
End Class
