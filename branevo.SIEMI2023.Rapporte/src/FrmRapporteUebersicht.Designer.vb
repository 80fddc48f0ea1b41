Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.OleDb
Imports branevo.SIEMI2023.Common.Einstellungen
Imports branevo.SIEMI2023.Common.Datenbank
Imports branevo.SIEMI2023.Common.KlsCommFunktionen
Imports branevo.SIEMI2023.Common.Administration
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form
    Friend WithEvents BtnDrucken2 As System.Windows.Forms.Button
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuJJJJKW As System.Windows.Forms.MenuItem
    Friend WithEvents DtpRapDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbWaehrung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneAnzahlFW As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneMinuten As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneStunden As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents CmbGJahr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbKurzzeichen1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbLeistungsbezeichnung As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbLeistungsCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbAnsatzNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneAnsatzBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents TxtRapZusatz As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbKurzzeichen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CbLstFesthalten As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
