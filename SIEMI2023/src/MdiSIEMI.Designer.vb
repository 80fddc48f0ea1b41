Partial Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements branevo.SIEMI2023.Common.IFormAction

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Mnu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFirmaBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFirmaOeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFirmaSichern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuStammdaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakturen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAuswertungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuHilfe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TblQuit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblOeffnen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblAdressen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblMitarbeiter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblProjekte As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblLeistungen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblRapport As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblFakturieren As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblFakturen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TblZahlungen As System.Windows.Forms.ToolStripButton
    Friend WithEvents MnuAdressen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuMitarbeiter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuProjekte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuLeistungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAbteilungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuBanken As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuOrte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuBenutzer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporteBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporteKopieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporteStdAnp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporteLstAnp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRapporteLstCodeAnp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakFak As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakAko As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakBea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakZah1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakExp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakZur As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakZah As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFakZahESR As System.Windows.Forms.ToolStripMenuItem
End Class
