#Region "Option/Import"

Option Explicit On
Option Strict On


Imports branevo.SIEMI2023.Common.Progress
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.Common

#End Region

Partial Public Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements IFormAction

#Region " Vom Windows-Formular-Designer generierter Code "

    'Hinweis: Die folgende Prozedur wird vom Windows Form-Designer benötigt.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MdiSIEMI))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Mnu1 = New System.Windows.Forms.MenuStrip()
        Me.MnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFirmaBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFirmaOeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFirmaSichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuStammdaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAdressen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMitarbeiter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProjekte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLeistungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbteilungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBanken = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuOrte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLaender = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBenutzer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLinieS1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPendenzarten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteKopieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteStdAnp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteLstAnp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteLstCodeAnp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteProAnp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLinieR1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuRapportePendenzenliste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLinieR2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuRapporteExportLohn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRapporteKostenverteilung = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakturen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakFak = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakAko = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakBea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakZah1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakZah = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakZahESR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakExp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakExpFibu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakExpDebi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakExpLinie = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuFakExpFibuZah = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakZur = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFakDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAuswertungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusDat = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusDatFirma = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusSta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaAdressen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaAdr = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaAdrGru = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaDok = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaMitarbeiter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaMit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaSoll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaProjekte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaPro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaProGru = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaLeistungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaLei = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaMWST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaText = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaWaehrung = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaLstGruppen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaBenutzer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaBen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStaZugriff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuAusStaPendenzArten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapMit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapPro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapLei = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapArbU = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapArbD = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusRapSpesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLinieAusRap1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuAusPendenzenListe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFak = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFakUeO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFakDetO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFakUeF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFakDetF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusFakMahn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuAusArb = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusArbMit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusArbPro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusArbGesamt = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MMnuAusStuMit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusStuPro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusSollIst = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAusUms = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuAusLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExtras = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExtAdrExp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExtAdrImp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExtOutSync = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLinieE1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuExtAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFenster = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHilfeStarten = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuOnlineHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TblQuit = New System.Windows.Forms.ToolStripButton()
        Me.TblOeffnen = New System.Windows.Forms.ToolStripButton()
        Me.TblAdressen = New System.Windows.Forms.ToolStripButton()
        Me.TblMitarbeiter = New System.Windows.Forms.ToolStripButton()
        Me.TblProjekte = New System.Windows.Forms.ToolStripButton()
        Me.TblLeistungen = New System.Windows.Forms.ToolStripButton()
        Me.TblRapport = New System.Windows.Forms.ToolStripButton()
        Me.TblFakturieren = New System.Windows.Forms.ToolStripButton()
        Me.TblFakturen = New System.Windows.Forms.ToolStripButton()
        Me.TblZahlungen = New System.Windows.Forms.ToolStripButton()
        Me.TblPendenzen = New System.Windows.Forms.ToolStripButton()
        Me.TblUpdate = New System.Windows.Forms.ToolStripButton()
        Me.TbFenster = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Mnu1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        '
        'Mnu1
        '
        Me.Mnu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Mnu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDatei, Me.MnuStammdaten, Me.MnuRapporte, Me.MnuFakturen, Me.MnuAuswertungen, Me.MnuExtras, Me.MnuFenster, Me.MnuHilfe})
        Me.Mnu1.Location = New System.Drawing.Point(0, 0)
        Me.Mnu1.Name = "Mnu1"
        Me.Mnu1.Size = New System.Drawing.Size(1100, 24)
        Me.Mnu1.TabIndex = 5
        Me.Mnu1.Text = "MenuStrip1"
        '
        'MnuDatei
        '
        Me.MnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFirmaBearbeiten, Me.MnuFirmaOeffnen, Me.MnuFirmaSichern, Me.ToolStripMenuItem1, Me.MnuBeenden, Me.MnuDrucken})
        Me.MnuDatei.Name = "MnuDatei"
        Me.MnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.MnuDatei.Text = "&Datei"
        '
        'MnuFirmaBearbeiten
        '
        Me.MnuFirmaBearbeiten.Name = "MnuFirmaBearbeiten"
        Me.MnuFirmaBearbeiten.Size = New System.Drawing.Size(187, 22)
        Me.MnuFirmaBearbeiten.Text = "&Firma bearbeiten"
        '
        'MnuFirmaOeffnen
        '
        Me.MnuFirmaOeffnen.Name = "MnuFirmaOeffnen"
        Me.MnuFirmaOeffnen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MnuFirmaOeffnen.Size = New System.Drawing.Size(187, 22)
        Me.MnuFirmaOeffnen.Text = "Firma &öffnen"
        '
        'MnuFirmaSichern
        '
        Me.MnuFirmaSichern.Name = "MnuFirmaSichern"
        Me.MnuFirmaSichern.Size = New System.Drawing.Size(187, 22)
        Me.MnuFirmaSichern.Text = "Firma &sichern"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'MnuBeenden
        '
        Me.MnuBeenden.Name = "MnuBeenden"
        Me.MnuBeenden.Size = New System.Drawing.Size(187, 22)
        Me.MnuBeenden.Text = "&Beenden"
        '
        'MnuDrucken
        '
        Me.MnuDrucken.Name = "MnuDrucken"
        Me.MnuDrucken.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.MnuDrucken.Size = New System.Drawing.Size(187, 22)
        Me.MnuDrucken.Text = "&Drucken"
        '
        'MnuStammdaten
        '
        Me.MnuStammdaten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAdressen, Me.MnuMitarbeiter, Me.MnuProjekte, Me.MnuLeistungen, Me.MnuAbteilungen, Me.MnuCode, Me.MnuBanken, Me.MnuOrte, Me.MnuLaender, Me.MnuBenutzer, Me.MnuLinieS1, Me.MnuPendenzarten})
        Me.MnuStammdaten.Name = "MnuStammdaten"
        Me.MnuStammdaten.Size = New System.Drawing.Size(87, 20)
        Me.MnuStammdaten.Text = "&Stammdaten"
        '
        'MnuAdressen
        '
        Me.MnuAdressen.Name = "MnuAdressen"
        Me.MnuAdressen.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.MnuAdressen.Size = New System.Drawing.Size(151, 22)
        Me.MnuAdressen.Text = "&Adressen"
        '
        'MnuMitarbeiter
        '
        Me.MnuMitarbeiter.Name = "MnuMitarbeiter"
        Me.MnuMitarbeiter.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.MnuMitarbeiter.Size = New System.Drawing.Size(151, 22)
        Me.MnuMitarbeiter.Text = "&Mitarbeiter"
        '
        'MnuProjekte
        '
        Me.MnuProjekte.Name = "MnuProjekte"
        Me.MnuProjekte.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.MnuProjekte.Size = New System.Drawing.Size(151, 22)
        Me.MnuProjekte.Text = "&Projekte"
        '
        'MnuLeistungen
        '
        Me.MnuLeistungen.Name = "MnuLeistungen"
        Me.MnuLeistungen.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.MnuLeistungen.Size = New System.Drawing.Size(151, 22)
        Me.MnuLeistungen.Text = "&Leistungen"
        '
        'MnuAbteilungen
        '
        Me.MnuAbteilungen.Name = "MnuAbteilungen"
        Me.MnuAbteilungen.Size = New System.Drawing.Size(151, 22)
        Me.MnuAbteilungen.Text = "Ab&teilungen"
        '
        'MnuCode
        '
        Me.MnuCode.Name = "MnuCode"
        Me.MnuCode.Size = New System.Drawing.Size(151, 22)
        Me.MnuCode.Text = "&Code"
        '
        'MnuBanken
        '
        Me.MnuBanken.Name = "MnuBanken"
        Me.MnuBanken.ShowShortcutKeys = False
        Me.MnuBanken.Size = New System.Drawing.Size(151, 22)
        Me.MnuBanken.Text = "Ban&ken"
        '
        'MnuOrte
        '
        Me.MnuOrte.Name = "MnuOrte"
        Me.MnuOrte.Size = New System.Drawing.Size(151, 22)
        Me.MnuOrte.Text = "&Orte"
        '
        'MnuLaender
        '
        Me.MnuLaender.Name = "MnuLaender"
        Me.MnuLaender.Size = New System.Drawing.Size(151, 22)
        Me.MnuLaender.Text = "L&änder"
        '
        'MnuBenutzer
        '
        Me.MnuBenutzer.Name = "MnuBenutzer"
        Me.MnuBenutzer.Size = New System.Drawing.Size(151, 22)
        Me.MnuBenutzer.Text = "&Benutzer"
        '
        'MnuLinieS1
        '
        Me.MnuLinieS1.Name = "MnuLinieS1"
        Me.MnuLinieS1.Size = New System.Drawing.Size(148, 6)
        '
        'MnuPendenzarten
        '
        Me.MnuPendenzarten.Name = "MnuPendenzarten"
        Me.MnuPendenzarten.Size = New System.Drawing.Size(151, 22)
        Me.MnuPendenzarten.Text = "P&endenzarten"
        '
        'MnuRapporte
        '
        Me.MnuRapporte.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRapporteBearbeiten, Me.MnuRapporteKopieren, Me.MnuRapporteStdAnp, Me.MnuRapporteLstAnp, Me.MnuRapporteLstCodeAnp, Me.MnuRapporteProAnp, Me.MnuLinieR1, Me.MnuRapportePendenzenliste, Me.MnuLinieR2, Me.MnuRapporteExportLohn, Me.MnuRapporteKostenverteilung})
        Me.MnuRapporte.Name = "MnuRapporte"
        Me.MnuRapporte.Size = New System.Drawing.Size(67, 20)
        Me.MnuRapporte.Text = "&Rapporte"
        '
        'MnuRapporteBearbeiten
        '
        Me.MnuRapporteBearbeiten.Name = "MnuRapporteBearbeiten"
        Me.MnuRapporteBearbeiten.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.MnuRapporteBearbeiten.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteBearbeiten.Text = "&Rapporte bearbeiten"
        '
        'MnuRapporteKopieren
        '
        Me.MnuRapporteKopieren.Name = "MnuRapporteKopieren"
        Me.MnuRapporteKopieren.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteKopieren.Text = "Rapporte &kopieren"
        '
        'MnuRapporteStdAnp
        '
        Me.MnuRapporteStdAnp.Name = "MnuRapporteStdAnp"
        Me.MnuRapporteStdAnp.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteStdAnp.Text = "&Stundenansätze anpassen"
        '
        'MnuRapporteLstAnp
        '
        Me.MnuRapporteLstAnp.Name = "MnuRapporteLstAnp"
        Me.MnuRapporteLstAnp.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteLstAnp.Text = "&Leistungsfaktor anpassen"
        '
        'MnuRapporteLstCodeAnp
        '
        Me.MnuRapporteLstCodeAnp.Name = "MnuRapporteLstCodeAnp"
        Me.MnuRapporteLstCodeAnp.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteLstCodeAnp.Text = "Leistungs&code anpassen"
        '
        'MnuRapporteProAnp
        '
        Me.MnuRapporteProAnp.Name = "MnuRapporteProAnp"
        Me.MnuRapporteProAnp.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteProAnp.Text = "Projekt&daten verschieben"
        '
        'MnuLinieR1
        '
        Me.MnuLinieR1.Name = "MnuLinieR1"
        Me.MnuLinieR1.Size = New System.Drawing.Size(206, 6)
        '
        'MnuRapportePendenzenliste
        '
        Me.MnuRapportePendenzenliste.Name = "MnuRapportePendenzenliste"
        Me.MnuRapportePendenzenliste.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.MnuRapportePendenzenliste.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapportePendenzenliste.Text = "&Pendenzenliste"
        '
        'MnuLinieR2
        '
        Me.MnuLinieR2.Name = "MnuLinieR2"
        Me.MnuLinieR2.Size = New System.Drawing.Size(206, 6)
        '
        'MnuRapporteExportLohn
        '
        Me.MnuRapporteExportLohn.Name = "MnuRapporteExportLohn"
        Me.MnuRapporteExportLohn.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteExportLohn.Text = "&Export Lohnbuchhaltung"
        '
        'MnuRapporteKostenverteilung
        '
        Me.MnuRapporteKostenverteilung.Name = "MnuRapporteKostenverteilung"
        Me.MnuRapporteKostenverteilung.Size = New System.Drawing.Size(209, 22)
        Me.MnuRapporteKostenverteilung.Text = "&Kostenverteilung"
        '
        'MnuFakturen
        '
        Me.MnuFakturen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFakFak, Me.MnuFakAko, Me.MnuFakBea, Me.MnuFakZah1, Me.MnuFakExp, Me.MnuFakZur, Me.MnuFakDel})
        Me.MnuFakturen.Name = "MnuFakturen"
        Me.MnuFakturen.Size = New System.Drawing.Size(65, 20)
        Me.MnuFakturen.Text = "&Fakturen"
        '
        'MnuFakFak
        '
        Me.MnuFakFak.Name = "MnuFakFak"
        Me.MnuFakFak.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.MnuFakFak.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakFak.Text = "&Fakturieren"
        '
        'MnuFakAko
        '
        Me.MnuFakAko.Name = "MnuFakAko"
        Me.MnuFakAko.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakAko.Text = "&Akontofakturen"
        '
        'MnuFakBea
        '
        Me.MnuFakBea.Name = "MnuFakBea"
        Me.MnuFakBea.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.MnuFakBea.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakBea.Text = "Fakturen &bearbeiten"
        '
        'MnuFakZah1
        '
        Me.MnuFakZah1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFakZah, Me.MnuFakZahESR})
        Me.MnuFakZah1.Name = "MnuFakZah1"
        Me.MnuFakZah1.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakZah1.Text = "&Zahlungen erfassen"
        '
        'MnuFakZah
        '
        Me.MnuFakZah.Name = "MnuFakZah"
        Me.MnuFakZah.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.MnuFakZah.Size = New System.Drawing.Size(215, 22)
        Me.MnuFakZah.Text = "Zahlungen &bearbeiten"
        '
        'MnuFakZahESR
        '
        Me.MnuFakZahESR.Name = "MnuFakZahESR"
        Me.MnuFakZahESR.Size = New System.Drawing.Size(215, 22)
        Me.MnuFakZahESR.Text = "&ESR-Datei einlesen"
        '
        'MnuFakExp
        '
        Me.MnuFakExp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFakExpFibu, Me.MnuFakExpDebi, Me.MnuFakExpLinie, Me.MnuFakExpFibuZah})
        Me.MnuFakExp.Name = "MnuFakExp"
        Me.MnuFakExp.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakExp.Text = "E&xport Buchhaltung"
        '
        'MnuFakExpFibu
        '
        Me.MnuFakExpFibu.Name = "MnuFakExpFibu"
        Me.MnuFakExpFibu.Size = New System.Drawing.Size(215, 22)
        Me.MnuFakExpFibu.Text = "Leistungen in &Fibu buchen"
        '
        'MnuFakExpDebi
        '
        Me.MnuFakExpDebi.Name = "MnuFakExpDebi"
        Me.MnuFakExpDebi.Size = New System.Drawing.Size(215, 22)
        Me.MnuFakExpDebi.Text = "Leistungen in &Debi buchen"
        '
        'MnuFakExpLinie
        '
        Me.MnuFakExpLinie.Name = "MnuFakExpLinie"
        Me.MnuFakExpLinie.Size = New System.Drawing.Size(212, 6)
        '
        'MnuFakExpFibuZah
        '
        Me.MnuFakExpFibuZah.Name = "MnuFakExpFibuZah"
        Me.MnuFakExpFibuZah.Size = New System.Drawing.Size(215, 22)
        Me.MnuFakExpFibuZah.Text = "&Zahlungen in Fibu buchen"
        '
        'MnuFakZur
        '
        Me.MnuFakZur.Name = "MnuFakZur"
        Me.MnuFakZur.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakZur.Text = "Fakturen &zurückstellen"
        '
        'MnuFakDel
        '
        Me.MnuFakDel.Name = "MnuFakDel"
        Me.MnuFakDel.Size = New System.Drawing.Size(198, 22)
        Me.MnuFakDel.Text = "Fakturen &löschen"
        '
        'MnuAuswertungen
        '
        Me.MnuAuswertungen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusDat, Me.MnuAusSta, Me.MnuAusRap, Me.MnuAusFak, Me.ToolStripMenuItem4, Me.MnuAusArb, Me.MnuAusStu, Me.MnuAusSollIst, Me.MnuAusUms, Me.ToolStripMenuItem5, Me.MnuAusLogin})
        Me.MnuAuswertungen.Name = "MnuAuswertungen"
        Me.MnuAuswertungen.Size = New System.Drawing.Size(96, 20)
        Me.MnuAuswertungen.Text = "&Auswertungen"
        '
        'MnuAusDat
        '
        Me.MnuAusDat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusDatFirma})
        Me.MnuAusDat.Name = "MnuAusDat"
        Me.MnuAusDat.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusDat.Text = "&Datei"
        '
        'MnuAusDatFirma
        '
        Me.MnuAusDatFirma.Name = "MnuAusDatFirma"
        Me.MnuAusDatFirma.Size = New System.Drawing.Size(104, 22)
        Me.MnuAusDatFirma.Text = "&Firma"
        '
        'MnuAusSta
        '
        Me.MnuAusSta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaAdressen, Me.MnuAusStaMitarbeiter, Me.MnuAusStaProjekte, Me.MnuAusStaLeistungen, Me.MnuAusStaBenutzer, Me.ToolStripMenuItem9, Me.MnuAusStaPendenzArten})
        Me.MnuAusSta.Name = "MnuAusSta"
        Me.MnuAusSta.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusSta.Text = "&Stammdaten"
        '
        'MnuAusStaAdressen
        '
        Me.MnuAusStaAdressen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaAdr, Me.MnuAusStaAdrGru, Me.MnuAusStaDok})
        Me.MnuAusStaAdressen.Name = "MnuAusStaAdressen"
        Me.MnuAusStaAdressen.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaAdressen.Text = "&Adressen"
        '
        'MnuAusStaAdr
        '
        Me.MnuAusStaAdr.Name = "MnuAusStaAdr"
        Me.MnuAusStaAdr.Size = New System.Drawing.Size(154, 22)
        Me.MnuAusStaAdr.Text = "&Adressen"
        '
        'MnuAusStaAdrGru
        '
        Me.MnuAusStaAdrGru.Name = "MnuAusStaAdrGru"
        Me.MnuAusStaAdrGru.Size = New System.Drawing.Size(154, 22)
        Me.MnuAusStaAdrGru.Text = "Adress&gruppen"
        '
        'MnuAusStaDok
        '
        Me.MnuAusStaDok.Name = "MnuAusStaDok"
        Me.MnuAusStaDok.Size = New System.Drawing.Size(154, 22)
        Me.MnuAusStaDok.Text = "&Dokumente"
        '
        'MnuAusStaMitarbeiter
        '
        Me.MnuAusStaMitarbeiter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaMit, Me.MnuAusStaSoll})
        Me.MnuAusStaMitarbeiter.Name = "MnuAusStaMitarbeiter"
        Me.MnuAusStaMitarbeiter.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaMitarbeiter.Text = "&Mitarbeiter"
        '
        'MnuAusStaMit
        '
        Me.MnuAusStaMit.Name = "MnuAusStaMit"
        Me.MnuAusStaMit.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusStaMit.Text = "&Mitarbeiter"
        '
        'MnuAusStaSoll
        '
        Me.MnuAusStaSoll.Name = "MnuAusStaSoll"
        Me.MnuAusStaSoll.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusStaSoll.Text = "&Sollzeiten"
        '
        'MnuAusStaProjekte
        '
        Me.MnuAusStaProjekte.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaPro, Me.MnuAusStaProGru})
        Me.MnuAusStaProjekte.Name = "MnuAusStaProjekte"
        Me.MnuAusStaProjekte.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaProjekte.Text = "&Projekte"
        '
        'MnuAusStaPro
        '
        Me.MnuAusStaPro.Name = "MnuAusStaPro"
        Me.MnuAusStaPro.Size = New System.Drawing.Size(156, 22)
        Me.MnuAusStaPro.Text = "&Projekte"
        '
        'MnuAusStaProGru
        '
        Me.MnuAusStaProGru.Name = "MnuAusStaProGru"
        Me.MnuAusStaProGru.Size = New System.Drawing.Size(156, 22)
        Me.MnuAusStaProGru.Text = "Projekt&gruppen"
        '
        'MnuAusStaLeistungen
        '
        Me.MnuAusStaLeistungen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaLei, Me.MnuAusStaMWST, Me.MnuAusStaText, Me.MnuAusStaWaehrung, Me.MnuAusStaLstGruppen})
        Me.MnuAusStaLeistungen.Name = "MnuAusStaLeistungen"
        Me.MnuAusStaLeistungen.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaLeistungen.Text = "&Leistungen"
        '
        'MnuAusStaLei
        '
        Me.MnuAusStaLei.Name = "MnuAusStaLei"
        Me.MnuAusStaLei.Size = New System.Drawing.Size(169, 22)
        Me.MnuAusStaLei.Text = "&Leistungen"
        '
        'MnuAusStaMWST
        '
        Me.MnuAusStaMWST.Name = "MnuAusStaMWST"
        Me.MnuAusStaMWST.Size = New System.Drawing.Size(169, 22)
        Me.MnuAusStaMWST.Text = "&MWST-Code"
        '
        'MnuAusStaText
        '
        Me.MnuAusStaText.Name = "MnuAusStaText"
        Me.MnuAusStaText.Size = New System.Drawing.Size(169, 22)
        Me.MnuAusStaText.Text = "&Textkonserven"
        '
        'MnuAusStaWaehrung
        '
        Me.MnuAusStaWaehrung.Name = "MnuAusStaWaehrung"
        Me.MnuAusStaWaehrung.Size = New System.Drawing.Size(169, 22)
        Me.MnuAusStaWaehrung.Text = "&Währungen"
        '
        'MnuAusStaLstGruppen
        '
        Me.MnuAusStaLstGruppen.Name = "MnuAusStaLstGruppen"
        Me.MnuAusStaLstGruppen.Size = New System.Drawing.Size(169, 22)
        Me.MnuAusStaLstGruppen.Text = "Leistungs&gruppen"
        '
        'MnuAusStaBenutzer
        '
        Me.MnuAusStaBenutzer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusStaBen, Me.MnuAusStaZugriff})
        Me.MnuAusStaBenutzer.Name = "MnuAusStaBenutzer"
        Me.MnuAusStaBenutzer.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaBenutzer.Text = "&Benutzer"
        '
        'MnuAusStaBen
        '
        Me.MnuAusStaBen.Name = "MnuAusStaBen"
        Me.MnuAusStaBen.Size = New System.Drawing.Size(148, 22)
        Me.MnuAusStaBen.Text = "&Benutzer"
        '
        'MnuAusStaZugriff
        '
        Me.MnuAusStaZugriff.Name = "MnuAusStaZugriff"
        Me.MnuAusStaZugriff.Size = New System.Drawing.Size(148, 22)
        Me.MnuAusStaZugriff.Text = "&Zugriffsrechte"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(143, 6)
        '
        'MnuAusStaPendenzArten
        '
        Me.MnuAusStaPendenzArten.Name = "MnuAusStaPendenzArten"
        Me.MnuAusStaPendenzArten.Size = New System.Drawing.Size(146, 22)
        Me.MnuAusStaPendenzArten.Text = "Pendenzarten"
        '
        'MnuAusRap
        '
        Me.MnuAusRap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusRapMit, Me.MnuAusRapPro, Me.MnuAusRapLei, Me.MnuAusRapArbU, Me.MnuAusRapArbD, Me.MnuAusRapSpesen, Me.MnuLinieAusRap1, Me.MnuAusPendenzenListe})
        Me.MnuAusRap.Name = "MnuAusRap"
        Me.MnuAusRap.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusRap.Text = "&Rapporte"
        '
        'MnuAusRapMit
        '
        Me.MnuAusRapMit.Name = "MnuAusRapMit"
        Me.MnuAusRapMit.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapMit.Text = "&Mitarbeiter"
        '
        'MnuAusRapPro
        '
        Me.MnuAusRapPro.Name = "MnuAusRapPro"
        Me.MnuAusRapPro.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapPro.Text = "&Projekte"
        '
        'MnuAusRapLei
        '
        Me.MnuAusRapLei.Name = "MnuAusRapLei"
        Me.MnuAusRapLei.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapLei.Text = "&Leistungen"
        '
        'MnuAusRapArbU
        '
        Me.MnuAusRapArbU.Name = "MnuAusRapArbU"
        Me.MnuAusRapArbU.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapArbU.Text = "&Arbeitszeitkontrolle Übersicht"
        '
        'MnuAusRapArbD
        '
        Me.MnuAusRapArbD.Name = "MnuAusRapArbD"
        Me.MnuAusRapArbD.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapArbD.Text = "Arbeitszeitkontrolle &Detail"
        '
        'MnuAusRapSpesen
        '
        Me.MnuAusRapSpesen.Name = "MnuAusRapSpesen"
        Me.MnuAusRapSpesen.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusRapSpesen.Text = "&Spesenbelege"
        '
        'MnuLinieAusRap1
        '
        Me.MnuLinieAusRap1.Name = "MnuLinieAusRap1"
        Me.MnuLinieAusRap1.Size = New System.Drawing.Size(226, 6)
        '
        'MnuAusPendenzenListe
        '
        Me.MnuAusPendenzenListe.Name = "MnuAusPendenzenListe"
        Me.MnuAusPendenzenListe.Size = New System.Drawing.Size(229, 22)
        Me.MnuAusPendenzenListe.Text = "P&endenzenliste"
        '
        'MnuAusFak
        '
        Me.MnuAusFak.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusFakUeO, Me.MnuAusFakDetO, Me.MnuAusFakUeF, Me.MnuAusFakDetF, Me.MnuAusFakMahn})
        Me.MnuAusFak.Name = "MnuAusFak"
        Me.MnuAusFak.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusFak.Text = "&Fakturen"
        '
        'MnuAusFakUeO
        '
        Me.MnuAusFakUeO.Name = "MnuAusFakUeO"
        Me.MnuAusFakUeO.Size = New System.Drawing.Size(222, 22)
        Me.MnuAusFakUeO.Text = "Ü&bersicht offene Leistungen"
        '
        'MnuAusFakDetO
        '
        Me.MnuAusFakDetO.Name = "MnuAusFakDetO"
        Me.MnuAusFakDetO.Size = New System.Drawing.Size(222, 22)
        Me.MnuAusFakDetO.Text = "&Detail offene Leistungen"
        '
        'MnuAusFakUeF
        '
        Me.MnuAusFakUeF.Name = "MnuAusFakUeF"
        Me.MnuAusFakUeF.Size = New System.Drawing.Size(222, 22)
        Me.MnuAusFakUeF.Text = "Üb&ersicht Fakturen"
        '
        'MnuAusFakDetF
        '
        Me.MnuAusFakDetF.Name = "MnuAusFakDetF"
        Me.MnuAusFakDetF.Size = New System.Drawing.Size(222, 22)
        Me.MnuAusFakDetF.Text = "Detail zu &Fakturen"
        '
        'MnuAusFakMahn
        '
        Me.MnuAusFakMahn.Name = "MnuAusFakMahn"
        Me.MnuAusFakMahn.Size = New System.Drawing.Size(222, 22)
        Me.MnuAusFakMahn.Text = "&Mahnliste"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(162, 6)
        '
        'MnuAusArb
        '
        Me.MnuAusArb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAusArbMit, Me.MnuAusArbPro, Me.MnuAusArbGesamt})
        Me.MnuAusArb.Name = "MnuAusArb"
        Me.MnuAusArb.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusArb.Text = "&Arbeitsstatistik"
        '
        'MnuAusArbMit
        '
        Me.MnuAusArbMit.Name = "MnuAusArbMit"
        Me.MnuAusArbMit.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusArbMit.Text = "&Mitarbeiter"
        '
        'MnuAusArbPro
        '
        Me.MnuAusArbPro.Name = "MnuAusArbPro"
        Me.MnuAusArbPro.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusArbPro.Text = "&Projekte"
        '
        'MnuAusArbGesamt
        '
        Me.MnuAusArbGesamt.Name = "MnuAusArbGesamt"
        Me.MnuAusArbGesamt.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusArbGesamt.Text = "&Gesamt"
        '
        'MnuAusStu
        '
        Me.MnuAusStu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MMnuAusStuMit, Me.MnuAusStuPro})
        Me.MnuAusStu.Name = "MnuAusStu"
        Me.MnuAusStu.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusStu.Text = "S&tundenkontrolle"
        '
        'MMnuAusStuMit
        '
        Me.MMnuAusStuMit.Name = "MMnuAusStuMit"
        Me.MMnuAusStuMit.Size = New System.Drawing.Size(132, 22)
        Me.MMnuAusStuMit.Text = "&Mitarbeiter"
        '
        'MnuAusStuPro
        '
        Me.MnuAusStuPro.Name = "MnuAusStuPro"
        Me.MnuAusStuPro.Size = New System.Drawing.Size(132, 22)
        Me.MnuAusStuPro.Text = "&Projekte"
        '
        'MnuAusSollIst
        '
        Me.MnuAusSollIst.Name = "MnuAusSollIst"
        Me.MnuAusSollIst.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusSollIst.Text = "Budget&vergleich"
        '
        'MnuAusUms
        '
        Me.MnuAusUms.Name = "MnuAusUms"
        Me.MnuAusUms.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusUms.Text = "&Umsatzliste"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(162, 6)
        '
        'MnuAusLogin
        '
        Me.MnuAusLogin.Name = "MnuAusLogin"
        Me.MnuAusLogin.Size = New System.Drawing.Size(165, 22)
        Me.MnuAusLogin.Text = "&Loginliste"
        '
        'MnuExtras
        '
        Me.MnuExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuExtAdrExp, Me.MnuExtAdrImp, Me.MnuExtOutSync, Me.MnuLinieE1, Me.MnuExtAdmin})
        Me.MnuExtras.Name = "MnuExtras"
        Me.MnuExtras.Size = New System.Drawing.Size(50, 20)
        Me.MnuExtras.Text = "&Extras"
        '
        'MnuExtAdrExp
        '
        Me.MnuExtAdrExp.Name = "MnuExtAdrExp"
        Me.MnuExtAdrExp.Size = New System.Drawing.Size(205, 22)
        Me.MnuExtAdrExp.Text = "Adressen &exportieren"
        '
        'MnuExtAdrImp
        '
        Me.MnuExtAdrImp.Name = "MnuExtAdrImp"
        Me.MnuExtAdrImp.Size = New System.Drawing.Size(205, 22)
        Me.MnuExtAdrImp.Text = "Adressen &importieren"
        '
        'MnuExtOutSync
        '
        Me.MnuExtOutSync.Name = "MnuExtOutSync"
        Me.MnuExtOutSync.Size = New System.Drawing.Size(205, 22)
        Me.MnuExtOutSync.Text = "&Outlook Synchronisation"
        '
        'MnuLinieE1
        '
        Me.MnuLinieE1.Name = "MnuLinieE1"
        Me.MnuLinieE1.Size = New System.Drawing.Size(202, 6)
        '
        'MnuExtAdmin
        '
        Me.MnuExtAdmin.Name = "MnuExtAdmin"
        Me.MnuExtAdmin.Size = New System.Drawing.Size(205, 22)
        Me.MnuExtAdmin.Text = "&Administration"
        '
        'MnuFenster
        '
        Me.MnuFenster.Name = "MnuFenster"
        Me.MnuFenster.Size = New System.Drawing.Size(57, 20)
        Me.MnuFenster.Text = "Fe&nster"
        '
        'MnuHilfe
        '
        Me.MnuHilfe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHilfeStarten, Me.MnuOnlineHilfe, Me.MnuInfo})
        Me.MnuHilfe.Name = "MnuHilfe"
        Me.MnuHilfe.Size = New System.Drawing.Size(44, 20)
        Me.MnuHilfe.Text = "&Hilfe"
        '
        'MnuHilfeStarten
        '
        Me.MnuHilfeStarten.Name = "MnuHilfeStarten"
        Me.MnuHilfeStarten.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MnuHilfeStarten.Size = New System.Drawing.Size(132, 22)
        Me.MnuHilfeStarten.Text = "&Hilfe"
        '
        'MnuOnlineHilfe
        '
        Me.MnuOnlineHilfe.Name = "MnuOnlineHilfe"
        Me.MnuOnlineHilfe.Size = New System.Drawing.Size(132, 22)
        Me.MnuOnlineHilfe.Tag = "Onlinehilfe"
        Me.MnuOnlineHilfe.Text = "&Onlinehilfe"
        '
        'MnuInfo
        '
        Me.MnuInfo.Name = "MnuInfo"
        Me.MnuInfo.Size = New System.Drawing.Size(132, 22)
        Me.MnuInfo.Text = "&Info"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(25, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TblQuit, Me.TblOeffnen, Me.TblAdressen, Me.TblMitarbeiter, Me.TblProjekte, Me.TblLeistungen, Me.TblRapport, Me.TblFakturieren, Me.TblFakturen, Me.TblZahlungen, Me.TblPendenzen, Me.TblUpdate, Me.TbFenster})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1100, 47)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TblQuit
        '
        Me.TblQuit.Image = CType(resources.GetObject("TblQuit.Image"), System.Drawing.Image)
        Me.TblQuit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblQuit.Name = "TblQuit"
        Me.TblQuit.Size = New System.Drawing.Size(57, 44)
        Me.TblQuit.Text = "Beenden"
        Me.TblQuit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblOeffnen
        '
        Me.TblOeffnen.Image = CType(resources.GetObject("TblOeffnen.Image"), System.Drawing.Image)
        Me.TblOeffnen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblOeffnen.Name = "TblOeffnen"
        Me.TblOeffnen.Size = New System.Drawing.Size(48, 44)
        Me.TblOeffnen.Text = "Öffnen"
        Me.TblOeffnen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblAdressen
        '
        Me.TblAdressen.Image = CType(resources.GetObject("TblAdressen.Image"), System.Drawing.Image)
        Me.TblAdressen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblAdressen.Name = "TblAdressen"
        Me.TblAdressen.Size = New System.Drawing.Size(59, 44)
        Me.TblAdressen.Text = "Adressen"
        Me.TblAdressen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblMitarbeiter
        '
        Me.TblMitarbeiter.Image = CType(resources.GetObject("TblMitarbeiter.Image"), System.Drawing.Image)
        Me.TblMitarbeiter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblMitarbeiter.Name = "TblMitarbeiter"
        Me.TblMitarbeiter.Size = New System.Drawing.Size(69, 44)
        Me.TblMitarbeiter.Text = "Mitarbeiter"
        Me.TblMitarbeiter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblProjekte
        '
        Me.TblProjekte.Image = CType(resources.GetObject("TblProjekte.Image"), System.Drawing.Image)
        Me.TblProjekte.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblProjekte.Name = "TblProjekte"
        Me.TblProjekte.Size = New System.Drawing.Size(54, 44)
        Me.TblProjekte.Text = "Projekte"
        Me.TblProjekte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblLeistungen
        '
        Me.TblLeistungen.Image = CType(resources.GetObject("TblLeistungen.Image"), System.Drawing.Image)
        Me.TblLeistungen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblLeistungen.Name = "TblLeistungen"
        Me.TblLeistungen.Size = New System.Drawing.Size(69, 44)
        Me.TblLeistungen.Text = "Leistungen"
        Me.TblLeistungen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblRapport
        '
        Me.TblRapport.Image = CType(resources.GetObject("TblRapport.Image"), System.Drawing.Image)
        Me.TblRapport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblRapport.Name = "TblRapport"
        Me.TblRapport.Size = New System.Drawing.Size(59, 44)
        Me.TblRapport.Text = "Rapporte"
        Me.TblRapport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblFakturieren
        '
        Me.TblFakturieren.Image = CType(resources.GetObject("TblFakturieren.Image"), System.Drawing.Image)
        Me.TblFakturieren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblFakturieren.Name = "TblFakturieren"
        Me.TblFakturieren.Size = New System.Drawing.Size(70, 44)
        Me.TblFakturieren.Text = "Fakturieren"
        Me.TblFakturieren.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblFakturen
        '
        Me.TblFakturen.Image = CType(resources.GetObject("TblFakturen.Image"), System.Drawing.Image)
        Me.TblFakturen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblFakturen.Name = "TblFakturen"
        Me.TblFakturen.Size = New System.Drawing.Size(57, 44)
        Me.TblFakturen.Text = "Fakturen"
        Me.TblFakturen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblZahlungen
        '
        Me.TblZahlungen.Image = CType(resources.GetObject("TblZahlungen.Image"), System.Drawing.Image)
        Me.TblZahlungen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblZahlungen.Name = "TblZahlungen"
        Me.TblZahlungen.Size = New System.Drawing.Size(68, 44)
        Me.TblZahlungen.Text = "Zahlungen"
        Me.TblZahlungen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TblPendenzen
        '
        Me.TblPendenzen.Image = CType(resources.GetObject("TblPendenzen.Image"), System.Drawing.Image)
        Me.TblPendenzen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblPendenzen.Name = "TblPendenzen"
        Me.TblPendenzen.Size = New System.Drawing.Size(69, 44)
        Me.TblPendenzen.Text = "Pendenzen"
        Me.TblPendenzen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TblPendenzen.ToolTipText = "Pendenzenliste"
        '
        'TblUpdate
        '
        Me.TblUpdate.Image = CType(resources.GetObject("TblUpdate.Image"), System.Drawing.Image)
        Me.TblUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TblUpdate.Name = "TblUpdate"
        Me.TblUpdate.Size = New System.Drawing.Size(49, 44)
        Me.TblUpdate.Text = "Update"
        Me.TblUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TblUpdate.ToolTipText = "Update prüfen"
        '
        'TbFenster
        '
        Me.TbFenster.Image = CType(resources.GetObject("TbFenster.Image"), System.Drawing.Image)
        Me.TbFenster.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbFenster.Name = "TbFenster"
        Me.TbFenster.Size = New System.Drawing.Size(49, 44)
        Me.TbFenster.Text = "Fenster"
        Me.TbFenster.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TbFenster.ToolTipText = "alle Fenster schliessen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 639)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1100, 22)
        Me.StatusStrip1.TabIndex = 279
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel1.Text = "Beispielfirma AG"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(125, 21)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(125, 21)
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.AutoSize = False
        Me.ToolStripStatusLabel5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(125, 21)
        '
        'MdiSIEMI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1100, 661)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Mnu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.Mnu1
        Me.MinimumSize = New System.Drawing.Size(950, 700)
        Me.Name = "MdiSIEMI"
        Me.Text = "SIEMI 2023"
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.Mnu1.ResumeLayout(False)
        Me.Mnu1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
