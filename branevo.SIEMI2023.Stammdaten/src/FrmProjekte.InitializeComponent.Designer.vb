Partial Class FrmProjekte
    ' Plain layout of the declared controls: the form's designer code was missing.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TxtBemerkung5 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung5.Name = "TxtBemerkung5"
        Me.CmbLeistungenGruppen = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbLeistungenGruppen.Name = "CmbLeistungenGruppen"
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label22.Name = "Label22"
        Me.TxtRabattLeistungen = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtRabattLeistungen.Name = "TxtRabattLeistungen"
        Me.TxtRabattRechnungen = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtRabattRechnungen.Name = "TxtRabattRechnungen"
        Me.LblRabattLeistungen = New System.Windows.Forms.Label()
        Me.LblRabattLeistungen.Name = "LblRabattLeistungen"
        Me.LblRabattRechnungen = New System.Windows.Forms.Label()
        Me.LblRabattRechnungen.Name = "LblRabattRechnungen"
        Me.LblEroeffnung = New System.Windows.Forms.Label()
        Me.LblEroeffnung.Name = "LblEroeffnung"
        Me.UmeDatEroeffnung = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeDatEroeffnung.Name = "UmeDatEroeffnung"
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label24.Name = "Label24"
        Me.BtnMitarbeiter = New System.Windows.Forms.Button()
        Me.BtnMitarbeiter.Name = "BtnMitarbeiter"
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel4.Name = "Panel4"
        Me.LbProjektMitarbeiter = New System.Windows.Forms.ListBox()
        Me.LbProjektMitarbeiter.Name = "LbProjektMitarbeiter"
        Me.UmeUpdatedDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeUpdatedDate.Name = "UmeUpdatedDate"
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label18.Name = "Label18"
        Me.UmeDatEnde = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeDatEnde.Name = "UmeDatEnde"
        Me.LblEnde = New System.Windows.Forms.Label()
        Me.LblEnde.Name = "LblEnde"
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label51.Name = "Label51"
        Me.TxtUpdatedBy = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtUpdatedBy.Name = "TxtUpdatedBy"
        Me.BtnKopieren = New Infragistics.Win.Misc.UltraButton()
        Me.BtnKopieren.Name = "BtnKopieren"
        Me.CmbVersandart = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVersandart.Name = "CmbVersandart"
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label19.Name = "Label19"
        Me.KnopfFibu = New System.Windows.Forms.Button()
        Me.KnopfFibu.Name = "KnopfFibu"
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabControl1.Name = "TabControl1"
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage3.Name = "TabPage3"
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.BtnAlle.Name = "BtnAlle"
        Me.LblProjekt = New System.Windows.Forms.Label()
        Me.LblProjekt.Name = "LblProjekt"
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.BtnNext1.Name = "BtnNext1"
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label13.Name = "Label13"
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label6.Name = "Label6"
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label5.Name = "Label5"
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4.Name = "Label4"
        Me.BtnAdresse = New System.Windows.Forms.Button()
        Me.BtnAdresse.Name = "BtnAdresse"
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label8.Name = "Label8"
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label9.Name = "Label9"
        Me.BtnProGru = New System.Windows.Forms.Button()
        Me.BtnProGru.Name = "BtnProGru"
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label10.Name = "Label10"
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label11.Name = "Label11"
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label12.Name = "Label12"
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label14.Name = "Label14"
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label15.Name = "Label15"
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label16.Name = "Label16"
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label17.Name = "Label17"
        Me.BtnAlle2 = New System.Windows.Forms.Button()
        Me.BtnAlle2.Name = "BtnAlle2"
        Me.LblCode2 = New System.Windows.Forms.Label()
        Me.LblCode2.Name = "LblCode2"
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label3.Name = "Label3"
        Me.BtnLeistungen = New System.Windows.Forms.Button()
        Me.BtnLeistungen.Name = "BtnLeistungen"
        Me.LblProjektNr2 = New System.Windows.Forms.Label()
        Me.LblProjektNr2.Name = "LblProjektNr2"
        Me.LblProjekt2 = New System.Windows.Forms.Label()
        Me.LblProjekt2.Name = "LblProjekt2"
        Me.LblProGru = New System.Windows.Forms.Label()
        Me.LblProGru.Name = "LblProGru"
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.Name = "Panel1"
        Me.LblAdresse = New System.Windows.Forms.Label()
        Me.LblAdresse.Name = "LblAdresse"
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Name = "Label1"
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Name = "Label2"
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label7.Name = "Label7"
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.Name = "Panel2"
        Me.LbProjektGruppen = New System.Windows.Forms.ListBox()
        Me.LbProjektGruppen.Name = "LbProjektGruppen"
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel3.Name = "Panel3"
        Me.LbProjektLeistungen = New System.Windows.Forms.ListBox()
        Me.LbProjektLeistungen.Name = "LbProjektLeistungen"
        Me.BtnDrucken = New System.Windows.Forms.Button()
        Me.BtnDrucken.Name = "BtnDrucken"
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage2.Name = "TabPage2"
        Me.KnopfPK = New System.Windows.Forms.Button()
        Me.KnopfPK.Name = "KnopfPK"
        Me.TxtProjektCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtProjektCode.Name = "TxtProjektCode"
        Me.TxtProCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtProCode.Name = "TxtProCode"
        Me.TxtFibu = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFibu.Name = "TxtFibu"
        Me.TxtPersKonto = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPersKonto.Name = "TxtPersKonto"
        Me.TxtProNr = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtProNr.Name = "TxtProNr"
        Me.TxtBemerkung4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung4.Name = "TxtBemerkung4"
        Me.TxtBemerkung3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung3.Name = "TxtBemerkung3"
        Me.TxtBemerkung2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung2.Name = "TxtBemerkung2"
        Me.TxtBemerkung1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung1.Name = "TxtBemerkung1"
        Me.TxtAnsatzBetrag = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtAnsatzBetrag.Name = "TxtAnsatzBetrag"
        Me.TxtLimite = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtLimite.Name = "TxtLimite"
        Me.TxtBudget = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtBudget.Name = "TxtBudget"
        Me.TxtLimiteStd = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtLimiteStd.Name = "TxtLimiteStd"
        Me.TxtBudgetStd = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.TxtBudgetStd.Name = "TxtBudgetStd"
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.CmbMitarbeiter = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbMitarbeiter.Name = "CmbMitarbeiter"
        Me.CmbWaehrung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbWaehrung.Name = "CmbWaehrung"
        Me.CmbAnsatz = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAnsatz.Name = "CmbAnsatz"
        Me.CbMitGesp = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMitGesp.Name = "CbMitGesp"
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose.Name = "BtnClose"
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel.Name = "BtnDel"
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK.Name = "BtnOK"
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.BtnProNr = New Infragistics.Win.Misc.UltraButton()
        Me.BtnProNr.Name = "BtnProNr"
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.LblRapZusatz = New System.Windows.Forms.Label()
        Me.LblRapZusatz.Name = "LblRapZusatz"
        Me.CbProjektGesperrt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbProjektGesperrt.Name = "CbProjektGesperrt"
        Me.CbKeineMWST = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbKeineMWST.Name = "CbKeineMWST"
        Me.TxtRapZusatz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtRapZusatz.Name = "TxtRapZusatz"
        Me.LblRapZusatz2 = New System.Windows.Forms.Label()
        Me.LblRapZusatz2.Name = "LblRapZusatz2"
        Me.BtnClose2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnDelete2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete2.Name = "BtnDelete2"
        Me.BtnNeu2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu2.Name = "BtnNeu2"
        Me.BtnChange2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChange2.Name = "BtnChange2"
        Me.TxtSucheCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheCode.Name = "TxtSucheCode"
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label21.Name = "Label21"
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label20.Name = "Label20"
        Me.TxtBemerkung6 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung6.Name = "TxtBemerkung6"
        Me.SuspendLayout()
        Me.TabPage1.Text = "Übersicht"
        Me.TabPage1.AutoScroll = True
        Me.LblProjekt.Text = "Projekt"
        Me.LblProjekt.Location = New System.Drawing.Point(10, 12)
        Me.LblProjekt.Size = New System.Drawing.Size(90, 18)
        Me.TabPage1.Controls.Add(Me.LblProjekt)
        Me.TxtProjektCode.Location = New System.Drawing.Point(100, 10)
        Me.TxtProjektCode.Size = New System.Drawing.Size(100, 20)
        Me.TabPage1.Controls.Add(Me.TxtProjektCode)
        Me.BtnAlle.Text = "Alle"
        Me.BtnAlle.Location = New System.Drawing.Point(205, 9)
        Me.BtnAlle.Size = New System.Drawing.Size(60, 23)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.CbMitGesp.Text = "gesperrte anzeigen"
        Me.CbMitGesp.Location = New System.Drawing.Point(270, 10)
        Me.CbMitGesp.Size = New System.Drawing.Size(150, 20)
        Me.TabPage1.Controls.Add(Me.CbMitGesp)
        Me.BtnOK.Text = "&Bearbeiten"
        Me.BtnOK.Location = New System.Drawing.Point(430, 9)
        Me.BtnOK.Size = New System.Drawing.Size(80, 23)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.Location = New System.Drawing.Point(515, 9)
        Me.BtnNeu.Size = New System.Drawing.Size(70, 23)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.Location = New System.Drawing.Point(590, 9)
        Me.BtnDel.Size = New System.Drawing.Size(70, 23)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.BtnDrucken.Text = "&Drucken"
        Me.BtnDrucken.Location = New System.Drawing.Point(665, 9)
        Me.BtnDrucken.Size = New System.Drawing.Size(70, 23)
        Me.TabPage1.Controls.Add(Me.BtnDrucken)
        Me.BtnClose.Text = "S&chliessen"
        Me.BtnClose.Location = New System.Drawing.Point(740, 9)
        Me.BtnClose.Size = New System.Drawing.Size(80, 23)
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage2.Text = "Detail"
        Me.TabPage2.AutoScroll = True
        Me.LblProjekt2.Location = New System.Drawing.Point(10, 12)
        Me.LblProjekt2.Size = New System.Drawing.Size(125, 18)
        Me.TxtProCode.Location = New System.Drawing.Point(140, 10)
        Me.TxtProCode.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblProjekt2)
        Me.TabPage2.Controls.Add(Me.TxtProCode)
        Me.LblProjektNr2.Location = New System.Drawing.Point(10, 38)
        Me.LblProjektNr2.Size = New System.Drawing.Size(125, 18)
        Me.TxtProNr.Location = New System.Drawing.Point(140, 36)
        Me.TxtProNr.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblProjektNr2)
        Me.TabPage2.Controls.Add(Me.TxtProNr)
        Me.BtnProNr.Text = "Nummer vorschlagen"
        Me.BtnProNr.Location = New System.Drawing.Point(140, 62)
        Me.BtnProNr.Size = New System.Drawing.Size(144, 23)
        Me.TabPage2.Controls.Add(Me.BtnProNr)
        Dim lblCap1 As New System.Windows.Forms.Label() With {.Text = "Fibu-Konto", .Location = New System.Drawing.Point(10, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap1)
        Me.TxtFibu.Location = New System.Drawing.Point(140, 88)
        Me.TxtFibu.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtFibu)
        Me.KnopfFibu.Text = "Fibu-Konto"
        Me.KnopfFibu.Location = New System.Drawing.Point(140, 114)
        Me.KnopfFibu.Size = New System.Drawing.Size(120, 23)
        Me.TabPage2.Controls.Add(Me.KnopfFibu)
        Dim lblCap2 As New System.Windows.Forms.Label() With {.Text = "Pers.-Konto", .Location = New System.Drawing.Point(10, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap2)
        Me.TxtPersKonto.Location = New System.Drawing.Point(140, 140)
        Me.TxtPersKonto.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtPersKonto)
        Me.KnopfPK.Text = "Pers.-Konto"
        Me.KnopfPK.Location = New System.Drawing.Point(140, 166)
        Me.KnopfPK.Size = New System.Drawing.Size(120, 23)
        Me.TabPage2.Controls.Add(Me.KnopfPK)
        Dim lblCap3 As New System.Windows.Forms.Label() With {.Text = "Abteilung", .Location = New System.Drawing.Point(10, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap3)
        Me.CmbAbteilung.Location = New System.Drawing.Point(140, 192)
        Me.CmbAbteilung.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbAbteilung)
        Dim lblCap4 As New System.Windows.Forms.Label() With {.Text = "Verantwortlich", .Location = New System.Drawing.Point(10, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap4)
        Me.CmbMitarbeiter.Location = New System.Drawing.Point(140, 218)
        Me.CmbMitarbeiter.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbMitarbeiter)
        Dim lblCap5 As New System.Windows.Forms.Label() With {.Text = "Währung", .Location = New System.Drawing.Point(10, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap5)
        Me.CmbWaehrung.Location = New System.Drawing.Point(140, 244)
        Me.CmbWaehrung.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbWaehrung)
        Dim lblCap6 As New System.Windows.Forms.Label() With {.Text = "Ansatz", .Location = New System.Drawing.Point(10, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap6)
        Me.CmbAnsatz.Location = New System.Drawing.Point(140, 270)
        Me.CmbAnsatz.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbAnsatz)
        Dim lblCap7 As New System.Windows.Forms.Label() With {.Text = "Ansatz-Betrag", .Location = New System.Drawing.Point(10, 298), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap7)
        Me.TxtAnsatzBetrag.Location = New System.Drawing.Point(140, 296)
        Me.TxtAnsatzBetrag.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtAnsatzBetrag)
        Dim lblCap8 As New System.Windows.Forms.Label() With {.Text = "Leistungsgruppe", .Location = New System.Drawing.Point(10, 324), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap8)
        Me.CmbLeistungenGruppen.Location = New System.Drawing.Point(140, 322)
        Me.CmbLeistungenGruppen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbLeistungenGruppen)
        Dim lblCap9 As New System.Windows.Forms.Label() With {.Text = "Versandart", .Location = New System.Drawing.Point(10, 350), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap9)
        Me.CmbVersandart.Location = New System.Drawing.Point(140, 348)
        Me.CmbVersandart.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbVersandart)
        Me.LblEroeffnung.Location = New System.Drawing.Point(10, 376)
        Me.LblEroeffnung.Size = New System.Drawing.Size(125, 18)
        Me.UmeDatEroeffnung.Location = New System.Drawing.Point(140, 374)
        Me.UmeDatEroeffnung.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblEroeffnung)
        Me.TabPage2.Controls.Add(Me.UmeDatEroeffnung)
        Me.LblEnde.Location = New System.Drawing.Point(10, 402)
        Me.LblEnde.Size = New System.Drawing.Size(125, 18)
        Me.UmeDatEnde.Location = New System.Drawing.Point(140, 400)
        Me.UmeDatEnde.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblEnde)
        Me.TabPage2.Controls.Add(Me.UmeDatEnde)
        Dim lblCap10 As New System.Windows.Forms.Label() With {.Text = "gesperrt", .Location = New System.Drawing.Point(10, 428), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap10)
        Me.CbProjektGesperrt.Location = New System.Drawing.Point(140, 426)
        Me.CbProjektGesperrt.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbProjektGesperrt)
        Dim lblCap11 As New System.Windows.Forms.Label() With {.Text = "keine MWST", .Location = New System.Drawing.Point(10, 454), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap11)
        Me.CbKeineMWST.Location = New System.Drawing.Point(140, 452)
        Me.CbKeineMWST.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbKeineMWST)
        Dim lblCap12 As New System.Windows.Forms.Label() With {.Text = "Budget Fr.", .Location = New System.Drawing.Point(370, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap12)
        Me.TxtBudget.Location = New System.Drawing.Point(500, 10)
        Me.TxtBudget.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBudget)
        Dim lblCap13 As New System.Windows.Forms.Label() With {.Text = "Limite Fr.", .Location = New System.Drawing.Point(370, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap13)
        Me.TxtLimite.Location = New System.Drawing.Point(500, 36)
        Me.TxtLimite.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtLimite)
        Dim lblCap14 As New System.Windows.Forms.Label() With {.Text = "Budget Std.", .Location = New System.Drawing.Point(370, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap14)
        Me.TxtBudgetStd.Location = New System.Drawing.Point(500, 62)
        Me.TxtBudgetStd.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBudgetStd)
        Dim lblCap15 As New System.Windows.Forms.Label() With {.Text = "Limite Std.", .Location = New System.Drawing.Point(370, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap15)
        Me.TxtLimiteStd.Location = New System.Drawing.Point(500, 88)
        Me.TxtLimiteStd.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtLimiteStd)
        Me.LblRabattLeistungen.Location = New System.Drawing.Point(370, 116)
        Me.LblRabattLeistungen.Size = New System.Drawing.Size(125, 18)
        Me.TxtRabattLeistungen.Location = New System.Drawing.Point(500, 114)
        Me.TxtRabattLeistungen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblRabattLeistungen)
        Me.TabPage2.Controls.Add(Me.TxtRabattLeistungen)
        Me.LblRabattRechnungen.Location = New System.Drawing.Point(370, 142)
        Me.LblRabattRechnungen.Size = New System.Drawing.Size(125, 18)
        Me.TxtRabattRechnungen.Location = New System.Drawing.Point(500, 140)
        Me.TxtRabattRechnungen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblRabattRechnungen)
        Me.TabPage2.Controls.Add(Me.TxtRabattRechnungen)
        Dim lblCap16 As New System.Windows.Forms.Label() With {.Text = "Rapport-Zusatz", .Location = New System.Drawing.Point(370, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap16)
        Me.TxtRapZusatz.Location = New System.Drawing.Point(500, 166)
        Me.TxtRapZusatz.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtRapZusatz)
        Me.LblRapZusatz.Location = New System.Drawing.Point(370, 192)
        Me.LblRapZusatz.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LblRapZusatz)
        Me.LblRapZusatz2.Location = New System.Drawing.Point(370, 218)
        Me.LblRapZusatz2.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LblRapZusatz2)
        Dim lblCap17 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 1", .Location = New System.Drawing.Point(370, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap17)
        Me.TxtBemerkung1.Location = New System.Drawing.Point(500, 244)
        Me.TxtBemerkung1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung1)
        Dim lblCap18 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 2", .Location = New System.Drawing.Point(370, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap18)
        Me.TxtBemerkung2.Location = New System.Drawing.Point(500, 270)
        Me.TxtBemerkung2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung2)
        Dim lblCap19 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 3", .Location = New System.Drawing.Point(370, 298), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap19)
        Me.TxtBemerkung3.Location = New System.Drawing.Point(500, 296)
        Me.TxtBemerkung3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung3)
        Dim lblCap20 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 4", .Location = New System.Drawing.Point(370, 324), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap20)
        Me.TxtBemerkung4.Location = New System.Drawing.Point(500, 322)
        Me.TxtBemerkung4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung4)
        Dim lblCap21 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 5", .Location = New System.Drawing.Point(370, 350), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap21)
        Me.TxtBemerkung5.Location = New System.Drawing.Point(500, 348)
        Me.TxtBemerkung5.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung5)
        Dim lblCap22 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 6", .Location = New System.Drawing.Point(370, 376), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap22)
        Me.TxtBemerkung6.Location = New System.Drawing.Point(500, 374)
        Me.TxtBemerkung6.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung6)
        Dim lblCap23 As New System.Windows.Forms.Label() With {.Text = "Geändert von", .Location = New System.Drawing.Point(370, 402), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap23)
        Me.TxtUpdatedBy.Location = New System.Drawing.Point(500, 400)
        Me.TxtUpdatedBy.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtUpdatedBy)
        Dim lblCap24 As New System.Windows.Forms.Label() With {.Text = "Geändert am", .Location = New System.Drawing.Point(370, 428), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap24)
        Me.UmeUpdatedDate.Location = New System.Drawing.Point(500, 426)
        Me.UmeUpdatedDate.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeUpdatedDate)
        Me.BtnAdresse.Text = "Adresse wählen"
        Me.BtnAdresse.Location = New System.Drawing.Point(130, 0)
        Me.BtnAdresse.Size = New System.Drawing.Size(120, 23)
        Me.Panel1.Controls.Add(Me.BtnAdresse)
        Me.LblAdresse.Location = New System.Drawing.Point(0, 26)
        Me.LblAdresse.Size = New System.Drawing.Size(330, 18)
        Me.Panel1.Controls.Add(Me.LblAdresse)
        Me.Panel1.Location = New System.Drawing.Point(730, 10)
        Me.Panel1.Size = New System.Drawing.Size(350, 56)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.BtnProGru.Text = "Gruppen wählen"
        Me.BtnProGru.Location = New System.Drawing.Point(130, 0)
        Me.BtnProGru.Size = New System.Drawing.Size(120, 23)
        Me.Panel2.Controls.Add(Me.BtnProGru)
        Me.LblProGru.Location = New System.Drawing.Point(0, 26)
        Me.LblProGru.Size = New System.Drawing.Size(330, 18)
        Me.Panel2.Controls.Add(Me.LblProGru)
        Dim lblCap25 As New System.Windows.Forms.Label() With {.Text = "Gruppen", .Location = New System.Drawing.Point(0, 54), .Size = New System.Drawing.Size(125, 18)}
        Me.Panel2.Controls.Add(lblCap25)
        Me.LbProjektGruppen.Location = New System.Drawing.Point(130, 52)
        Me.LbProjektGruppen.Size = New System.Drawing.Size(200, 20)
        Me.Panel2.Controls.Add(Me.LbProjektGruppen)
        Me.Panel2.Location = New System.Drawing.Point(730, 66)
        Me.Panel2.Size = New System.Drawing.Size(350, 82)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.BtnLeistungen.Text = "Leistungen"
        Me.BtnLeistungen.Location = New System.Drawing.Point(130, 0)
        Me.BtnLeistungen.Size = New System.Drawing.Size(120, 23)
        Me.Panel3.Controls.Add(Me.BtnLeistungen)
        Dim lblCap26 As New System.Windows.Forms.Label() With {.Text = "Leistungen", .Location = New System.Drawing.Point(0, 28), .Size = New System.Drawing.Size(125, 18)}
        Me.Panel3.Controls.Add(lblCap26)
        Me.LbProjektLeistungen.Location = New System.Drawing.Point(130, 26)
        Me.LbProjektLeistungen.Size = New System.Drawing.Size(200, 20)
        Me.Panel3.Controls.Add(Me.LbProjektLeistungen)
        Me.Panel3.Location = New System.Drawing.Point(730, 148)
        Me.Panel3.Size = New System.Drawing.Size(350, 56)
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.BtnMitarbeiter.Text = "Mitarbeiter"
        Me.BtnMitarbeiter.Location = New System.Drawing.Point(130, 0)
        Me.BtnMitarbeiter.Size = New System.Drawing.Size(120, 23)
        Me.Panel4.Controls.Add(Me.BtnMitarbeiter)
        Dim lblCap27 As New System.Windows.Forms.Label() With {.Text = "Mitarbeiter", .Location = New System.Drawing.Point(0, 28), .Size = New System.Drawing.Size(125, 18)}
        Me.Panel4.Controls.Add(lblCap27)
        Me.LbProjektMitarbeiter.Location = New System.Drawing.Point(130, 26)
        Me.LbProjektMitarbeiter.Size = New System.Drawing.Size(200, 20)
        Me.Panel4.Controls.Add(Me.LbProjektMitarbeiter)
        Me.Panel4.Location = New System.Drawing.Point(730, 204)
        Me.Panel4.Size = New System.Drawing.Size(350, 56)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.BtnFirst1.Text = "|<"
        Me.BtnFirst1.Location = New System.Drawing.Point(730, 260)
        Me.BtnFirst1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.BtnPrev1.Text = "<"
        Me.BtnPrev1.Location = New System.Drawing.Point(825, 260)
        Me.BtnPrev1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.BtnNext1.Text = ">"
        Me.BtnNext1.Location = New System.Drawing.Point(920, 260)
        Me.BtnNext1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.BtnLast1.Text = ">|"
        Me.BtnLast1.Location = New System.Drawing.Point(1015, 260)
        Me.BtnLast1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.Location = New System.Drawing.Point(730, 290)
        Me.BtnNeu1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.BtnKopieren.Text = "&Kopieren"
        Me.BtnKopieren.Location = New System.Drawing.Point(825, 290)
        Me.BtnKopieren.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnKopieren)
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.Location = New System.Drawing.Point(920, 290)
        Me.BtnDelete1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.BtnClose1.Text = "S&chliessen"
        Me.BtnClose1.Location = New System.Drawing.Point(730, 320)
        Me.BtnClose1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage3.Text = "Gruppen"
        Me.TabPage3.AutoScroll = True
        Me.LblCode2.Text = "Code"
        Me.LblCode2.Location = New System.Drawing.Point(10, 12)
        Me.LblCode2.Size = New System.Drawing.Size(60, 18)
        Me.TabPage3.Controls.Add(Me.LblCode2)
        Me.TxtSucheCode.Location = New System.Drawing.Point(70, 10)
        Me.TxtSucheCode.Size = New System.Drawing.Size(100, 20)
        Me.TabPage3.Controls.Add(Me.TxtSucheCode)
        Me.BtnAlle2.Text = "Alle"
        Me.BtnAlle2.Location = New System.Drawing.Point(175, 9)
        Me.BtnAlle2.Size = New System.Drawing.Size(50, 23)
        Me.TabPage3.Controls.Add(Me.BtnAlle2)
        Me.BtnNeu2.Text = "&Neu"
        Me.BtnNeu2.Location = New System.Drawing.Point(235, 9)
        Me.BtnNeu2.Size = New System.Drawing.Size(70, 23)
        Me.TabPage3.Controls.Add(Me.BtnNeu2)
        Me.BtnChange2.Text = "&Ändern"
        Me.BtnChange2.Location = New System.Drawing.Point(310, 9)
        Me.BtnChange2.Size = New System.Drawing.Size(70, 23)
        Me.TabPage3.Controls.Add(Me.BtnChange2)
        Me.BtnDelete2.Text = "&Löschen"
        Me.BtnDelete2.Location = New System.Drawing.Point(385, 9)
        Me.BtnDelete2.Size = New System.Drawing.Size(70, 23)
        Me.TabPage3.Controls.Add(Me.BtnDelete2)
        Me.BtnClose2.Text = "S&chliessen"
        Me.BtnClose2.Location = New System.Drawing.Point(460, 9)
        Me.BtnClose2.Size = New System.Drawing.Size(80, 23)
        Me.TabPage3.Controls.Add(Me.BtnClose2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.ClientSize = New System.Drawing.Size(1100, 680)
        Me.Name = "FrmProjekte"
        Me.Text = "Projekte bearbeiten"
        Me.LblRabattLeistungen.Text = "Rabatt Leistungen %"
        Me.LblRabattRechnungen.Text = "Rabatt Rechnungen %"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
