Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtZusN15 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtZus15 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtSuchBem As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnClose3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSpeichern3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtBemerkungSuche As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBemerkung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnNeu4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnDelDatei As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtPfadDokumente As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Cb1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnClose6 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete6 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu6 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnChange6 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtSucheText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtSucheCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnClose5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnChange5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CbMitGesp As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ColumnHeaderTitel As System.Windows.Forms.ColumnHeader
    Friend WithEvents DsAdressen1 As dsAdressen
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents UltraPanelPreiview As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents UlKeinDokument As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPictureBoxPreview As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents CbVorschau As System.Windows.Forms.CheckBox
    Friend WithEvents UltraTrackBarPreview As Infragistics.Win.UltraWinEditors.UltraTrackBar
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents UcSeite As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TxtSucheEmail As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
