Partial Class FrmMitarbeiter
    ' Plain layout of the declared controls: the form's designer code was missing.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabControl1.Name = "TabControl1"
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage1.Name = "TabPage1"
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.BtnAlle.Name = "BtnAlle"
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Name = "Label2"
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label3.Name = "Label3"
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4.Name = "Label4"
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label5.Name = "Label5"
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label6.Name = "Label6"
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage2.Name = "TabPage2"
        Me.BtnAdresse = New System.Windows.Forms.Button()
        Me.BtnAdresse.Name = "BtnAdresse"
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage3.Name = "TabPage3"
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnAlle2 = New System.Windows.Forms.Button()
        Me.BtnAlle2.Name = "BtnAlle2"
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblSollZeiten = New System.Windows.Forms.Label()
        Me.LblSollZeiten.Name = "LblSollZeiten"
        Me.LblCode2 = New System.Windows.Forms.Label()
        Me.LblCode2.Name = "LblCode2"
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Name = "Label1"
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.Name = "Panel1"
        Me.LblAdresse = New System.Windows.Forms.Label()
        Me.LblAdresse.Name = "LblAdresse"
        Me.BtnDeleteSI = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDeleteSI.Name = "BtnDeleteSI"
        Me.BtnNeuSI = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeuSI.Name = "BtnNeuSI"
        Me.CbMitarbeiterGesperrt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMitarbeiterGesperrt.Name = "CbMitarbeiterGesperrt"
        Me.BtnCopy2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnCopy2.Name = "BtnCopy2"
        Me.BtnClose2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnDelete2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete2.Name = "BtnDelete2"
        Me.BtnNeu2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu2.Name = "BtnNeu2"
        Me.BtnChange2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChange2.Name = "BtnChange2"
        Me.TxtCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtCode.Name = "TxtCode"
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label8.Name = "Label8"
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label7.Name = "Label7"
        Me.UmeAusDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeAusDat.Name = "UmeAusDat"
        Me.UmeEinDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeEinDat.Name = "UmeEinDat"
        Me.CbMitGespSollzeit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMitGespSollzeit.Name = "CbMitGespSollzeit"
        Me.LblDatumVisum1 = New System.Windows.Forms.Label()
        Me.LblDatumVisum1.Name = "LblDatumVisum1"
        Me.UmeDatumVisum1 = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeDatumVisum1.Name = "UmeDatumVisum1"
        Me.BtnNeuSIVJ = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeuSIVJ.Name = "BtnNeuSIVJ"
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label9.Name = "Label9"
        Me.CmbGJahr = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbGJahr.Name = "CmbGJahr"
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label10.Name = "Label10"
        Me.UnePersonalnummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UnePersonalnummer.Name = "UnePersonalnummer"
        Me.CbMonatslohn = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMonatslohn.Name = "CbMonatslohn"
        Me.CbStundenlohn = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbStundenlohn.Name = "CbStundenlohn"
        Me.BtnStdAnsaetze = New Infragistics.Win.Misc.UltraButton()
        Me.BtnStdAnsaetze.Name = "BtnStdAnsaetze"
        Me.BtnDrucken = New System.Windows.Forms.Button()
        Me.BtnDrucken.Name = "BtnDrucken"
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
        Me.TxtSucheKurzz = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheKurzz.Name = "TxtSucheKurzz"
        Me.TxtKurzzeichen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKurzzeichen.Name = "TxtKurzzeichen"
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.CmbAbteilung = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbAbteilung.Name = "CmbAbteilung"
        Me.TxtBemerkung4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung4.Name = "TxtBemerkung4"
        Me.TxtBemerkung3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung3.Name = "TxtBemerkung3"
        Me.TxtBemerkung2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung2.Name = "TxtBemerkung2"
        Me.TxtBemerkung1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung1.Name = "TxtBemerkung1"
        Me.TxtFunktion = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFunktion.Name = "TxtFunktion"
        Me.UneStundenAnsatz8 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz8.Name = "UneStundenAnsatz8"
        Me.UneStundenAnsatz7 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz7.Name = "UneStundenAnsatz7"
        Me.UneStundenAnsatz6 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz6.Name = "UneStundenAnsatz6"
        Me.UneStundenAnsatz5 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz5.Name = "UneStundenAnsatz5"
        Me.UneStundenAnsatz4 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz4.Name = "UneStundenAnsatz4"
        Me.UneStundenAnsatz3 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz3.Name = "UneStundenAnsatz3"
        Me.UneStundenAnsatz2 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz2.Name = "UneStundenAnsatz2"
        Me.UneStundenAnsatz1 = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneStundenAnsatz1.Name = "UneStundenAnsatz1"
        Me.BtnChangeSI = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChangeSI.Name = "BtnChangeSI"
        Me.SuspendLayout()
        Me.TabPage1.Text = "Übersicht"
        Me.TabPage1.AutoScroll = True
        Me.LblKurzz.Text = "Kurzzeichen"
        Me.LblKurzz.Location = New System.Drawing.Point(10, 12)
        Me.LblKurzz.Size = New System.Drawing.Size(90, 18)
        Me.TabPage1.Controls.Add(Me.LblKurzz)
        Me.TxtSucheKurzz.Location = New System.Drawing.Point(100, 10)
        Me.TxtSucheKurzz.Size = New System.Drawing.Size(100, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheKurzz)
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
        Me.DataGridMitarbeiter.Location = New System.Drawing.Point(10, 10)
        Me.DataGridMitarbeiter.Size = New System.Drawing.Size(800, 400)
        Me.TabPage1.Controls.Add(Me.DataGridMitarbeiter)
        Me.TabPage2.Text = "Detail"
        Me.TabPage2.AutoScroll = True
        Dim lblCap1 As New System.Windows.Forms.Label() With {.Text = "Kurzzeichen", .Location = New System.Drawing.Point(10, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap1)
        Me.TxtKurzzeichen.Location = New System.Drawing.Point(140, 10)
        Me.TxtKurzzeichen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtKurzzeichen)
        Dim lblCap2 As New System.Windows.Forms.Label() With {.Text = "Personalnummer", .Location = New System.Drawing.Point(10, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap2)
        Me.UnePersonalnummer.Location = New System.Drawing.Point(140, 36)
        Me.UnePersonalnummer.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UnePersonalnummer)
        Dim lblCap3 As New System.Windows.Forms.Label() With {.Text = "Funktion", .Location = New System.Drawing.Point(10, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap3)
        Me.TxtFunktion.Location = New System.Drawing.Point(140, 62)
        Me.TxtFunktion.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtFunktion)
        Dim lblCap4 As New System.Windows.Forms.Label() With {.Text = "Abteilung", .Location = New System.Drawing.Point(10, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap4)
        Me.CmbAbteilung.Location = New System.Drawing.Point(140, 88)
        Me.CmbAbteilung.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbAbteilung)
        Dim lblCap5 As New System.Windows.Forms.Label() With {.Text = "Eintritt", .Location = New System.Drawing.Point(10, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap5)
        Me.UmeEinDat.Location = New System.Drawing.Point(140, 114)
        Me.UmeEinDat.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeEinDat)
        Dim lblCap6 As New System.Windows.Forms.Label() With {.Text = "Austritt", .Location = New System.Drawing.Point(10, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap6)
        Me.UmeAusDat.Location = New System.Drawing.Point(140, 140)
        Me.UmeAusDat.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeAusDat)
        Me.LblDatumVisum1.Location = New System.Drawing.Point(10, 168)
        Me.LblDatumVisum1.Size = New System.Drawing.Size(125, 18)
        Me.UmeDatumVisum1.Location = New System.Drawing.Point(140, 166)
        Me.UmeDatumVisum1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LblDatumVisum1)
        Me.TabPage2.Controls.Add(Me.UmeDatumVisum1)
        Dim lblCap7 As New System.Windows.Forms.Label() With {.Text = "gesperrt", .Location = New System.Drawing.Point(10, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap7)
        Me.CbMitarbeiterGesperrt.Location = New System.Drawing.Point(140, 192)
        Me.CbMitarbeiterGesperrt.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbMitarbeiterGesperrt)
        Dim lblCap8 As New System.Windows.Forms.Label() With {.Text = "Stundenlohn", .Location = New System.Drawing.Point(10, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap8)
        Me.CbStundenlohn.Location = New System.Drawing.Point(140, 218)
        Me.CbStundenlohn.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbStundenlohn)
        Dim lblCap9 As New System.Windows.Forms.Label() With {.Text = "Monatslohn", .Location = New System.Drawing.Point(10, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap9)
        Me.CbMonatslohn.Location = New System.Drawing.Point(140, 244)
        Me.CbMonatslohn.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbMonatslohn)
        Dim lblCap10 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 1", .Location = New System.Drawing.Point(10, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap10)
        Me.TxtBemerkung1.Location = New System.Drawing.Point(140, 270)
        Me.TxtBemerkung1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung1)
        Dim lblCap11 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 2", .Location = New System.Drawing.Point(10, 298), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap11)
        Me.TxtBemerkung2.Location = New System.Drawing.Point(140, 296)
        Me.TxtBemerkung2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung2)
        Dim lblCap12 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 3", .Location = New System.Drawing.Point(10, 324), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap12)
        Me.TxtBemerkung3.Location = New System.Drawing.Point(140, 322)
        Me.TxtBemerkung3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung3)
        Dim lblCap13 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 4", .Location = New System.Drawing.Point(10, 350), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap13)
        Me.TxtBemerkung4.Location = New System.Drawing.Point(140, 348)
        Me.TxtBemerkung4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung4)
        Me.BtnAdresse.Text = "Adresse wählen"
        Me.BtnAdresse.Location = New System.Drawing.Point(140, 374)
        Me.BtnAdresse.Size = New System.Drawing.Size(120, 23)
        Me.TabPage2.Controls.Add(Me.BtnAdresse)
        Me.LblAdresse.Location = New System.Drawing.Point(10, 400)
        Me.LblAdresse.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LblAdresse)
        Dim lblCap14 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 1", .Location = New System.Drawing.Point(370, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap14)
        Me.UneStundenAnsatz1.Location = New System.Drawing.Point(500, 10)
        Me.UneStundenAnsatz1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz1)
        Dim lblCap15 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 2", .Location = New System.Drawing.Point(370, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap15)
        Me.UneStundenAnsatz2.Location = New System.Drawing.Point(500, 36)
        Me.UneStundenAnsatz2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz2)
        Dim lblCap16 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 3", .Location = New System.Drawing.Point(370, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap16)
        Me.UneStundenAnsatz3.Location = New System.Drawing.Point(500, 62)
        Me.UneStundenAnsatz3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz3)
        Dim lblCap17 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 4", .Location = New System.Drawing.Point(370, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap17)
        Me.UneStundenAnsatz4.Location = New System.Drawing.Point(500, 88)
        Me.UneStundenAnsatz4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz4)
        Dim lblCap18 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 5", .Location = New System.Drawing.Point(370, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap18)
        Me.UneStundenAnsatz5.Location = New System.Drawing.Point(500, 114)
        Me.UneStundenAnsatz5.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz5)
        Dim lblCap19 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 6", .Location = New System.Drawing.Point(370, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap19)
        Me.UneStundenAnsatz6.Location = New System.Drawing.Point(500, 140)
        Me.UneStundenAnsatz6.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz6)
        Dim lblCap20 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 7", .Location = New System.Drawing.Point(370, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap20)
        Me.UneStundenAnsatz7.Location = New System.Drawing.Point(500, 166)
        Me.UneStundenAnsatz7.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz7)
        Dim lblCap21 As New System.Windows.Forms.Label() With {.Text = "Stundenansatz 8", .Location = New System.Drawing.Point(370, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap21)
        Me.UneStundenAnsatz8.Location = New System.Drawing.Point(500, 192)
        Me.UneStundenAnsatz8.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UneStundenAnsatz8)
        Me.BtnStdAnsaetze.Text = "Stundenansätze"
        Me.BtnStdAnsaetze.Location = New System.Drawing.Point(500, 218)
        Me.BtnStdAnsaetze.Size = New System.Drawing.Size(120, 23)
        Me.TabPage2.Controls.Add(Me.BtnStdAnsaetze)
        Me.BtnFirst1.Text = "|<"
        Me.BtnFirst1.Location = New System.Drawing.Point(370, 244)
        Me.BtnFirst1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.BtnPrev1.Text = "<"
        Me.BtnPrev1.Location = New System.Drawing.Point(465, 244)
        Me.BtnPrev1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.BtnNext1.Text = ">"
        Me.BtnNext1.Location = New System.Drawing.Point(560, 244)
        Me.BtnNext1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.BtnLast1.Text = ">|"
        Me.BtnLast1.Location = New System.Drawing.Point(655, 244)
        Me.BtnLast1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.Location = New System.Drawing.Point(370, 274)
        Me.BtnNeu1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.Location = New System.Drawing.Point(465, 274)
        Me.BtnDelete1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.BtnClose1.Text = "S&chliessen"
        Me.BtnClose1.Location = New System.Drawing.Point(560, 274)
        Me.BtnClose1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Dim lblCap22 As New System.Windows.Forms.Label() With {.Text = "Geschäftsjahr", .Location = New System.Drawing.Point(730, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap22)
        Me.CmbGJahr.Location = New System.Drawing.Point(860, 10)
        Me.CmbGJahr.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbGJahr)
        Dim lblCap23 As New System.Windows.Forms.Label() With {.Text = "gesperrte Sollzeiten", .Location = New System.Drawing.Point(730, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap23)
        Me.CbMitGespSollzeit.Location = New System.Drawing.Point(860, 36)
        Me.CbMitGespSollzeit.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbMitGespSollzeit)
        Me.BtnNeuSI.Text = "&Neu"
        Me.BtnNeuSI.Location = New System.Drawing.Point(730, 62)
        Me.BtnNeuSI.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNeuSI)
        Me.BtnChangeSI.Text = "&Ändern"
        Me.BtnChangeSI.Location = New System.Drawing.Point(825, 62)
        Me.BtnChangeSI.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnChangeSI)
        Me.BtnDeleteSI.Text = "&Löschen"
        Me.BtnDeleteSI.Location = New System.Drawing.Point(920, 62)
        Me.BtnDeleteSI.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnDeleteSI)
        Me.BtnNeuSIVJ.Text = "Neues Jahr aus Vorjahr"
        Me.BtnNeuSIVJ.Location = New System.Drawing.Point(730, 92)
        Me.BtnNeuSIVJ.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNeuSIVJ)
        Me.LblSollZeiten.Location = New System.Drawing.Point(730, 122)
        Me.LblSollZeiten.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LblSollZeiten)
        Me.DataGridSollIst.Location = New System.Drawing.Point(730, 148)
        Me.DataGridSollIst.Size = New System.Drawing.Size(340, 250)
        Me.TabPage2.Controls.Add(Me.DataGridSollIst)
        Me.TabPage3.Text = "Sollzeiten"
        Me.TabPage3.AutoScroll = True
        Me.LblCode2.Text = "Code"
        Me.LblCode2.Location = New System.Drawing.Point(10, 12)
        Me.LblCode2.Size = New System.Drawing.Size(60, 18)
        Me.TabPage3.Controls.Add(Me.LblCode2)
        Me.TxtCode.Location = New System.Drawing.Point(70, 10)
        Me.TxtCode.Size = New System.Drawing.Size(100, 20)
        Me.TabPage3.Controls.Add(Me.TxtCode)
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
        Me.BtnCopy2.Text = "&Kopieren"
        Me.BtnCopy2.Location = New System.Drawing.Point(385, 9)
        Me.BtnCopy2.Size = New System.Drawing.Size(70, 23)
        Me.TabPage3.Controls.Add(Me.BtnCopy2)
        Me.BtnDelete2.Text = "&Löschen"
        Me.BtnDelete2.Location = New System.Drawing.Point(460, 9)
        Me.BtnDelete2.Size = New System.Drawing.Size(70, 23)
        Me.TabPage3.Controls.Add(Me.BtnDelete2)
        Me.BtnClose2.Text = "S&chliessen"
        Me.BtnClose2.Location = New System.Drawing.Point(535, 9)
        Me.BtnClose2.Size = New System.Drawing.Size(80, 23)
        Me.TabPage3.Controls.Add(Me.BtnClose2)
        Me.DataGridSollZeit.Location = New System.Drawing.Point(10, 10)
        Me.DataGridSollZeit.Size = New System.Drawing.Size(800, 400)
        Me.TabPage3.Controls.Add(Me.DataGridSollZeit)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.ClientSize = New System.Drawing.Size(1100, 640)
        Me.Name = "FrmMitarbeiter"
        Me.Text = "Mitarbeiter bearbeiten"
        Me.LblDatumVisum1.Text = "Visum bis"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
