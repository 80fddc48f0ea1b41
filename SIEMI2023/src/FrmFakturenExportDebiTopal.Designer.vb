Partial Class FrmFakturenExportDebiTopal
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtPW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnPrint As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BtnAuswahl As System.Windows.Forms.Button
    Friend WithEvents CbSSL As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCertificate As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFibuKontoDiff As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnFibuDiff As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
