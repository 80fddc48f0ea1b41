Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

End Class
