Partial Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnQuit1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnCopy1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbKurzzeichen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnPrint1 As System.Windows.Forms.Button
    Friend WithEvents LblKurzz As Label
    Friend WithEvents PanelBearbeiten As Panel
    Friend WithEvents LbEingangBis As Label
    Friend WithEvents CmbEingangBis As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LbErfasstBis As Label
    Friend WithEvents CmbErfasstBis As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DtpDatErfasst As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LbDatErfasst As Label
    Friend WithEvents LbWiederholungMte As Label
    Friend WithEvents DtpDatMut As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label9 As Label
    Friend WithEvents DtpDatNeu As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label8 As Label
    Friend WithEvents DtpDatErledigt As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LbDatErledigt As Label
    Friend WithEvents DtpDatFrist As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LbDatFrist As Label
    Friend WithEvents UneFallNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LbFallNr As Label
    Friend WithEvents LbBezeichnung As Label
    Friend WithEvents CmbArt As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label3 As Label
    Friend WithEvents UneJahr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneWiederholung As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents DtpDatEingang As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LbWiederholung As Label
    Friend WithEvents LbJahr As Label
    Friend WithEvents LblProjektNr As Label
    Friend WithEvents LblProjekt As Label
    Friend WithEvents LbDatEingang As Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeuSave As Infragistics.Win.Misc.UltraButton
End Class
