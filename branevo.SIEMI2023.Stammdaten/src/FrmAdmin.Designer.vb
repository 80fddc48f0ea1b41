Partial Class FrmAdmin
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Label8 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TpEinstellungen As TabPage
    Friend WithEvents TpUpdate As TabPage
    Friend WithEvents TpRapExport As TabPage
    Friend WithEvents TpRapImport As TabPage
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtDPI As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TxtKW As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LbKW As Label
    Friend WithEvents BtnUpdate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtFileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtInfo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnAdrGru As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnImportDatei As Button
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TxtDateiExport As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtVerzExport As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnRapExport As Button
    Friend WithEvents BtnClose2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOKRapExport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DtpBisRapDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonRapDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents TxtVerzDateiImport As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnSicherungsDatei As Button
    Friend WithEvents BtnClose3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOKRapImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TpDiverses As TabPage
    Friend WithEvents BtnClose5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnFlagEinAus As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblBisDatum As Label
    Friend WithEvents LblVonDatum As Label
    Friend WithEvents LblBisProjekt As Label
    Friend WithEvents LblVonProjekt As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RbSetFlag As RadioButton
    Friend WithEvents RbDelFlag As RadioButton
    Friend WithEvents BtnProErstellen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnLeistungen As Infragistics.Win.Misc.UltraButton
End Class
