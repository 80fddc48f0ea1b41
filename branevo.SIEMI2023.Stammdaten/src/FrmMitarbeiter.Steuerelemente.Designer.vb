Partial Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnDeleteSI As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeuSI As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CbMitarbeiterGesperrt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnCopy2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnChange2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UmeAusDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UmeEinDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CbMitGespSollzeit As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents LblDatumVisum1 As System.Windows.Forms.Label
    Friend WithEvents UmeDatumVisum1 As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents BtnNeuSIVJ As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CmbGJahr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents UnePersonalnummer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CbMonatslohn As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbStundenlohn As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnStdAnsaetze As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDrucken As System.Windows.Forms.Button
End Class
