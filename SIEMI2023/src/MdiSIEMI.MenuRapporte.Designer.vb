Partial Class MdiSIEMI
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuAusStaMWST As ToolStripMenuItem
    Friend WithEvents MnuAusStaText As ToolStripMenuItem
    Friend WithEvents MnuAusStaWaehrung As ToolStripMenuItem
    Friend WithEvents MnuAusRapMit As ToolStripMenuItem
    Friend WithEvents MnuAusRapPro As ToolStripMenuItem
    Friend WithEvents MnuAusRapLei As ToolStripMenuItem
    Friend WithEvents MnuAusRapArbU As ToolStripMenuItem
    Friend WithEvents MnuAusRapArbD As ToolStripMenuItem
    Friend WithEvents MnuAusRapSpesen As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As ToolStripStatusLabel
    Friend WithEvents MnuOnlineHilfe As ToolStripMenuItem
    Friend WithEvents TblPendenzen As ToolStripButton
    Friend WithEvents MnuLinieS1 As ToolStripSeparator
    Friend WithEvents MnuPendenzarten As ToolStripMenuItem
    Friend WithEvents MnuLinieR1 As ToolStripSeparator
    Friend WithEvents MnuRapportePendenzenliste As ToolStripMenuItem
    Friend WithEvents MnuLinieAusRap1 As ToolStripSeparator
    Friend WithEvents MnuAusPendenzenListe As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents MnuAusStaPendenzArten As ToolStripMenuItem
    Friend WithEvents MnuLaender As ToolStripMenuItem
    Friend WithEvents MnuAusStaLstGruppen As ToolStripMenuItem
    Friend WithEvents MnuRapporteProAnp As ToolStripMenuItem
    Friend WithEvents TblUpdate As ToolStripButton
    Friend WithEvents MnuInfo As ToolStripMenuItem
    Friend WithEvents MnuLinieR2 As ToolStripSeparator
    Friend WithEvents MnuRapporteExportLohn As ToolStripMenuItem
    Friend WithEvents MnuFenster As ToolStripMenuItem
    Friend WithEvents TbFenster As ToolStripButton
    Friend WithEvents MnuDrucken As ToolStripMenuItem
    Friend WithEvents MnuRapporteKostenverteilung As ToolStripMenuItem
    Friend WithEvents MnuCode As ToolStripMenuItem
End Class
