Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtSucheTel As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TxtSucheDiv As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnAnhang As System.Windows.Forms.Button
    Friend WithEvents BtnDateiEinfuegen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDateiKopieren As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmnuDateien As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinfuegenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoeschenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnVerzeichnis As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Btnblueoffice As Button
    Friend WithEvents PanelWeitereInfos As Panel
    Friend WithEvents LbWeitereInfos As ListBox
    Friend WithEvents BtnTel4 As Button
    Friend WithEvents BtnTel3 As Button
    Friend WithEvents BtnTel2 As Button
    Friend WithEvents BtnTel1 As Button
    Friend WithEvents BtnCopy2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label51 As Label
    Friend WithEvents TxtUpdatedBy As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UmeUpdatedDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label50 As Label
    Friend WithEvents BtnvCard As Button
    Friend WithEvents CbAdresseGesperrt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents LbUID As Label
    Friend WithEvents TxtUID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label44 As Label
    Friend WithEvents UmeGebDatF As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UmeGebDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label43 As Label
    Friend WithEvents BtnAnsprechpersonen As Button
    Friend WithEvents TxtFVorname As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtFName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CbAnschrift As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CmbSprache As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents KnopfSesamAdr As Button
End Class
