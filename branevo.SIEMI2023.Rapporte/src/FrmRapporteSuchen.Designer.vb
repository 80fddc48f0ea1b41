Partial Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblKommentar As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelSuche As System.Windows.Forms.Panel
    Friend WithEvents TxtRapJahr As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbVonLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents lblRapJahr As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbBisLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtKommentar As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btnSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnWahl As Infragistics.Win.Misc.UltraButton
    Friend WithEvents uneRapId As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblProjektNr As System.Windows.Forms.Label
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents CmbKurzzeichen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
    Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
    Friend WithEvents rbRapport As System.Windows.Forms.RadioButton
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnChange As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnProSuchen As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TxtBemerkung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblBemerkung As System.Windows.Forms.Label
    Friend WithEvents BtnCopy As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CbnurStd As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnDrucken As Button
End Class
