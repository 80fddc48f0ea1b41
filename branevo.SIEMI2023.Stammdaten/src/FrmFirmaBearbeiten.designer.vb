Partial Class FrmFirmaBearbeiten
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpLizenz As System.Windows.Forms.TabPage
    Friend WithEvents tpGrundeinstellungen As System.Windows.Forms.TabPage
    Friend WithEvents tpSchnittstellen As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSpeichern As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtMaxUsers As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbTitelLizenz As System.Windows.Forms.Label
    Friend WithEvents btnFirmaAendern As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtOrt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtPLZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtLand As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtStrasse As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFirmaName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnQuit1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSpeichern1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cbRapProAnzahl As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbRapRabatt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRapportZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rbRapNrVorschlag As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents rbRapportZusatz As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpGJ As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtpSperrenBis As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents txtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtProBezMZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtProBezEW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtProBezEZ As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtWaehrung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btnDokPfad As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
