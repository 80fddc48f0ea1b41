Partial Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

    Friend WithEvents DsBisProjekt1 As branevo.SIEMI2023.Auswertungen.dsBisProjekt
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents LblAbteilung As System.Windows.Forms.Label
    Friend WithEvents GbSort As System.Windows.Forms.GroupBox
    Friend WithEvents RbSortFakNr As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortFakDat As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortPro As System.Windows.Forms.RadioButton
    Friend WithEvents RbSortSaldo As System.Windows.Forms.RadioButton
    Friend WithEvents LbBetragVon As System.Windows.Forms.Label
    Friend WithEvents LbBetragBis As System.Windows.Forms.Label
    Friend WithEvents RbZahlungen As System.Windows.Forms.RadioButton
    Friend WithEvents LblBisProNr As System.Windows.Forms.Label
    Friend WithEvents LblVonProNr As System.Windows.Forms.Label
    Friend WithEvents LblBisPro As System.Windows.Forms.Label
    Friend WithEvents LblVonPro As System.Windows.Forms.Label
    Friend WithEvents LblProGru As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RbFaellig As System.Windows.Forms.RadioButton
    Friend WithEvents LblStichDatum As System.Windows.Forms.Label
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents CbGruProjekte As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbBisProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonProNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonPro As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpStichDatum As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbAbteilung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneVonBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneBisBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LbAdressgruppen As System.Windows.Forms.ListBox
    Friend WithEvents LbProjektGruppen As System.Windows.Forms.ListBox
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
End Class
