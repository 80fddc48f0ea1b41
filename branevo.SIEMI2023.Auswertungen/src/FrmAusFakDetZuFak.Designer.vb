<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAusFakDetZuFak
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblVonFakNr = New System.Windows.Forms.Label()
        Me.UneVonFakNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.LblBisFakNr = New System.Windows.Forms.Label()
        Me.UneBisFakNr = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.RbMandantenliste = New System.Windows.Forms.RadioButton()
        Me.RbMandMitWae = New System.Windows.Forms.RadioButton()
        Me.RbMandOhneWae = New System.Windows.Forms.RadioButton()
        Me.RbMandOhneStdWae = New System.Windows.Forms.RadioButton()
        Me.RbArbeitsstatistik = New System.Windows.Forms.RadioButton()
        Me.RbUebersichtMitarbeiter = New System.Windows.Forms.RadioButton()
        Me.CbMitFr = New System.Windows.Forms.CheckBox()
        Me.CbMitOff = New System.Windows.Forms.CheckBox()
        Me.CbRekapMit = New System.Windows.Forms.CheckBox()
        Me.CbProMit = New System.Windows.Forms.CheckBox()
        Me.CbProLst = New System.Windows.Forms.CheckBox()
        Me.CbProProjekt = New System.Windows.Forms.CheckBox()
        Me.CbDetailQuer = New System.Windows.Forms.CheckBox()
        Me.CbMitGruppen = New System.Windows.Forms.CheckBox()
        Me.CbOhne9000 = New System.Windows.Forms.CheckBox()
        Me.CbOhneBar = New System.Windows.Forms.CheckBox()
        Me.CbZuAb = New System.Windows.Forms.CheckBox()
        Me.CbMitBemIntern = New System.Windows.Forms.CheckBox()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.LblExportFormat = New System.Windows.Forms.Label()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'LblVonFakNr
        '
        Me.LblVonFakNr.Location = New System.Drawing.Point(12, 15)
        Me.LblVonFakNr.Name = "LblVonFakNr"
        Me.LblVonFakNr.Size = New System.Drawing.Size(110, 19)
        Me.LblVonFakNr.TabIndex = 0
        Me.LblVonFakNr.Text = "von Faktura-Nr."
        '
        'UneVonFakNr
        '
        Me.UneVonFakNr.Location = New System.Drawing.Point(130, 12)
        Me.UneVonFakNr.Name = "UneVonFakNr"
        Me.UneVonFakNr.Size = New System.Drawing.Size(100, 21)
        Me.UneVonFakNr.TabIndex = 1
        '
        'LblBisFakNr
        '
        Me.LblBisFakNr.Location = New System.Drawing.Point(12, 42)
        Me.LblBisFakNr.Name = "LblBisFakNr"
        Me.LblBisFakNr.Size = New System.Drawing.Size(110, 19)
        Me.LblBisFakNr.TabIndex = 2
        Me.LblBisFakNr.Text = "bis Faktura-Nr."
        '
        'UneBisFakNr
        '
        Me.UneBisFakNr.Location = New System.Drawing.Point(130, 39)
        Me.UneBisFakNr.Name = "UneBisFakNr"
        Me.UneBisFakNr.Size = New System.Drawing.Size(100, 21)
        Me.UneBisFakNr.TabIndex = 3
        '
        'RbMandantenliste
        '
        Me.RbMandantenliste.Location = New System.Drawing.Point(12, 75)
        Me.RbMandantenliste.Name = "RbMandantenliste"
        Me.RbMandantenliste.Size = New System.Drawing.Size(220, 23)
        Me.RbMandantenliste.TabIndex = 4
        Me.RbMandantenliste.Text = "Detail zu Fakturen"
        '
        'RbMandMitWae
        '
        Me.RbMandMitWae.Location = New System.Drawing.Point(12, 98)
        Me.RbMandMitWae.Name = "RbMandMitWae"
        Me.RbMandMitWae.Size = New System.Drawing.Size(220, 23)
        Me.RbMandMitWae.TabIndex = 5
        Me.RbMandMitWae.Text = "Mandantenliste mit Währung"
        '
        'RbMandOhneWae
        '
        Me.RbMandOhneWae.Location = New System.Drawing.Point(12, 121)
        Me.RbMandOhneWae.Name = "RbMandOhneWae"
        Me.RbMandOhneWae.Size = New System.Drawing.Size(220, 23)
        Me.RbMandOhneWae.TabIndex = 6
        Me.RbMandOhneWae.Text = "Mandantenliste ohne Währung"
        '
        'RbMandOhneStdWae
        '
        Me.RbMandOhneStdWae.Location = New System.Drawing.Point(12, 144)
        Me.RbMandOhneStdWae.Name = "RbMandOhneStdWae"
        Me.RbMandOhneStdWae.Size = New System.Drawing.Size(220, 23)
        Me.RbMandOhneStdWae.TabIndex = 7
        Me.RbMandOhneStdWae.Text = "Mandantenliste ohne Std./Währung"
        '
        'RbArbeitsstatistik
        '
        Me.RbArbeitsstatistik.Location = New System.Drawing.Point(12, 167)
        Me.RbArbeitsstatistik.Name = "RbArbeitsstatistik"
        Me.RbArbeitsstatistik.Size = New System.Drawing.Size(220, 23)
        Me.RbArbeitsstatistik.TabIndex = 8
        Me.RbArbeitsstatistik.Text = "Arbeitsstatistik"
        '
        'RbUebersichtMitarbeiter
        '
        Me.RbUebersichtMitarbeiter.Location = New System.Drawing.Point(12, 190)
        Me.RbUebersichtMitarbeiter.Name = "RbUebersichtMitarbeiter"
        Me.RbUebersichtMitarbeiter.Size = New System.Drawing.Size(220, 23)
        Me.RbUebersichtMitarbeiter.TabIndex = 9
        Me.RbUebersichtMitarbeiter.Text = "Übersicht Mitarbeiter"
        '
        'CbMitFr
        '
        Me.CbMitFr.Location = New System.Drawing.Point(250, 75)
        Me.CbMitFr.Name = "CbMitFr"
        Me.CbMitFr.Size = New System.Drawing.Size(200, 19)
        Me.CbMitFr.TabIndex = 10
        Me.CbMitFr.Text = "mit Beträgen"
        '
        'CbMitOff
        '
        Me.CbMitOff.Location = New System.Drawing.Point(250, 98)
        Me.CbMitOff.Name = "CbMitOff"
        Me.CbMitOff.Size = New System.Drawing.Size(200, 19)
        Me.CbMitOff.TabIndex = 11
        Me.CbMitOff.Text = "mit offenen Fakturen"
        '
        'CbRekapMit
        '
        Me.CbRekapMit.Location = New System.Drawing.Point(250, 121)
        Me.CbRekapMit.Name = "CbRekapMit"
        Me.CbRekapMit.Size = New System.Drawing.Size(200, 19)
        Me.CbRekapMit.TabIndex = 12
        Me.CbRekapMit.Text = "mit Rekapitulation Mitarbeiter"
        '
        'CbProMit
        '
        Me.CbProMit.Location = New System.Drawing.Point(250, 144)
        Me.CbProMit.Name = "CbProMit"
        Me.CbProMit.Size = New System.Drawing.Size(200, 19)
        Me.CbProMit.TabIndex = 13
        Me.CbProMit.Text = "gruppiert pro Mitarbeiter"
        '
        'CbProLst
        '
        Me.CbProLst.Location = New System.Drawing.Point(250, 167)
        Me.CbProLst.Name = "CbProLst"
        Me.CbProLst.Size = New System.Drawing.Size(200, 19)
        Me.CbProLst.TabIndex = 14
        Me.CbProLst.Text = "gruppiert pro Leistung"
        '
        'CbProProjekt
        '
        Me.CbProProjekt.Location = New System.Drawing.Point(250, 190)
        Me.CbProProjekt.Name = "CbProProjekt"
        Me.CbProProjekt.Size = New System.Drawing.Size(200, 19)
        Me.CbProProjekt.TabIndex = 15
        Me.CbProProjekt.Text = "gruppiert pro Projekt"
        '
        'CbDetailQuer
        '
        Me.CbDetailQuer.Location = New System.Drawing.Point(250, 213)
        Me.CbDetailQuer.Name = "CbDetailQuer"
        Me.CbDetailQuer.Size = New System.Drawing.Size(200, 19)
        Me.CbDetailQuer.TabIndex = 16
        Me.CbDetailQuer.Text = "Querformat"
        '
        'CbMitGruppen
        '
        Me.CbMitGruppen.Location = New System.Drawing.Point(250, 236)
        Me.CbMitGruppen.Name = "CbMitGruppen"
        Me.CbMitGruppen.Size = New System.Drawing.Size(200, 19)
        Me.CbMitGruppen.TabIndex = 17
        Me.CbMitGruppen.Text = "mit Leistungsgruppen"
        '
        'CbOhne9000
        '
        Me.CbOhne9000.Location = New System.Drawing.Point(250, 259)
        Me.CbOhne9000.Name = "CbOhne9000"
        Me.CbOhne9000.Size = New System.Drawing.Size(200, 19)
        Me.CbOhne9000.TabIndex = 18
        Me.CbOhne9000.Text = "nur verrechenbare Leistungen"
        '
        'CbOhneBar
        '
        Me.CbOhneBar.Location = New System.Drawing.Point(250, 282)
        Me.CbOhneBar.Name = "CbOhneBar"
        Me.CbOhneBar.Size = New System.Drawing.Size(200, 19)
        Me.CbOhneBar.TabIndex = 19
        Me.CbOhneBar.Text = "ohne Barauslagen"
        '
        'CbZuAb
        '
        Me.CbZuAb.Location = New System.Drawing.Point(250, 305)
        Me.CbZuAb.Name = "CbZuAb"
        Me.CbZuAb.Size = New System.Drawing.Size(200, 19)
        Me.CbZuAb.TabIndex = 20
        Me.CbZuAb.Text = "ohne Zu-/Abschläge"
        '
        'CbMitBemIntern
        '
        Me.CbMitBemIntern.Location = New System.Drawing.Point(250, 328)
        Me.CbMitBemIntern.Name = "CbMitBemIntern"
        Me.CbMitBemIntern.Size = New System.Drawing.Size(200, 19)
        Me.CbMitBemIntern.TabIndex = 21
        Me.CbMitBemIntern.Text = "mit interner Bemerkung"
        '
        'CbDirekt
        '
        Me.CbDirekt.Location = New System.Drawing.Point(12, 230)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(220, 19)
        Me.CbDirekt.TabIndex = 22
        Me.CbDirekt.Text = "direkt drucken"
        '
        'LblExportFormat
        '
        Me.LblExportFormat.Location = New System.Drawing.Point(12, 262)
        Me.LblExportFormat.Name = "LblExportFormat"
        Me.LblExportFormat.Size = New System.Drawing.Size(60, 19)
        Me.LblExportFormat.TabIndex = 23
        Me.LblExportFormat.Text = "Export"
        '
        'CmbExport
        '
        Me.CmbExport.Location = New System.Drawing.Point(80, 259)
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(150, 21)
        Me.CmbExport.TabIndex = 24
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(290, 362)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 25
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Location = New System.Drawing.Point(375, 362)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 26
        Me.BtnQuit.Text = "&Abbrechen"
        '
        'FrmAusFakDetZuFak
        '
        Me.ClientSize = New System.Drawing.Size(464, 400)
        Me.Controls.Add(Me.LblVonFakNr)
        Me.Controls.Add(Me.UneVonFakNr)
        Me.Controls.Add(Me.LblBisFakNr)
        Me.Controls.Add(Me.UneBisFakNr)
        Me.Controls.Add(Me.RbMandantenliste)
        Me.Controls.Add(Me.RbMandMitWae)
        Me.Controls.Add(Me.RbMandOhneWae)
        Me.Controls.Add(Me.RbMandOhneStdWae)
        Me.Controls.Add(Me.RbArbeitsstatistik)
        Me.Controls.Add(Me.RbUebersichtMitarbeiter)
        Me.Controls.Add(Me.CbMitFr)
        Me.Controls.Add(Me.CbMitOff)
        Me.Controls.Add(Me.CbRekapMit)
        Me.Controls.Add(Me.CbProMit)
        Me.Controls.Add(Me.CbProLst)
        Me.Controls.Add(Me.CbProProjekt)
        Me.Controls.Add(Me.CbDetailQuer)
        Me.Controls.Add(Me.CbMitGruppen)
        Me.Controls.Add(Me.CbOhne9000)
        Me.Controls.Add(Me.CbOhneBar)
        Me.Controls.Add(Me.CbZuAb)
        Me.Controls.Add(Me.CbMitBemIntern)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.LblExportFormat)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmAusFakDetZuFak"
        Me.Text = "Auswertungen - Fakturen - Detail zu Fakturen"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LblVonFakNr As System.Windows.Forms.Label
    Friend WithEvents UneVonFakNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblBisFakNr As System.Windows.Forms.Label
    Friend WithEvents UneBisFakNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents RbMandantenliste As System.Windows.Forms.RadioButton
    Friend WithEvents RbMandMitWae As System.Windows.Forms.RadioButton
    Friend WithEvents RbMandOhneWae As System.Windows.Forms.RadioButton
    Friend WithEvents RbMandOhneStdWae As System.Windows.Forms.RadioButton
    Friend WithEvents RbArbeitsstatistik As System.Windows.Forms.RadioButton
    Friend WithEvents RbUebersichtMitarbeiter As System.Windows.Forms.RadioButton
    Friend WithEvents CbMitFr As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitOff As System.Windows.Forms.CheckBox
    Friend WithEvents CbRekapMit As System.Windows.Forms.CheckBox
    Friend WithEvents CbProMit As System.Windows.Forms.CheckBox
    Friend WithEvents CbProLst As System.Windows.Forms.CheckBox
    Friend WithEvents CbProProjekt As System.Windows.Forms.CheckBox
    Friend WithEvents CbDetailQuer As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitGruppen As System.Windows.Forms.CheckBox
    Friend WithEvents CbOhne9000 As System.Windows.Forms.CheckBox
    Friend WithEvents CbOhneBar As System.Windows.Forms.CheckBox
    Friend WithEvents CbZuAb As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitBemIntern As System.Windows.Forms.CheckBox
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents LblExportFormat As System.Windows.Forms.Label
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
End Class
