Partial Class FrmProjekte
    Inherits System.Windows.Forms.Form

    Private WithEvents TxtBemerkung5 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents CmbLeistungenGruppen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Private WithEvents TxtRabattLeistungen As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Private WithEvents TxtRabattRechnungen As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblRabattLeistungen As System.Windows.Forms.Label
    Friend WithEvents LblRabattRechnungen As System.Windows.Forms.Label
    Friend WithEvents LblEroeffnung As System.Windows.Forms.Label
    Private WithEvents UmeDatEroeffnung As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents BtnMitarbeiter As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LbProjektMitarbeiter As System.Windows.Forms.ListBox
    Friend WithEvents UmeUpdatedDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents UmeDatEnde As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents LblEnde As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents TxtUpdatedBy As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents BtnKopieren As Infragistics.Win.Misc.UltraButton
    Private WithEvents CmbVersandart As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents KnopfFibu As System.Windows.Forms.Button
End Class
