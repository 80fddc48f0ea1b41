Partial Class FrmFirmaBearbeiten
    ' Plain layout of the declared controls: the form's designer code was missing.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label15.Name = "Label15"
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label14.Name = "Label14"
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label13.Name = "Label13"
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label6.Name = "Label6"
        Me.BtnQuit2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit2.Name = "BtnQuit2"
        Me.BtnSpeichern2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern2.Name = "BtnSpeichern2"
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Name = "Label2"
        Me.rbDebiOderFibu = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.rbDebiOderFibu.Name = "rbDebiOderFibu"
        Me.txtMandantBuchhaltung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMandantBuchhaltung.Name = "txtMandantBuchhaltung"
        Me.btnMandBuha = New System.Windows.Forms.Button()
        Me.btnMandBuha.Name = "btnMandBuha"
        Me.cbProjektNrAktiv = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbProjektNrAktiv.Name = "cbProjektNrAktiv"
        Me.cbBudgetProjektdauer = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbBudgetProjektdauer.Name = "cbBudgetProjektdauer"
        Me.cbVisum2 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbVisum2.Name = "cbVisum2"
        Me.cbVisum1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbVisum1.Name = "cbVisum1"
        Me.cbProjekteSperren = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbProjekteSperren.Name = "cbProjekteSperren"
        Me.uosLinie = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.uosLinie.Name = "uosLinie"
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label32.Name = "Label32"
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label31.Name = "Label31"
        Me.txtLetzteAbrechnung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtLetzteAbrechnung.Name = "txtLetzteAbrechnung"
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label30.Name = "Label30"
        Me.uneLohnarten_m = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneLohnarten_m.Name = "uneLohnarten_m"
        Me.uneLohnarten_h = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneLohnarten_h.Name = "uneLohnarten_h"
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label21.Name = "Label21"
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label20.Name = "Label20"
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label19.Name = "Label19"
        Me.PanelTAXSOFT = New System.Windows.Forms.Panel()
        Me.PanelTAXSOFT.Name = "PanelTAXSOFT"
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label17.Name = "Label17"
        Me.cbVST = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbVST.Name = "cbVST"
        Me.cbTaxware = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbTaxware.Name = "cbTaxware"
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label27.Name = "Label27"
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label26.Name = "Label26"
        Me.cbSpez = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbSpez.Name = "cbSpez"
        Me.cbFristen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbFristen.Name = "cbFristen"
        Me.unePlaetzeJU = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.unePlaetzeJU.Name = "unePlaetzeJU"
        Me.unePlaetzeNA = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.unePlaetzeNA.Name = "unePlaetzeNA"
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label25.Name = "Label25"
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label24.Name = "Label24"
        Me.uneGRJU = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneGRJU.Name = "uneGRJU"
        Me.uneGRNA = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uneGRNA.Name = "uneGRNA"
        Me.PanelLohn = New System.Windows.Forms.Panel()
        Me.PanelLohn.Name = "PanelLohn"
        Me.LbUID = New System.Windows.Forms.Label()
        Me.LbUID.Name = "LbUID"
        Me.TxtUID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtUID.Name = "TxtUID"
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label44.Name = "Label44"
        Me.CmbTSchnittstelle = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbTSchnittstelle.Name = "CmbTSchnittstelle"
        Me.TxtSchnittstelle = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSchnittstelle.Name = "TxtSchnittstelle"
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label9.Name = "Label9"
        Me.CbFileStream = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbFileStream.Name = "CbFileStream"
        Me.CbTeams = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbTeams.Name = "CbTeams"
        Me.CBfreieRgNr = New System.Windows.Forms.CheckBox()
        Me.CBfreieRgNr.Name = "CBfreieRgNr"
        Me.TxtHausnummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtHausnummer.Name = "TxtHausnummer"
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabControl1.Name = "TabControl1"
        Me.tpLizenz = New System.Windows.Forms.TabPage()
        Me.tpLizenz.Name = "tpLizenz"
        Me.tpGrundeinstellungen = New System.Windows.Forms.TabPage()
        Me.tpGrundeinstellungen.Name = "tpGrundeinstellungen"
        Me.tpSchnittstellen = New System.Windows.Forms.TabPage()
        Me.tpSchnittstellen.Name = "tpSchnittstellen"
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label5.Name = "Label5"
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label3.Name = "Label3"
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Name = "Label1"
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnSpeichern = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern.Name = "BtnSpeichern"
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label29.Name = "Label29"
        Me.txtMaxUsers = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.txtMaxUsers.Name = "txtMaxUsers"
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label8.Name = "Label8"
        Me.lbTitelLizenz = New System.Windows.Forms.Label()
        Me.lbTitelLizenz.Name = "lbTitelLizenz"
        Me.btnFirmaAendern = New Infragistics.Win.Misc.UltraButton()
        Me.btnFirmaAendern.Name = "btnFirmaAendern"
        Me.TxtOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtOrt.Name = "TxtOrt"
        Me.TxtPLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPLZ.Name = "TxtPLZ"
        Me.txtLand = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtLand.Name = "txtLand"
        Me.TxtStrasse = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtStrasse.Name = "TxtStrasse"
        Me.txtFirmaName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFirmaName.Name = "txtFirmaName"
        Me.BtnQuit1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnQuit1.Name = "BtnQuit1"
        Me.BtnSpeichern1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern1.Name = "BtnSpeichern1"
        Me.cbRapProAnzahl = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbRapProAnzahl.Name = "cbRapProAnzahl"
        Me.cbRapRabatt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cbRapRabatt.Name = "cbRapRabatt"
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label16.Name = "Label16"
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label11.Name = "Label11"
        Me.txtRapportZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtRapportZusatz.Name = "txtRapportZusatz"
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label10.Name = "Label10"
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label7.Name = "Label7"
        Me.rbRapNrVorschlag = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.rbRapNrVorschlag.Name = "rbRapNrVorschlag"
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label12.Name = "Label12"
        Me.rbRapportZusatz = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.rbRapportZusatz.Name = "rbRapportZusatz"
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label23.Name = "Label23"
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4.Name = "Label4"
        Me.dtpGJ = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpGJ.Name = "dtpGJ"
        Me.dtpSperrenBis = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpSperrenBis.Name = "dtpSperrenBis"
        Me.txtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtOrdner.Name = "txtOrdner"
        Me.txtProBezMZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtProBezMZ.Name = "txtProBezMZ"
        Me.txtProBezEW = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtProBezEW.Name = "txtProBezEW"
        Me.txtProBezEZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtProBezEZ.Name = "txtProBezEZ"
        Me.txtWaehrung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtWaehrung.Name = "txtWaehrung"
        Me.btnDokPfad = New System.Windows.Forms.Button()
        Me.btnDokPfad.Name = "btnDokPfad"
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label22.Name = "Label22"
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label18.Name = "Label18"
        Me.SuspendLayout()
        Me.tpLizenz.Text = "Firma / Lizenz"
        Me.tpLizenz.AutoScroll = True
        Dim lblCap1 As New System.Windows.Forms.Label() With {.Text = "Firmenname", .Location = New System.Drawing.Point(10, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap1)
        Me.txtFirmaName.Location = New System.Drawing.Point(140, 10)
        Me.txtFirmaName.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.txtFirmaName)
        Dim lblCap2 As New System.Windows.Forms.Label() With {.Text = "Strasse", .Location = New System.Drawing.Point(10, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap2)
        Me.TxtStrasse.Location = New System.Drawing.Point(140, 36)
        Me.TxtStrasse.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.TxtStrasse)
        Dim lblCap3 As New System.Windows.Forms.Label() With {.Text = "Hausnummer", .Location = New System.Drawing.Point(10, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap3)
        Me.TxtHausnummer.Location = New System.Drawing.Point(140, 62)
        Me.TxtHausnummer.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.TxtHausnummer)
        Dim lblCap4 As New System.Windows.Forms.Label() With {.Text = "Land", .Location = New System.Drawing.Point(10, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap4)
        Me.txtLand.Location = New System.Drawing.Point(140, 88)
        Me.txtLand.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.txtLand)
        Dim lblCap5 As New System.Windows.Forms.Label() With {.Text = "PLZ", .Location = New System.Drawing.Point(10, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap5)
        Me.TxtPLZ.Location = New System.Drawing.Point(140, 114)
        Me.TxtPLZ.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.TxtPLZ)
        Dim lblCap6 As New System.Windows.Forms.Label() With {.Text = "Ort", .Location = New System.Drawing.Point(10, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap6)
        Me.TxtOrt.Location = New System.Drawing.Point(140, 140)
        Me.TxtOrt.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.TxtOrt)
        Dim lblCap7 As New System.Windows.Forms.Label() With {.Text = "UID-Nummer", .Location = New System.Drawing.Point(10, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap7)
        Me.TxtUID.Location = New System.Drawing.Point(140, 166)
        Me.TxtUID.Size = New System.Drawing.Size(200, 20)
        Me.tpLizenz.Controls.Add(Me.TxtUID)
        Me.LbUID.Location = New System.Drawing.Point(10, 192)
        Me.LbUID.Size = New System.Drawing.Size(330, 18)
        Me.tpLizenz.Controls.Add(Me.LbUID)
        Me.lbTitelLizenz.Location = New System.Drawing.Point(10, 218)
        Me.lbTitelLizenz.Size = New System.Drawing.Size(330, 18)
        Me.tpLizenz.Controls.Add(Me.lbTitelLizenz)
        Dim lblCap8 As New System.Windows.Forms.Label() With {.Text = "Anzahl Benutzer", .Location = New System.Drawing.Point(10, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap8)
        Me.txtMaxUsers.Location = New System.Drawing.Point(140, 244)
        Me.txtMaxUsers.Size = New System.Drawing.Size(200, 20)
        ' Licence values: only the licence dialog (FrmFirmaBearbeitenName) changes them.
        Me.txtMaxUsers.Enabled = False
        Me.tpLizenz.Controls.Add(Me.txtMaxUsers)
        Dim lblCap9 As New System.Windows.Forms.Label() With {.Text = "Linie", .Location = New System.Drawing.Point(10, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap9)
        Me.uosLinie.Items.Add(0, "Entry")
        Me.uosLinie.Items.Add(1, "Basic")
        Me.uosLinie.Items.Add(2, "Advanced")
        Me.uosLinie.Items.Add(3, "Expert")
        Me.uosLinie.Location = New System.Drawing.Point(140, 270)
        Me.uosLinie.Size = New System.Drawing.Size(200, 88)
        Me.uosLinie.Enabled = False
        Me.tpLizenz.Controls.Add(Me.uosLinie)
        Dim lblCap10 As New System.Windows.Forms.Label() With {.Text = "Gruppen NA", .Location = New System.Drawing.Point(0, 2), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelTAXSOFT.Controls.Add(lblCap10)
        Me.uneGRNA.Location = New System.Drawing.Point(130, 0)
        Me.uneGRNA.Size = New System.Drawing.Size(200, 20)
        Me.uneGRNA.Enabled = False
        Me.PanelTAXSOFT.Controls.Add(Me.uneGRNA)
        Dim lblCap11 As New System.Windows.Forms.Label() With {.Text = "Gruppen JU", .Location = New System.Drawing.Point(0, 28), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelTAXSOFT.Controls.Add(lblCap11)
        Me.uneGRJU.Location = New System.Drawing.Point(130, 26)
        Me.uneGRJU.Size = New System.Drawing.Size(200, 20)
        Me.uneGRJU.Enabled = False
        Me.PanelTAXSOFT.Controls.Add(Me.uneGRJU)
        Dim lblCap12 As New System.Windows.Forms.Label() With {.Text = "Plätze NA", .Location = New System.Drawing.Point(0, 54), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelTAXSOFT.Controls.Add(lblCap12)
        Me.unePlaetzeNA.Location = New System.Drawing.Point(130, 52)
        Me.unePlaetzeNA.Size = New System.Drawing.Size(200, 20)
        Me.unePlaetzeNA.Enabled = False
        Me.PanelTAXSOFT.Controls.Add(Me.unePlaetzeNA)
        Dim lblCap13 As New System.Windows.Forms.Label() With {.Text = "Plätze JU", .Location = New System.Drawing.Point(0, 80), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelTAXSOFT.Controls.Add(lblCap13)
        Me.unePlaetzeJU.Location = New System.Drawing.Point(130, 78)
        Me.unePlaetzeJU.Size = New System.Drawing.Size(200, 20)
        Me.unePlaetzeJU.Enabled = False
        Me.PanelTAXSOFT.Controls.Add(Me.unePlaetzeJU)
        Me.PanelTAXSOFT.Location = New System.Drawing.Point(370, 10)
        Me.PanelTAXSOFT.Size = New System.Drawing.Size(350, 108)
        Me.tpLizenz.Controls.Add(Me.PanelTAXSOFT)
        Dim lblCap14 As New System.Windows.Forms.Label() With {.Text = "Fristenkontrolle", .Location = New System.Drawing.Point(370, 120), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap14)
        Me.cbFristen.Location = New System.Drawing.Point(500, 118)
        Me.cbFristen.Size = New System.Drawing.Size(200, 20)
        Me.cbFristen.Enabled = False
        Me.tpLizenz.Controls.Add(Me.cbFristen)
        Dim lblCap15 As New System.Windows.Forms.Label() With {.Text = "Spezialformulare", .Location = New System.Drawing.Point(370, 146), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap15)
        Me.cbSpez.Location = New System.Drawing.Point(500, 144)
        Me.cbSpez.Size = New System.Drawing.Size(200, 20)
        Me.cbSpez.Enabled = False
        Me.tpLizenz.Controls.Add(Me.cbSpez)
        Dim lblCap16 As New System.Windows.Forms.Label() With {.Text = "Option VST", .Location = New System.Drawing.Point(370, 172), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap16)
        Me.cbVST.Location = New System.Drawing.Point(500, 170)
        Me.cbVST.Size = New System.Drawing.Size(200, 20)
        Me.cbVST.Enabled = False
        Me.tpLizenz.Controls.Add(Me.cbVST)
        Dim lblCap17 As New System.Windows.Forms.Label() With {.Text = "Option 4", .Location = New System.Drawing.Point(370, 198), .Size = New System.Drawing.Size(125, 18)}
        Me.tpLizenz.Controls.Add(lblCap17)
        Me.cbTaxware.Location = New System.Drawing.Point(500, 196)
        Me.cbTaxware.Size = New System.Drawing.Size(200, 20)
        Me.cbTaxware.Enabled = False
        Me.tpLizenz.Controls.Add(Me.cbTaxware)
        Me.btnFirmaAendern.Text = "Firmenname / Lizenz ändern"
        Me.btnFirmaAendern.Location = New System.Drawing.Point(500, 222)
        Me.btnFirmaAendern.Size = New System.Drawing.Size(208, 23)
        Me.tpLizenz.Controls.Add(Me.btnFirmaAendern)
        Me.BtnSpeichern.Text = "&Speichern"
        Me.BtnSpeichern.Location = New System.Drawing.Point(370, 248)
        Me.BtnSpeichern.Size = New System.Drawing.Size(90, 23)
        Me.tpLizenz.Controls.Add(Me.BtnSpeichern)
        Me.BtnQuit.Text = "&Schliessen"
        Me.BtnQuit.Location = New System.Drawing.Point(465, 248)
        Me.BtnQuit.Size = New System.Drawing.Size(90, 23)
        Me.tpLizenz.Controls.Add(Me.BtnQuit)
        Me.tpGrundeinstellungen.Text = "Grundeinstellungen"
        Me.tpGrundeinstellungen.AutoScroll = True
        Dim lblCap18 As New System.Windows.Forms.Label() With {.Text = "Beginn Geschäftsjahr", .Location = New System.Drawing.Point(10, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap18)
        Me.dtpGJ.Location = New System.Drawing.Point(140, 10)
        Me.dtpGJ.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.dtpGJ)
        Dim lblCap19 As New System.Windows.Forms.Label() With {.Text = "Gesperrt bis", .Location = New System.Drawing.Point(10, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap19)
        Me.dtpSperrenBis.Location = New System.Drawing.Point(140, 36)
        Me.dtpSperrenBis.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.dtpSperrenBis)
        Dim lblCap20 As New System.Windows.Forms.Label() With {.Text = "Dokumente-Ordner", .Location = New System.Drawing.Point(10, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap20)
        Me.txtOrdner.Location = New System.Drawing.Point(140, 62)
        Me.txtOrdner.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtOrdner)
        Me.btnDokPfad.Text = "..."
        Me.btnDokPfad.Location = New System.Drawing.Point(140, 88)
        Me.btnDokPfad.Size = New System.Drawing.Size(120, 23)
        Me.tpGrundeinstellungen.Controls.Add(Me.btnDokPfad)
        Dim lblCap21 As New System.Windows.Forms.Label() With {.Text = "Bez. Projekte (Mz.)", .Location = New System.Drawing.Point(10, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap21)
        Me.txtProBezMZ.Location = New System.Drawing.Point(140, 114)
        Me.txtProBezMZ.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtProBezMZ)
        Dim lblCap22 As New System.Windows.Forms.Label() With {.Text = "Bez. Projekt (Ez.)", .Location = New System.Drawing.Point(10, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap22)
        Me.txtProBezEZ.Location = New System.Drawing.Point(140, 140)
        Me.txtProBezEZ.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtProBezEZ)
        Dim lblCap23 As New System.Windows.Forms.Label() With {.Text = "Bez. Projekt (Ew.)", .Location = New System.Drawing.Point(10, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap23)
        Me.txtProBezEW.Location = New System.Drawing.Point(140, 166)
        Me.txtProBezEW.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtProBezEW)
        Dim lblCap24 As New System.Windows.Forms.Label() With {.Text = "Leitwährung", .Location = New System.Drawing.Point(10, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap24)
        Me.txtWaehrung.Location = New System.Drawing.Point(140, 192)
        Me.txtWaehrung.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtWaehrung)
        Dim lblCap25 As New System.Windows.Forms.Label() With {.Text = "Rapport Zusatz", .Location = New System.Drawing.Point(10, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap25)
        Me.rbRapportZusatz.Items.Add(0, "kein Zusatz")
        Me.rbRapportZusatz.Items.Add(1, "Jahr")
        Me.rbRapportZusatz.Items.Add(2, "Zusatz")
        Me.rbRapportZusatz.Location = New System.Drawing.Point(140, 218)
        Me.rbRapportZusatz.Size = New System.Drawing.Size(200, 66)
        Me.tpGrundeinstellungen.Controls.Add(Me.rbRapportZusatz)
        Dim lblCap26 As New System.Windows.Forms.Label() With {.Text = "Rapport-Zusatz", .Location = New System.Drawing.Point(10, 292), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap26)
        Me.txtRapportZusatz.Location = New System.Drawing.Point(140, 290)
        Me.txtRapportZusatz.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.txtRapportZusatz)
        Dim lblCap27 As New System.Windows.Forms.Label() With {.Text = "Rap Nr Vorschlag", .Location = New System.Drawing.Point(370, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap27)
        Me.rbRapNrVorschlag.Items.Add(0, "kein Vorschlag")
        Me.rbRapNrVorschlag.Items.Add(1, "Vorschlag 1")
        Me.rbRapNrVorschlag.Items.Add(2, "Vorschlag 2")
        Me.rbRapNrVorschlag.Items.Add(3, "Vorschlag 3")
        Me.rbRapNrVorschlag.Location = New System.Drawing.Point(500, 10)
        Me.rbRapNrVorschlag.Size = New System.Drawing.Size(200, 88)
        Me.tpGrundeinstellungen.Controls.Add(Me.rbRapNrVorschlag)
        Dim lblCap28 As New System.Windows.Forms.Label() With {.Text = "Anzahl pro Rapport", .Location = New System.Drawing.Point(370, 106), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap28)
        Me.cbRapProAnzahl.Location = New System.Drawing.Point(500, 104)
        Me.cbRapProAnzahl.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbRapProAnzahl)
        Dim lblCap29 As New System.Windows.Forms.Label() With {.Text = "Rabatt im Rapport", .Location = New System.Drawing.Point(370, 132), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap29)
        Me.cbRapRabatt.Location = New System.Drawing.Point(500, 130)
        Me.cbRapRabatt.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbRapRabatt)
        Dim lblCap30 As New System.Windows.Forms.Label() With {.Text = "Projekt-Nr. aktiv", .Location = New System.Drawing.Point(370, 158), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap30)
        Me.cbProjektNrAktiv.Location = New System.Drawing.Point(500, 156)
        Me.cbProjektNrAktiv.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbProjektNrAktiv)
        Dim lblCap31 As New System.Windows.Forms.Label() With {.Text = "Budget Projektdauer", .Location = New System.Drawing.Point(370, 184), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap31)
        Me.cbBudgetProjektdauer.Location = New System.Drawing.Point(500, 182)
        Me.cbBudgetProjektdauer.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbBudgetProjektdauer)
        Dim lblCap32 As New System.Windows.Forms.Label() With {.Text = "Visum 1", .Location = New System.Drawing.Point(370, 210), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap32)
        Me.cbVisum1.Location = New System.Drawing.Point(500, 208)
        Me.cbVisum1.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbVisum1)
        Dim lblCap33 As New System.Windows.Forms.Label() With {.Text = "Visum 2", .Location = New System.Drawing.Point(370, 236), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap33)
        Me.cbVisum2.Location = New System.Drawing.Point(500, 234)
        Me.cbVisum2.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbVisum2)
        Dim lblCap34 As New System.Windows.Forms.Label() With {.Text = "Projekte sperren (offene Leistungen)", .Location = New System.Drawing.Point(370, 262), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap34)
        Me.cbProjekteSperren.Location = New System.Drawing.Point(500, 260)
        Me.cbProjekteSperren.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.cbProjekteSperren)
        Dim lblCap35 As New System.Windows.Forms.Label() With {.Text = "Belege FileStream", .Location = New System.Drawing.Point(370, 288), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap35)
        Me.CbFileStream.Location = New System.Drawing.Point(500, 286)
        Me.CbFileStream.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.CbFileStream)
        Dim lblCap36 As New System.Windows.Forms.Label() With {.Text = "Teams", .Location = New System.Drawing.Point(370, 314), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap36)
        Me.CbTeams.Location = New System.Drawing.Point(500, 312)
        Me.CbTeams.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.CbTeams)
        Dim lblCap37 As New System.Windows.Forms.Label() With {.Text = "freie Rechnungsnummern", .Location = New System.Drawing.Point(370, 340), .Size = New System.Drawing.Size(125, 18)}
        Me.tpGrundeinstellungen.Controls.Add(lblCap37)
        Me.CBfreieRgNr.Location = New System.Drawing.Point(500, 338)
        Me.CBfreieRgNr.Size = New System.Drawing.Size(200, 20)
        Me.tpGrundeinstellungen.Controls.Add(Me.CBfreieRgNr)
        Me.BtnSpeichern1.Text = "&Speichern"
        Me.BtnSpeichern1.Location = New System.Drawing.Point(370, 364)
        Me.BtnSpeichern1.Size = New System.Drawing.Size(90, 23)
        Me.tpGrundeinstellungen.Controls.Add(Me.BtnSpeichern1)
        Me.BtnQuit1.Text = "&Schliessen"
        Me.BtnQuit1.Location = New System.Drawing.Point(465, 364)
        Me.BtnQuit1.Size = New System.Drawing.Size(90, 23)
        Me.tpGrundeinstellungen.Controls.Add(Me.BtnQuit1)
        Me.tpSchnittstellen.Text = "Schnittstellen"
        Me.tpSchnittstellen.AutoScroll = True
        Dim lblCap38 As New System.Windows.Forms.Label() With {.Text = "Debi Oder Fibu", .Location = New System.Drawing.Point(10, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.tpSchnittstellen.Controls.Add(lblCap38)
        Me.rbDebiOderFibu.Items.Add(0, "keine")
        Me.rbDebiOderFibu.Items.Add(1, "Debitoren")
        Me.rbDebiOderFibu.Items.Add(2, "Fibu")
        Me.rbDebiOderFibu.Location = New System.Drawing.Point(140, 10)
        Me.rbDebiOderFibu.Size = New System.Drawing.Size(200, 66)
        Me.tpSchnittstellen.Controls.Add(Me.rbDebiOderFibu)
        Dim lblCap39 As New System.Windows.Forms.Label() With {.Text = "Mandant Buchhaltung", .Location = New System.Drawing.Point(10, 84), .Size = New System.Drawing.Size(125, 18)}
        Me.tpSchnittstellen.Controls.Add(lblCap39)
        Me.txtMandantBuchhaltung.Location = New System.Drawing.Point(140, 82)
        Me.txtMandantBuchhaltung.Size = New System.Drawing.Size(200, 20)
        Me.tpSchnittstellen.Controls.Add(Me.txtMandantBuchhaltung)
        Me.btnMandBuha.Text = "..."
        Me.btnMandBuha.Location = New System.Drawing.Point(140, 108)
        Me.btnMandBuha.Size = New System.Drawing.Size(120, 23)
        Me.tpSchnittstellen.Controls.Add(Me.btnMandBuha)
        Dim lblCap40 As New System.Windows.Forms.Label() With {.Text = "Schnittstelle", .Location = New System.Drawing.Point(10, 136), .Size = New System.Drawing.Size(125, 18)}
        Me.tpSchnittstellen.Controls.Add(lblCap40)
        Me.CmbTSchnittstelle.Location = New System.Drawing.Point(140, 134)
        Me.CmbTSchnittstelle.Size = New System.Drawing.Size(200, 20)
        Me.tpSchnittstellen.Controls.Add(Me.CmbTSchnittstelle)
        Dim lblCap41 As New System.Windows.Forms.Label() With {.Text = "Schnittstelle (Text)", .Location = New System.Drawing.Point(10, 162), .Size = New System.Drawing.Size(125, 18)}
        Me.tpSchnittstellen.Controls.Add(lblCap41)
        Me.TxtSchnittstelle.Location = New System.Drawing.Point(140, 160)
        Me.TxtSchnittstelle.Size = New System.Drawing.Size(200, 20)
        Me.tpSchnittstellen.Controls.Add(Me.TxtSchnittstelle)
        Dim lblCap42 As New System.Windows.Forms.Label() With {.Text = "Lohnart Stundenlohn", .Location = New System.Drawing.Point(0, 2), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelLohn.Controls.Add(lblCap42)
        Me.uneLohnarten_h.Location = New System.Drawing.Point(130, 0)
        Me.uneLohnarten_h.Size = New System.Drawing.Size(200, 20)
        Me.PanelLohn.Controls.Add(Me.uneLohnarten_h)
        Dim lblCap43 As New System.Windows.Forms.Label() With {.Text = "Lohnart Monatslohn", .Location = New System.Drawing.Point(0, 28), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelLohn.Controls.Add(lblCap43)
        Me.uneLohnarten_m.Location = New System.Drawing.Point(130, 26)
        Me.uneLohnarten_m.Size = New System.Drawing.Size(200, 20)
        Me.PanelLohn.Controls.Add(Me.uneLohnarten_m)
        Dim lblCap44 As New System.Windows.Forms.Label() With {.Text = "Letzte Lohnabrechnung", .Location = New System.Drawing.Point(0, 54), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelLohn.Controls.Add(lblCap44)
        Me.txtLetzteAbrechnung.Location = New System.Drawing.Point(130, 52)
        Me.txtLetzteAbrechnung.Size = New System.Drawing.Size(200, 20)
        Me.PanelLohn.Controls.Add(Me.txtLetzteAbrechnung)
        Me.PanelLohn.Location = New System.Drawing.Point(10, 186)
        Me.PanelLohn.Size = New System.Drawing.Size(350, 82)
        Me.tpSchnittstellen.Controls.Add(Me.PanelLohn)
        Me.BtnSpeichern2.Text = "&Speichern"
        Me.BtnSpeichern2.Location = New System.Drawing.Point(10, 268)
        Me.BtnSpeichern2.Size = New System.Drawing.Size(90, 23)
        Me.tpSchnittstellen.Controls.Add(Me.BtnSpeichern2)
        Me.BtnQuit2.Text = "&Schliessen"
        Me.BtnQuit2.Location = New System.Drawing.Point(105, 268)
        Me.BtnQuit2.Size = New System.Drawing.Size(90, 23)
        Me.tpSchnittstellen.Controls.Add(Me.BtnQuit2)
        Me.TabControl1.Controls.Add(Me.tpLizenz)
        Me.TabControl1.Controls.Add(Me.tpGrundeinstellungen)
        Me.TabControl1.Controls.Add(Me.tpSchnittstellen)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.TabControl1)
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Name = "FrmFirmaBearbeiten"
        Me.Text = "Firma bearbeiten"
        Me.LbUID.Text = "Formatierung falsch"
        Me.LbUID.ForeColor = System.Drawing.Color.Brown
        Me.LbUID.Visible = False
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
