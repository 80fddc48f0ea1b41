Partial Class FrmBanken
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtKundenOrt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKundenPLZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKundenStrasse As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtKundenName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBankOrt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBankPLZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CbDefault As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents TxtIBAN As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblIBAN As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbUID As System.Windows.Forms.Label
    Friend WithEvents TxtUID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TxtKundenHausnummer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents LblBankCode As System.Windows.Forms.Label
End Class
