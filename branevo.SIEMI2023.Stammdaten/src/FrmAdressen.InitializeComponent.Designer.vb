Partial Class FrmAdressen
    ' Plain layout of the declared controls: the form's designer code was missing.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TxtPLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPLZ.Name = "TxtPLZ"
        Me.TxtLand = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtLand.Name = "TxtLand"
        Me.TxtPostfach = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPostfach.Name = "TxtPostfach"
        Me.TxtStrasse = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtStrasse.Name = "TxtStrasse"
        Me.TxtZusatz2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusatz2.Name = "TxtZusatz2"
        Me.TxtZusatz1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusatz1.Name = "TxtZusatz1"
        Me.TxtVorName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtVorName.Name = "TxtVorName"
        Me.TxtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtName.Name = "TxtName"
        Me.TxtAnrede = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtAnrede.Name = "TxtAnrede"
        Me.TxtSuchschluessel = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSuchschluessel.Name = "TxtSuchschluessel"
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label41.Name = "Label41"
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label42.Name = "Label42"
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label40.Name = "Label40"
        Me.UmeAHVN = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.UmeAHVN.Name = "UmeAHVN"
        Me.UmeAHV = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.UmeAHV.Name = "UmeAHV"
        Me.UmeAHVFN = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.UmeAHVFN.Name = "UmeAHVFN"
        Me.UmeAHVF = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        Me.UmeAHVF.Name = "UmeAHVF"
        Me.LbSTE = New System.Windows.Forms.Label()
        Me.LbSTE.Name = "LbSTE"
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel4.Name = "Panel4"
        Me.LbAdressgruppen = New System.Windows.Forms.ListBox()
        Me.LbAdressgruppen.Name = "LbAdressgruppen"
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label36.Name = "Label36"
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label33.Name = "Label33"
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label32.Name = "Label32"
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label7.Name = "Label7"
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label8.Name = "Label8"
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label9.Name = "Label9"
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label10.Name = "Label10"
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label11.Name = "Label11"
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label13.Name = "Label13"
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label26.Name = "Label26"
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label27.Name = "Label27"
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label28.Name = "Label28"
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label29.Name = "Label29"
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label30.Name = "Label30"
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label35.Name = "Label35"
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label18.Name = "Label18"
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label19.Name = "Label19"
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label20.Name = "Label20"
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label21.Name = "Label21"
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label22.Name = "Label22"
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label23.Name = "Label23"
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label24.Name = "Label24"
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label25.Name = "Label25"
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label17.Name = "Label17"
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label16.Name = "Label16"
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label15.Name = "Label15"
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label6.Name = "Label6"
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label5.Name = "Label5"
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4.Name = "Label4"
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label12.Name = "Label12"
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label14.Name = "Label14"
        Me.BtnDrucken = New System.Windows.Forms.Button()
        Me.BtnDrucken.Name = "BtnDrucken"
        Me.BtnCopy = New System.Windows.Forms.Button()
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnProBearbeiten = New System.Windows.Forms.Button()
        Me.BtnProBearbeiten.Name = "BtnProBearbeiten"
        Me.BtnProErstellen = New System.Windows.Forms.Button()
        Me.BtnProErstellen.Name = "BtnProErstellen"
        Me.BtnHomepage = New System.Windows.Forms.Button()
        Me.BtnHomepage.Name = "BtnHomepage"
        Me.BtnEmail4 = New System.Windows.Forms.Button()
        Me.BtnEmail4.Name = "BtnEmail4"
        Me.BtnEmail3 = New System.Windows.Forms.Button()
        Me.BtnEmail3.Name = "BtnEmail3"
        Me.BtnEmail2 = New System.Windows.Forms.Button()
        Me.BtnEmail2.Name = "BtnEmail2"
        Me.BtnEmail1 = New System.Windows.Forms.Button()
        Me.BtnEmail1.Name = "BtnEmail1"
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnAdresse = New System.Windows.Forms.Button()
        Me.BtnAdresse.Name = "BtnAdresse"
        Me.TxtHausnummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtHausnummer.Name = "TxtHausnummer"
        Me.CmbCode5 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbCode5.Name = "CmbCode5"
        Me.BtnNext3 = New System.Windows.Forms.Button()
        Me.BtnNext3.Name = "BtnNext3"
        Me.LblCode3 = New System.Windows.Forms.Label()
        Me.LblCode3.Name = "LblCode3"
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage6.Name = "TabPage6"
        Me.BtnAlle6 = New System.Windows.Forms.Button()
        Me.BtnAlle6.Name = "BtnAlle6"
        Me.LblCode6 = New System.Windows.Forms.Label()
        Me.LblCode6.Name = "LblCode6"
        Me.BtnFirst5 = New System.Windows.Forms.Button()
        Me.BtnFirst5.Name = "BtnFirst5"
        Me.BtnPrev5 = New System.Windows.Forms.Button()
        Me.BtnPrev5.Name = "BtnPrev5"
        Me.BtnNext5 = New System.Windows.Forms.Button()
        Me.BtnNext5.Name = "BtnNext5"
        Me.LblSuchschluessel5 = New System.Windows.Forms.Label()
        Me.LblSuchschluessel5.Name = "LblSuchschluessel5"
        Me.LblSuch5 = New System.Windows.Forms.Label()
        Me.LblSuch5.Name = "LblSuch5"
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label34.Name = "Label34"
        Me.LblCode5 = New System.Windows.Forms.Label()
        Me.LblCode5.Name = "LblCode5"
        Me.BtnAdresse5 = New System.Windows.Forms.Button()
        Me.BtnAdresse5.Name = "BtnAdresse5"
        Me.BtnLast5 = New System.Windows.Forms.Button()
        Me.BtnLast5.Name = "BtnLast5"
        Me.BtnWord = New System.Windows.Forms.Button()
        Me.BtnWord.Name = "BtnWord"
        Me.BtnExcel = New System.Windows.Forms.Button()
        Me.BtnExcel.Name = "BtnExcel"
        Me.BtnText = New System.Windows.Forms.Button()
        Me.BtnText.Name = "BtnText"
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnDelSucheBem = New System.Windows.Forms.Button()
        Me.BtnDelSucheBem.Name = "BtnDelSucheBem"
        Me.Panel3UAdr = New System.Windows.Forms.Panel()
        Me.Panel3UAdr.Name = "Panel3UAdr"
        Me.LbAdresse = New System.Windows.Forms.Label()
        Me.LbAdresse.Name = "LbAdresse"
        Me.LblSuchschluesselSuche = New System.Windows.Forms.Label()
        Me.LblSuchschluesselSuche.Name = "LblSuchschluesselSuche"
        Me.LblSuchBem = New System.Windows.Forms.Label()
        Me.LblSuchBem.Name = "LblSuchBem"
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label38.Name = "Label38"
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label39.Name = "Label39"
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnProjekte = New System.Windows.Forms.Button()
        Me.BtnProjekte.Name = "BtnProjekte"
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose.Name = "BtnClose"
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel.Name = "BtnDel"
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK.Name = "BtnOK"
        Me.TxtSucheOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheOrt.Name = "TxtSucheOrt"
        Me.TxtSuchePLZ = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSuchePLZ.Name = "TxtSuchePLZ"
        Me.TxtSucheSuchschluessel = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheSuchschluessel.Name = "TxtSucheSuchschluessel"
        Me.CboUAdressen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CboUAdressen.Name = "CboUAdressen"
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.BtnClose2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnDelete2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete2.Name = "BtnDelete2"
        Me.BtnSpeichern2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern2.Name = "BtnSpeichern2"
        Me.TxtZusN11 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN11.Name = "TxtZusN11"
        Me.TxtZus11 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus11.Name = "TxtZus11"
        Me.TxtZusN10 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN10.Name = "TxtZusN10"
        Me.TxtZus10 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus10.Name = "TxtZus10"
        Me.TxtBemerkung4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung4.Name = "TxtBemerkung4"
        Me.TxtBemerkung3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung3.Name = "TxtBemerkung3"
        Me.TxtBemerkung2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung2.Name = "TxtBemerkung2"
        Me.TxtBemerkung1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung1.Name = "TxtBemerkung1"
        Me.TxtFAdressId = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFAdressId.Name = "TxtFAdressId"
        Me.TxtTel4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel4.Name = "TxtTel4"
        Me.TxtTel4B = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel4B.Name = "TxtTel4B"
        Me.TxtTel3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel3.Name = "TxtTel3"
        Me.TxtTel3B = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel3B.Name = "TxtTel3B"
        Me.TxtTel2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel2.Name = "TxtTel2"
        Me.TxtTel2B = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel2B.Name = "TxtTel2B"
        Me.TxtTel1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel1.Name = "TxtTel1"
        Me.TxtTel1B = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtTel1B.Name = "TxtTel1B"
        Me.TxtHomepage = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtHomepage.Name = "TxtHomepage"
        Me.TxtEmail4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtEmail4.Name = "TxtEmail4"
        Me.TxtEmail3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtEmail3.Name = "TxtEmail3"
        Me.TxtEmail2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtEmail2.Name = "TxtEmail2"
        Me.TxtEmail1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtEmail1.Name = "TxtEmail1"
        Me.TxtKurzadresse = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtKurzadresse.Name = "TxtKurzadresse"
        Me.TxtBriefanrede2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBriefanrede2.Name = "TxtBriefanrede2"
        Me.TxtBriefanrede1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBriefanrede1.Name = "TxtBriefanrede1"
        Me.TxtOrt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtOrt.Name = "TxtOrt"
        Me.TxtZusN9 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN9.Name = "TxtZusN9"
        Me.TxtZus9 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus9.Name = "TxtZus9"
        Me.TxtZusN8 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN8.Name = "TxtZusN8"
        Me.TxtZus8 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus8.Name = "TxtZus8"
        Me.TxtZusN7 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN7.Name = "TxtZusN7"
        Me.TxtZus7 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus7.Name = "TxtZus7"
        Me.TxtZusN6 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN6.Name = "TxtZusN6"
        Me.TxtZus6 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus6.Name = "TxtZus6"
        Me.TxtZusN5 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN5.Name = "TxtZusN5"
        Me.TxtZus5 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus5.Name = "TxtZus5"
        Me.TxtZusN4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN4.Name = "TxtZusN4"
        Me.TxtZus4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus4.Name = "TxtZus4"
        Me.TxtZusN3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN3.Name = "TxtZusN3"
        Me.TxtZus3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus3.Name = "TxtZus3"
        Me.TxtZusN2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN2.Name = "TxtZusN2"
        Me.TxtZus2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus2.Name = "TxtZus2"
        Me.TxtZusN1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN1.Name = "TxtZusN1"
        Me.TxtZus1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus1.Name = "TxtZus1"
        Me.BtnZusatzfelderDefinieren = New Infragistics.Win.Misc.UltraButton()
        Me.BtnZusatzfelderDefinieren.Name = "BtnZusatzfelderDefinieren"
        Me.TxtZusN14 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN14.Name = "TxtZusN14"
        Me.TxtZus14 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus14.Name = "TxtZus14"
        Me.TxtZusN13 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN13.Name = "TxtZusN13"
        Me.TxtZus13 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus13.Name = "TxtZus13"
        Me.TxtZusN12 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN12.Name = "TxtZusN12"
        Me.TxtZus12 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus12.Name = "TxtZus12"
        Me.TxtZusN20 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN20.Name = "TxtZusN20"
        Me.TxtZus20 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus20.Name = "TxtZus20"
        Me.TxtZusN19 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN19.Name = "TxtZusN19"
        Me.TxtZus19 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus19.Name = "TxtZus19"
        Me.TxtZusN18 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN18.Name = "TxtZusN18"
        Me.TxtZus18 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus18.Name = "TxtZus18"
        Me.TxtZusN17 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN17.Name = "TxtZusN17"
        Me.TxtZus17 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus17.Name = "TxtZus17"
        Me.TxtZusN16 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN16.Name = "TxtZusN16"
        Me.TxtZus16 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus16.Name = "TxtZus16"
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabControl1.Name = "TabControl1"
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Name = "Label2"
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label3.Name = "Label3"
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.BtnAlle.Name = "BtnAlle"
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage3.Name = "TabPage3"
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label37.Name = "Label37"
        Me.LblZusatz1 = New System.Windows.Forms.Label()
        Me.LblZusatz1.Name = "LblZusatz1"
        Me.LblZusatz2 = New System.Windows.Forms.Label()
        Me.LblZusatz2.Name = "LblZusatz2"
        Me.LblZusatz3 = New System.Windows.Forms.Label()
        Me.LblZusatz3.Name = "LblZusatz3"
        Me.LblZusatz4 = New System.Windows.Forms.Label()
        Me.LblZusatz4.Name = "LblZusatz4"
        Me.LblZusatz5 = New System.Windows.Forms.Label()
        Me.LblZusatz5.Name = "LblZusatz5"
        Me.LblZusatz6 = New System.Windows.Forms.Label()
        Me.LblZusatz6.Name = "LblZusatz6"
        Me.LblZusatz7 = New System.Windows.Forms.Label()
        Me.LblZusatz7.Name = "LblZusatz7"
        Me.LblZusatz8 = New System.Windows.Forms.Label()
        Me.LblZusatz8.Name = "LblZusatz8"
        Me.LblZusatz9 = New System.Windows.Forms.Label()
        Me.LblZusatz9.Name = "LblZusatz9"
        Me.LblZusatz10 = New System.Windows.Forms.Label()
        Me.LblZusatz10.Name = "LblZusatz10"
        Me.LblZusatz20 = New System.Windows.Forms.Label()
        Me.LblZusatz20.Name = "LblZusatz20"
        Me.LblZusatz19 = New System.Windows.Forms.Label()
        Me.LblZusatz19.Name = "LblZusatz19"
        Me.LblZusatz18 = New System.Windows.Forms.Label()
        Me.LblZusatz18.Name = "LblZusatz18"
        Me.LblZusatz17 = New System.Windows.Forms.Label()
        Me.LblZusatz17.Name = "LblZusatz17"
        Me.LblZusatz16 = New System.Windows.Forms.Label()
        Me.LblZusatz16.Name = "LblZusatz16"
        Me.LblZusatz15 = New System.Windows.Forms.Label()
        Me.LblZusatz15.Name = "LblZusatz15"
        Me.LblZusatz14 = New System.Windows.Forms.Label()
        Me.LblZusatz14.Name = "LblZusatz14"
        Me.LblZusatz13 = New System.Windows.Forms.Label()
        Me.LblZusatz13.Name = "LblZusatz13"
        Me.LblZusatz12 = New System.Windows.Forms.Label()
        Me.LblZusatz12.Name = "LblZusatz12"
        Me.LblZusatz11 = New System.Windows.Forms.Label()
        Me.LblZusatz11.Name = "LblZusatz11"
        Me.LblSuchschluessel2 = New System.Windows.Forms.Label()
        Me.LblSuchschluessel2.Name = "LblSuchschluessel2"
        Me.BtnLast2 = New System.Windows.Forms.Button()
        Me.BtnLast2.Name = "BtnLast2"
        Me.BtnFirst2 = New System.Windows.Forms.Button()
        Me.BtnFirst2.Name = "BtnFirst2"
        Me.BtnPrev2 = New System.Windows.Forms.Button()
        Me.BtnPrev2.Name = "BtnPrev2"
        Me.BtnNext2 = New System.Windows.Forms.Button()
        Me.BtnNext2.Name = "BtnNext2"
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label59.Name = "Label59"
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.Name = "Panel1"
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.Name = "Panel2"
        Me.Lv1 = New System.Windows.Forms.ListView()
        Me.Lv1.Name = "Lv1"
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Splitter1.Name = "Splitter1"
        Me.ExpTree1 = New ExpTreeLib.ExpTree()
        Me.ExpTree1.Name = "ExpTree1"
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderSize = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderType = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderModifyDate = New System.Windows.Forms.ColumnHeader()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage1.Name = "TabPage1"
        Me.LblSuchSchl = New System.Windows.Forms.Label()
        Me.LblSuchSchl.Name = "LblSuchSchl"
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage4.Name = "TabPage4"
        Me.LblSuchschluessel4 = New System.Windows.Forms.Label()
        Me.LblSuchschluessel4.Name = "LblSuchschluessel4"
        Me.BtnLast4 = New System.Windows.Forms.Button()
        Me.BtnLast4.Name = "BtnLast4"
        Me.BtnFirst4 = New System.Windows.Forms.Button()
        Me.BtnFirst4.Name = "BtnFirst4"
        Me.BtnPrev4 = New System.Windows.Forms.Button()
        Me.BtnPrev4.Name = "BtnPrev4"
        Me.BtnNext4 = New System.Windows.Forms.Button()
        Me.BtnNext4.Name = "BtnNext4"
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Name = "Label1"
        Me.LblSuchschluessel3 = New System.Windows.Forms.Label()
        Me.LblSuchschluessel3.Name = "LblSuchschluessel3"
        Me.BtnLast3 = New System.Windows.Forms.Button()
        Me.BtnLast3.Name = "BtnLast3"
        Me.BtnFirst3 = New System.Windows.Forms.Button()
        Me.BtnFirst3.Name = "BtnFirst3"
        Me.BtnPrev3 = New System.Windows.Forms.Button()
        Me.BtnPrev3.Name = "BtnPrev3"
        Me.TxtZusN15 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZusN15.Name = "TxtZusN15"
        Me.TxtZus15 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtZus15.Name = "TxtZus15"
        Me.TxtSuchBem = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSuchBem.Name = "TxtSuchBem"
        Me.BtnClose3 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose3.Name = "BtnClose3"
        Me.BtnDelete3 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete3.Name = "BtnDelete3"
        Me.BtnSpeichern3 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnSpeichern3.Name = "BtnSpeichern3"
        Me.TxtBemerkungSuche = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkungSuche.Name = "TxtBemerkungSuche"
        Me.TxtBemerkung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtBemerkung.Name = "TxtBemerkung"
        Me.BtnNeu4 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu4.Name = "BtnNeu4"
        Me.TxtOrdner = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.BtnDelDatei = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelDatei.Name = "BtnDelDatei"
        Me.BtnClose4 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose4.Name = "BtnClose4"
        Me.BtnDelete4 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete4.Name = "BtnDelete4"
        Me.TxtPfadDokumente = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtPfadDokumente.Name = "TxtPfadDokumente"
        Me.Cb1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Cb1.Name = "Cb1"
        Me.BtnClose6 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose6.Name = "BtnClose6"
        Me.BtnDelete6 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete6.Name = "BtnDelete6"
        Me.BtnNeu6 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu6.Name = "BtnNeu6"
        Me.BtnChange6 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChange6.Name = "BtnChange6"
        Me.TxtSucheText = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheText.Name = "TxtSucheText"
        Me.TxtSucheCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheCode.Name = "TxtSucheCode"
        Me.BtnClose5 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnClose5.Name = "BtnClose5"
        Me.BtnDelete5 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete5.Name = "BtnDelete5"
        Me.BtnNeu5 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu5.Name = "BtnNeu5"
        Me.BtnChange5 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnChange5.Name = "BtnChange5"
        Me.CbMitGesp = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMitGesp.Name = "CbMitGesp"
        Me.ColumnHeaderTitel = New System.Windows.Forms.ColumnHeader()
        Me.DsAdressen1 = New dsAdressen()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button1.Name = "Button1"
        Me.UltraPanelPreiview = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraPanelPreiview.Name = "UltraPanelPreiview"
        Me.UlKeinDokument = New Infragistics.Win.Misc.UltraLabel()
        Me.UlKeinDokument.Name = "UlKeinDokument"
        Me.UltraPictureBoxPreview = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBoxPreview.Name = "UltraPictureBoxPreview"
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label45.Name = "Label45"
        Me.CbVorschau = New System.Windows.Forms.CheckBox()
        Me.CbVorschau.Name = "CbVorschau"
        Me.UltraTrackBarPreview = New Infragistics.Win.UltraWinEditors.UltraTrackBar()
        Me.UltraTrackBarPreview.Name = "UltraTrackBarPreview"
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label46.Name = "Label46"
        Me.UcSeite = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UcSeite.Name = "UcSeite"
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label48.Name = "Label48"
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label47.Name = "Label47"
        Me.TxtSucheEmail = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheEmail.Name = "TxtSucheEmail"
        Me.TxtSucheTel = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheTel.Name = "TxtSucheTel"
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label49.Name = "Label49"
        Me.TxtSucheDiv = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtSucheDiv.Name = "TxtSucheDiv"
        Me.BtnAnhang = New System.Windows.Forms.Button()
        Me.BtnAnhang.Name = "BtnAnhang"
        Me.BtnDateiEinfuegen = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDateiEinfuegen.Name = "BtnDateiEinfuegen"
        Me.BtnDateiKopieren = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDateiKopieren.Name = "BtnDateiKopieren"
        Me.CmnuDateien = New System.Windows.Forms.ContextMenuStrip()
        Me.CmnuDateien.Name = "CmnuDateien"
        Me.KopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KopierenToolStripMenuItem.Name = "KopierenToolStripMenuItem"
        Me.EinfuegenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinfuegenToolStripMenuItem.Name = "EinfuegenToolStripMenuItem"
        Me.LoeschenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoeschenToolStripMenuItem1.Name = "LoeschenToolStripMenuItem1"
        Me.BtnVerzeichnis = New System.Windows.Forms.Button()
        Me.BtnVerzeichnis.Name = "BtnVerzeichnis"
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage2.Name = "TabPage2"
        Me.Btnblueoffice = New System.Windows.Forms.Button()
        Me.Btnblueoffice.Name = "Btnblueoffice"
        Me.PanelWeitereInfos = New System.Windows.Forms.Panel()
        Me.PanelWeitereInfos.Name = "PanelWeitereInfos"
        Me.LbWeitereInfos = New System.Windows.Forms.ListBox()
        Me.LbWeitereInfos.Name = "LbWeitereInfos"
        Me.BtnTel4 = New System.Windows.Forms.Button()
        Me.BtnTel4.Name = "BtnTel4"
        Me.BtnTel3 = New System.Windows.Forms.Button()
        Me.BtnTel3.Name = "BtnTel3"
        Me.BtnTel2 = New System.Windows.Forms.Button()
        Me.BtnTel2.Name = "BtnTel2"
        Me.BtnTel1 = New System.Windows.Forms.Button()
        Me.BtnTel1.Name = "BtnTel1"
        Me.BtnCopy2 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnCopy2.Name = "BtnCopy2"
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label51.Name = "Label51"
        Me.TxtUpdatedBy = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtUpdatedBy.Name = "TxtUpdatedBy"
        Me.UmeUpdatedDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeUpdatedDate.Name = "UmeUpdatedDate"
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label50.Name = "Label50"
        Me.BtnvCard = New System.Windows.Forms.Button()
        Me.BtnvCard.Name = "BtnvCard"
        Me.CbAdresseGesperrt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbAdresseGesperrt.Name = "CbAdresseGesperrt"
        Me.LbUID = New System.Windows.Forms.Label()
        Me.LbUID.Name = "LbUID"
        Me.TxtUID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtUID.Name = "TxtUID"
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label44.Name = "Label44"
        Me.UmeGebDatF = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeGebDatF.Name = "UmeGebDatF"
        Me.UmeGebDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UmeGebDat.Name = "UmeGebDat"
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label43.Name = "Label43"
        Me.BtnAnsprechpersonen = New System.Windows.Forms.Button()
        Me.BtnAnsprechpersonen.Name = "BtnAnsprechpersonen"
        Me.TxtFVorname = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFVorname.Name = "TxtFVorname"
        Me.TxtFName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TxtFName.Name = "TxtFName"
        Me.CbAnschrift = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbAnschrift.Name = "CbAnschrift"
        Me.CmbSprache = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbSprache.Name = "CmbSprache"
        Me.KnopfSesamAdr = New System.Windows.Forms.Button()
        Me.KnopfSesamAdr.Name = "KnopfSesamAdr"
        Me.SuspendLayout()
        InitializeComponentPart4()
        Me.TabPage1.Text = "Übersicht"
        Me.TabPage1.AutoScroll = True
        Me.LblSuchSchl.Text = "Suchschlüssel"
        Me.LblSuchSchl.Location = New System.Drawing.Point(10, 12)
        Me.LblSuchSchl.Size = New System.Drawing.Size(80, 18)
        Me.TabPage1.Controls.Add(Me.LblSuchSchl)
        Me.TxtSucheSuchschluessel.Location = New System.Drawing.Point(90, 10)
        Me.TxtSucheSuchschluessel.Size = New System.Drawing.Size(110, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheSuchschluessel)
        Me.Label2.Text = "PLZ"
        Me.Label2.Location = New System.Drawing.Point(205, 12)
        Me.Label2.Size = New System.Drawing.Size(30, 18)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TxtSuchePLZ.Location = New System.Drawing.Point(235, 10)
        Me.TxtSuchePLZ.Size = New System.Drawing.Size(60, 20)
        Me.TabPage1.Controls.Add(Me.TxtSuchePLZ)
        Me.Label3.Text = "Ort"
        Me.Label3.Location = New System.Drawing.Point(300, 12)
        Me.Label3.Size = New System.Drawing.Size(30, 18)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TxtSucheOrt.Location = New System.Drawing.Point(330, 10)
        Me.TxtSucheOrt.Size = New System.Drawing.Size(110, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheOrt)
        Me.Label47.Text = "Tel."
        Me.Label47.Location = New System.Drawing.Point(445, 12)
        Me.Label47.Size = New System.Drawing.Size(30, 18)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TxtSucheTel.Location = New System.Drawing.Point(475, 10)
        Me.TxtSucheTel.Size = New System.Drawing.Size(100, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheTel)
        Me.Label48.Text = "E-Mail"
        Me.Label48.Location = New System.Drawing.Point(580, 12)
        Me.Label48.Size = New System.Drawing.Size(40, 18)
        Me.TabPage1.Controls.Add(Me.Label48)
        Me.TxtSucheEmail.Location = New System.Drawing.Point(620, 10)
        Me.TxtSucheEmail.Size = New System.Drawing.Size(120, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheEmail)
        Me.Label49.Text = "Diverses"
        Me.Label49.Location = New System.Drawing.Point(745, 12)
        Me.Label49.Size = New System.Drawing.Size(50, 18)
        Me.TabPage1.Controls.Add(Me.Label49)
        Me.TxtSucheDiv.Location = New System.Drawing.Point(795, 10)
        Me.TxtSucheDiv.Size = New System.Drawing.Size(120, 20)
        Me.TabPage1.Controls.Add(Me.TxtSucheDiv)
        Me.BtnAlle.Text = "Alle"
        Me.BtnAlle.Location = New System.Drawing.Point(920, 9)
        Me.BtnAlle.Size = New System.Drawing.Size(50, 23)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.CbMitGesp.Text = "gesperrte anzeigen"
        Me.CbMitGesp.Location = New System.Drawing.Point(10, 40)
        Me.CbMitGesp.Size = New System.Drawing.Size(180, 20)
        Me.TabPage1.Controls.Add(Me.CbMitGesp)
        Me.CboUAdressen.Text = "Unteradressen anzeigen"
        Me.CboUAdressen.Location = New System.Drawing.Point(195, 40)
        Me.CboUAdressen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage1.Controls.Add(Me.CboUAdressen)
        Me.BtnOK.Text = "&Bearbeiten"
        Me.BtnOK.Location = New System.Drawing.Point(400, 38)
        Me.BtnOK.Size = New System.Drawing.Size(80, 23)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.Location = New System.Drawing.Point(485, 38)
        Me.BtnNeu.Size = New System.Drawing.Size(70, 23)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.Location = New System.Drawing.Point(560, 38)
        Me.BtnDel.Size = New System.Drawing.Size(70, 23)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.BtnProjekte.Text = "&Projekte"
        Me.BtnProjekte.Location = New System.Drawing.Point(635, 38)
        Me.BtnProjekte.Size = New System.Drawing.Size(80, 23)
        Me.TabPage1.Controls.Add(Me.BtnProjekte)
        Me.BtnClose.Text = "S&chliessen"
        Me.BtnClose.Location = New System.Drawing.Point(720, 38)
        Me.BtnClose.Size = New System.Drawing.Size(80, 23)
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage2.Text = "Detail"
        Me.TabPage2.AutoScroll = True
        Dim lblCap1 As New System.Windows.Forms.Label() With {.Text = "Suchschlüssel", .Location = New System.Drawing.Point(10, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap1)
        Me.TxtSuchschluessel.Location = New System.Drawing.Point(140, 10)
        Me.TxtSuchschluessel.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtSuchschluessel)
        Dim lblCap2 As New System.Windows.Forms.Label() With {.Text = "Anrede", .Location = New System.Drawing.Point(10, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap2)
        Me.TxtAnrede.Location = New System.Drawing.Point(140, 36)
        Me.TxtAnrede.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtAnrede)
        Dim lblCap3 As New System.Windows.Forms.Label() With {.Text = "Name", .Location = New System.Drawing.Point(10, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap3)
        Me.TxtName.Location = New System.Drawing.Point(140, 62)
        Me.TxtName.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtName)
        Dim lblCap4 As New System.Windows.Forms.Label() With {.Text = "Vorname", .Location = New System.Drawing.Point(10, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap4)
        Me.TxtVorName.Location = New System.Drawing.Point(140, 88)
        Me.TxtVorName.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtVorName)
        Dim lblCap5 As New System.Windows.Forms.Label() With {.Text = "Zusatz 1", .Location = New System.Drawing.Point(10, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap5)
        Me.TxtZusatz1.Location = New System.Drawing.Point(140, 114)
        Me.TxtZusatz1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtZusatz1)
        Dim lblCap6 As New System.Windows.Forms.Label() With {.Text = "Zusatz 2", .Location = New System.Drawing.Point(10, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap6)
        Me.TxtZusatz2.Location = New System.Drawing.Point(140, 140)
        Me.TxtZusatz2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtZusatz2)
        Dim lblCap7 As New System.Windows.Forms.Label() With {.Text = "Strasse", .Location = New System.Drawing.Point(10, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap7)
        Me.TxtStrasse.Location = New System.Drawing.Point(140, 166)
        Me.TxtStrasse.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtStrasse)
        Dim lblCap8 As New System.Windows.Forms.Label() With {.Text = "Hausnummer", .Location = New System.Drawing.Point(10, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap8)
        Me.TxtHausnummer.Location = New System.Drawing.Point(140, 192)
        Me.TxtHausnummer.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtHausnummer)
        Dim lblCap9 As New System.Windows.Forms.Label() With {.Text = "Postfach", .Location = New System.Drawing.Point(10, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap9)
        Me.TxtPostfach.Location = New System.Drawing.Point(140, 218)
        Me.TxtPostfach.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtPostfach)
        Dim lblCap10 As New System.Windows.Forms.Label() With {.Text = "Land", .Location = New System.Drawing.Point(10, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap10)
        Me.TxtLand.Location = New System.Drawing.Point(140, 244)
        Me.TxtLand.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtLand)
        Dim lblCap11 As New System.Windows.Forms.Label() With {.Text = "PLZ", .Location = New System.Drawing.Point(10, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap11)
        Me.TxtPLZ.Location = New System.Drawing.Point(140, 270)
        Me.TxtPLZ.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtPLZ)
        Dim lblCap12 As New System.Windows.Forms.Label() With {.Text = "Ort", .Location = New System.Drawing.Point(10, 298), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap12)
        Me.TxtOrt.Location = New System.Drawing.Point(140, 296)
        Me.TxtOrt.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtOrt)
        Dim lblCap13 As New System.Windows.Forms.Label() With {.Text = "Sprache", .Location = New System.Drawing.Point(10, 324), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap13)
        Me.CmbSprache.Location = New System.Drawing.Point(140, 322)
        Me.CmbSprache.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CmbSprache)
        Dim lblCap14 As New System.Windows.Forms.Label() With {.Text = "Briefanrede 1", .Location = New System.Drawing.Point(10, 350), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap14)
        Me.TxtBriefanrede1.Location = New System.Drawing.Point(140, 348)
        Me.TxtBriefanrede1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBriefanrede1)
        Dim lblCap15 As New System.Windows.Forms.Label() With {.Text = "Briefanrede 2", .Location = New System.Drawing.Point(10, 376), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap15)
        Me.TxtBriefanrede2.Location = New System.Drawing.Point(140, 374)
        Me.TxtBriefanrede2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBriefanrede2)
        Dim lblCap16 As New System.Windows.Forms.Label() With {.Text = "Kurzadresse", .Location = New System.Drawing.Point(10, 402), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap16)
        Me.TxtKurzadresse.Location = New System.Drawing.Point(140, 400)
        Me.TxtKurzadresse.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtKurzadresse)
        Dim lblCap17 As New System.Windows.Forms.Label() With {.Text = "Geburtstag", .Location = New System.Drawing.Point(10, 428), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap17)
        Me.UmeGebDat.Location = New System.Drawing.Point(140, 426)
        Me.UmeGebDat.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeGebDat)
        Dim lblCap18 As New System.Windows.Forms.Label() With {.Text = "AHV", .Location = New System.Drawing.Point(10, 454), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap18)
        Me.UmeAHV.Location = New System.Drawing.Point(140, 452)
        Me.UmeAHV.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeAHV)
        Dim lblCap19 As New System.Windows.Forms.Label() With {.Text = "AHV neu", .Location = New System.Drawing.Point(10, 480), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap19)
        Me.UmeAHVN.Location = New System.Drawing.Point(140, 478)
        Me.UmeAHVN.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeAHVN)
        Dim lblCap20 As New System.Windows.Forms.Label() With {.Text = "Tel. 1 Art", .Location = New System.Drawing.Point(370, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap20)
        Me.TxtTel1B.Location = New System.Drawing.Point(500, 10)
        Me.TxtTel1B.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel1B)
        Dim lblCap21 As New System.Windows.Forms.Label() With {.Text = "Tel. 1", .Location = New System.Drawing.Point(370, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap21)
        Me.TxtTel1.Location = New System.Drawing.Point(500, 36)
        Me.TxtTel1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel1)
        Dim lblCap22 As New System.Windows.Forms.Label() With {.Text = "Tel. 2 Art", .Location = New System.Drawing.Point(370, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap22)
        Me.TxtTel2B.Location = New System.Drawing.Point(500, 62)
        Me.TxtTel2B.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel2B)
        Dim lblCap23 As New System.Windows.Forms.Label() With {.Text = "Tel. 2", .Location = New System.Drawing.Point(370, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap23)
        Me.TxtTel2.Location = New System.Drawing.Point(500, 88)
        Me.TxtTel2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel2)
        Dim lblCap24 As New System.Windows.Forms.Label() With {.Text = "Tel. 3 Art", .Location = New System.Drawing.Point(370, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap24)
        Me.TxtTel3B.Location = New System.Drawing.Point(500, 114)
        Me.TxtTel3B.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel3B)
        Dim lblCap25 As New System.Windows.Forms.Label() With {.Text = "Tel. 3", .Location = New System.Drawing.Point(370, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap25)
        Me.TxtTel3.Location = New System.Drawing.Point(500, 140)
        Me.TxtTel3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel3)
        Dim lblCap26 As New System.Windows.Forms.Label() With {.Text = "Tel. 4 Art", .Location = New System.Drawing.Point(370, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap26)
        Me.TxtTel4B.Location = New System.Drawing.Point(500, 166)
        Me.TxtTel4B.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel4B)
        Dim lblCap27 As New System.Windows.Forms.Label() With {.Text = "Tel. 4", .Location = New System.Drawing.Point(370, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap27)
        Me.TxtTel4.Location = New System.Drawing.Point(500, 192)
        Me.TxtTel4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtTel4)
        Dim lblCap28 As New System.Windows.Forms.Label() With {.Text = "E-Mail 1", .Location = New System.Drawing.Point(370, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap28)
        Me.TxtEmail1.Location = New System.Drawing.Point(500, 218)
        Me.TxtEmail1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtEmail1)
        Dim lblCap29 As New System.Windows.Forms.Label() With {.Text = "E-Mail 2", .Location = New System.Drawing.Point(370, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap29)
        Me.TxtEmail2.Location = New System.Drawing.Point(500, 244)
        Me.TxtEmail2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtEmail2)
        Dim lblCap30 As New System.Windows.Forms.Label() With {.Text = "E-Mail 3", .Location = New System.Drawing.Point(370, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap30)
        Me.TxtEmail3.Location = New System.Drawing.Point(500, 270)
        Me.TxtEmail3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtEmail3)
        Dim lblCap31 As New System.Windows.Forms.Label() With {.Text = "E-Mail 4", .Location = New System.Drawing.Point(370, 298), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap31)
        Me.TxtEmail4.Location = New System.Drawing.Point(500, 296)
        Me.TxtEmail4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtEmail4)
        Dim lblCap32 As New System.Windows.Forms.Label() With {.Text = "Homepage", .Location = New System.Drawing.Point(370, 324), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap32)
        Me.TxtHomepage.Location = New System.Drawing.Point(500, 322)
        Me.TxtHomepage.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtHomepage)
        Dim lblCap33 As New System.Windows.Forms.Label() With {.Text = "UID", .Location = New System.Drawing.Point(370, 350), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap33)
        Me.TxtUID.Location = New System.Drawing.Point(500, 348)
        Me.TxtUID.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtUID)
        Me.LbUID.Location = New System.Drawing.Point(370, 374)
        Me.LbUID.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LbUID)
        Dim lblCap34 As New System.Windows.Forms.Label() With {.Text = "Fremd-Adress-Nr.", .Location = New System.Drawing.Point(370, 402), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap34)
        Me.TxtFAdressId.Location = New System.Drawing.Point(500, 400)
        Me.TxtFAdressId.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtFAdressId)
        Dim lblCap35 As New System.Windows.Forms.Label() With {.Text = "gesperrt", .Location = New System.Drawing.Point(370, 428), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap35)
        Me.CbAdresseGesperrt.Location = New System.Drawing.Point(500, 426)
        Me.CbAdresseGesperrt.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbAdresseGesperrt)
        Dim lblCap36 As New System.Windows.Forms.Label() With {.Text = "Geändert von", .Location = New System.Drawing.Point(370, 454), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap36)
        Me.TxtUpdatedBy.Location = New System.Drawing.Point(500, 452)
        Me.TxtUpdatedBy.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtUpdatedBy)
        Dim lblCap37 As New System.Windows.Forms.Label() With {.Text = "Geändert am", .Location = New System.Drawing.Point(370, 480), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap37)
        Me.UmeUpdatedDate.Location = New System.Drawing.Point(500, 478)
        Me.UmeUpdatedDate.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeUpdatedDate)
        Dim lblCap38 As New System.Windows.Forms.Label() With {.Text = "Name Partnerin", .Location = New System.Drawing.Point(730, 12), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap38)
        Me.TxtFName.Location = New System.Drawing.Point(860, 10)
        Me.TxtFName.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtFName)
        Dim lblCap39 As New System.Windows.Forms.Label() With {.Text = "Vorname Partnerin", .Location = New System.Drawing.Point(730, 38), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap39)
        Me.TxtFVorname.Location = New System.Drawing.Point(860, 36)
        Me.TxtFVorname.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtFVorname)
        Dim lblCap40 As New System.Windows.Forms.Label() With {.Text = "Geburtstag Partnerin", .Location = New System.Drawing.Point(730, 64), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap40)
        Me.UmeGebDatF.Location = New System.Drawing.Point(860, 62)
        Me.UmeGebDatF.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeGebDatF)
        Dim lblCap41 As New System.Windows.Forms.Label() With {.Text = "AHV Partnerin", .Location = New System.Drawing.Point(730, 90), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap41)
        Me.UmeAHVF.Location = New System.Drawing.Point(860, 88)
        Me.UmeAHVF.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeAHVF)
        Dim lblCap42 As New System.Windows.Forms.Label() With {.Text = "AHV neu Partnerin", .Location = New System.Drawing.Point(730, 116), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap42)
        Me.UmeAHVFN.Location = New System.Drawing.Point(860, 114)
        Me.UmeAHVFN.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.UmeAHVFN)
        Dim lblCap43 As New System.Windows.Forms.Label() With {.Text = "Partnerin in Anschrift", .Location = New System.Drawing.Point(730, 142), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap43)
        Me.CbAnschrift.Location = New System.Drawing.Point(860, 140)
        Me.CbAnschrift.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.CbAnschrift)
        Dim lblCap44 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 1", .Location = New System.Drawing.Point(730, 168), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap44)
        Me.TxtBemerkung1.Location = New System.Drawing.Point(860, 166)
        Me.TxtBemerkung1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung1)
        Dim lblCap45 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 2", .Location = New System.Drawing.Point(730, 194), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap45)
        Me.TxtBemerkung2.Location = New System.Drawing.Point(860, 192)
        Me.TxtBemerkung2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung2)
        Dim lblCap46 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 3", .Location = New System.Drawing.Point(730, 220), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap46)
        Me.TxtBemerkung3.Location = New System.Drawing.Point(860, 218)
        Me.TxtBemerkung3.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung3)
        Dim lblCap47 As New System.Windows.Forms.Label() With {.Text = "Bemerkung 4", .Location = New System.Drawing.Point(730, 246), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap47)
        Me.TxtBemerkung4.Location = New System.Drawing.Point(860, 244)
        Me.TxtBemerkung4.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.TxtBemerkung4)
        Dim lblCap48 As New System.Windows.Forms.Label() With {.Text = "Adressgruppen", .Location = New System.Drawing.Point(730, 272), .Size = New System.Drawing.Size(125, 18)}
        Me.TabPage2.Controls.Add(lblCap48)
        Me.LbAdressgruppen.Location = New System.Drawing.Point(860, 270)
        Me.LbAdressgruppen.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Controls.Add(Me.LbAdressgruppen)
        Me.BtnAdresse.Text = "Adressgruppen wählen"
        Me.BtnAdresse.Location = New System.Drawing.Point(860, 296)
        Me.BtnAdresse.Size = New System.Drawing.Size(160, 23)
        Me.TabPage2.Controls.Add(Me.BtnAdresse)
        Dim lblCap49 As New System.Windows.Forms.Label() With {.Text = "Weitere Infos", .Location = New System.Drawing.Point(0, 2), .Size = New System.Drawing.Size(125, 18)}
        Me.PanelWeitereInfos.Controls.Add(lblCap49)
        Me.LbWeitereInfos.Location = New System.Drawing.Point(130, 0)
        Me.LbWeitereInfos.Size = New System.Drawing.Size(200, 20)
        Me.PanelWeitereInfos.Controls.Add(Me.LbWeitereInfos)
        Me.PanelWeitereInfos.Location = New System.Drawing.Point(730, 322)
        Me.PanelWeitereInfos.Size = New System.Drawing.Size(350, 30)
        Me.TabPage2.Controls.Add(Me.PanelWeitereInfos)
        Me.LbSTE.Location = New System.Drawing.Point(730, 352)
        Me.LbSTE.Size = New System.Drawing.Size(330, 18)
        Me.TabPage2.Controls.Add(Me.LbSTE)
        Me.BtnFirst1.Text = "|<"
        Me.BtnFirst1.Location = New System.Drawing.Point(730, 378)
        Me.BtnFirst1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.BtnPrev1.Text = "<"
        Me.BtnPrev1.Location = New System.Drawing.Point(825, 378)
        Me.BtnPrev1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.BtnNext1.Text = ">"
        Me.BtnNext1.Location = New System.Drawing.Point(920, 378)
        Me.BtnNext1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.BtnLast1.Text = ">|"
        Me.BtnLast1.Location = New System.Drawing.Point(1015, 378)
        Me.BtnLast1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.Location = New System.Drawing.Point(730, 408)
        Me.BtnNeu1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.Location = New System.Drawing.Point(825, 408)
        Me.BtnDelete1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.BtnClose1.Text = "S&chliessen"
        Me.BtnClose1.Location = New System.Drawing.Point(920, 408)
        Me.BtnClose1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.BtnCopy.Text = "Kopieren"
        Me.BtnCopy.Location = New System.Drawing.Point(730, 438)
        Me.BtnCopy.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnCopy)
        Me.BtnvCard.Text = "vCard"
        Me.BtnvCard.Location = New System.Drawing.Point(825, 438)
        Me.BtnvCard.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnvCard)
        Me.BtnAnsprechpersonen.Text = "Ansprechpersonen"
        Me.BtnAnsprechpersonen.Location = New System.Drawing.Point(920, 438)
        Me.BtnAnsprechpersonen.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnAnsprechpersonen)
        Me.BtnProErstellen.Text = "Projekt erstellen"
        Me.BtnProErstellen.Location = New System.Drawing.Point(730, 468)
        Me.BtnProErstellen.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnProErstellen)
        Me.BtnProBearbeiten.Text = "Projekt bearbeiten"
        Me.BtnProBearbeiten.Location = New System.Drawing.Point(825, 468)
        Me.BtnProBearbeiten.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnProBearbeiten)
        Me.BtnDrucken.Text = "Drucken"
        Me.BtnDrucken.Location = New System.Drawing.Point(920, 468)
        Me.BtnDrucken.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnDrucken)
        Me.BtnEmail1.Text = "E-Mail 1"
        Me.BtnEmail1.Location = New System.Drawing.Point(730, 498)
        Me.BtnEmail1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnEmail1)
        Me.BtnEmail2.Text = "E-Mail 2"
        Me.BtnEmail2.Location = New System.Drawing.Point(825, 498)
        Me.BtnEmail2.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnEmail2)
        Me.BtnEmail3.Text = "E-Mail 3"
        Me.BtnEmail3.Location = New System.Drawing.Point(920, 498)
        Me.BtnEmail3.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnEmail3)
        Me.BtnEmail4.Text = "E-Mail 4"
        Me.BtnEmail4.Location = New System.Drawing.Point(1015, 498)
        Me.BtnEmail4.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnEmail4)
        Me.BtnTel1.Text = "Tel. 1"
        Me.BtnTel1.Location = New System.Drawing.Point(730, 528)
        Me.BtnTel1.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnTel1)
        Me.BtnTel2.Text = "Tel. 2"
        Me.BtnTel2.Location = New System.Drawing.Point(825, 528)
        Me.BtnTel2.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnTel2)
        Me.BtnTel3.Text = "Tel. 3"
        Me.BtnTel3.Location = New System.Drawing.Point(920, 528)
        Me.BtnTel3.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnTel3)
        Me.BtnTel4.Text = "Tel. 4"
        Me.BtnTel4.Location = New System.Drawing.Point(1015, 528)
        Me.BtnTel4.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnTel4)
        Me.BtnHomepage.Text = "Homepage"
        Me.BtnHomepage.Location = New System.Drawing.Point(730, 558)
        Me.BtnHomepage.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.BtnHomepage)
        Me.Btnblueoffice.Text = "blueoffice"
        Me.Btnblueoffice.Location = New System.Drawing.Point(825, 558)
        Me.Btnblueoffice.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.Btnblueoffice)
        Me.KnopfSesamAdr.Text = "Sesam"
        Me.KnopfSesamAdr.Location = New System.Drawing.Point(920, 558)
        Me.KnopfSesamAdr.Size = New System.Drawing.Size(90, 23)
        Me.TabPage2.Controls.Add(Me.KnopfSesamAdr)
        Me.TabPage3.Text = "Zusatzfelder"
        Me.TabPage3.AutoScroll = True
        Me.Label37.Location = New System.Drawing.Point(8, 40)
        Me.Label37.Size = New System.Drawing.Size(78, 20)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.LblSuchschluessel2.Location = New System.Drawing.Point(216, 40)
        Me.LblSuchschluessel2.Size = New System.Drawing.Size(640, 20)
        Me.TabPage3.Controls.Add(Me.LblSuchschluessel2)
        Me.BtnFirst2.Text = "|<"
        Me.BtnFirst2.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst2.Size = New System.Drawing.Size(24, 23)
        Me.TabPage3.Controls.Add(Me.BtnFirst2)
        Me.BtnPrev2.Text = "<"
        Me.BtnPrev2.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev2.Size = New System.Drawing.Size(24, 23)
        Me.TabPage3.Controls.Add(Me.BtnPrev2)
        Me.BtnNext2.Text = ">"
        Me.BtnNext2.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext2.Size = New System.Drawing.Size(24, 23)
        Me.TabPage3.Controls.Add(Me.BtnNext2)
        Me.BtnLast2.Text = ">|"
        Me.BtnLast2.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast2.Size = New System.Drawing.Size(24, 23)
        Me.TabPage3.Controls.Add(Me.BtnLast2)
        Me.BtnSpeichern2.Location = New System.Drawing.Point(216, 7)
        Me.BtnSpeichern2.Size = New System.Drawing.Size(75, 23)
        Me.TabPage3.Controls.Add(Me.BtnSpeichern2)
        Me.BtnDelete2.Location = New System.Drawing.Point(297, 7)
        Me.BtnDelete2.Size = New System.Drawing.Size(75, 23)
        Me.TabPage3.Controls.Add(Me.BtnDelete2)
        Me.BtnClose2.Location = New System.Drawing.Point(378, 7)
        Me.BtnClose2.Size = New System.Drawing.Size(75, 23)
        Me.TabPage3.Controls.Add(Me.BtnClose2)
        Me.BtnZusatzfelderDefinieren.Location = New System.Drawing.Point(460, 7)
        Me.BtnZusatzfelderDefinieren.Size = New System.Drawing.Size(178, 23)
        Me.TabPage3.Controls.Add(Me.BtnZusatzfelderDefinieren)
        Me.LblZusatz1.Location = New System.Drawing.Point(8, 72)
        Me.LblZusatz1.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz1)
        Me.TxtZus1.Location = New System.Drawing.Point(210, 72)
        Me.TxtZus1.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus1)
        Me.TxtZusN1.Location = New System.Drawing.Point(520, 72)
        Me.TxtZusN1.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN1)
        Me.LblZusatz2.Location = New System.Drawing.Point(8, 96)
        Me.LblZusatz2.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz2)
        Me.TxtZus2.Location = New System.Drawing.Point(210, 96)
        Me.TxtZus2.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus2)
        Me.TxtZusN2.Location = New System.Drawing.Point(520, 96)
        Me.TxtZusN2.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN2)
        Me.LblZusatz3.Location = New System.Drawing.Point(8, 120)
        Me.LblZusatz3.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz3)
        Me.TxtZus3.Location = New System.Drawing.Point(210, 120)
        Me.TxtZus3.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus3)
        Me.TxtZusN3.Location = New System.Drawing.Point(520, 120)
        Me.TxtZusN3.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN3)
        Me.LblZusatz4.Location = New System.Drawing.Point(8, 144)
        Me.LblZusatz4.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz4)
        Me.TxtZus4.Location = New System.Drawing.Point(210, 144)
        Me.TxtZus4.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus4)
        Me.TxtZusN4.Location = New System.Drawing.Point(520, 144)
        Me.TxtZusN4.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN4)
        Me.LblZusatz5.Location = New System.Drawing.Point(8, 168)
        Me.LblZusatz5.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz5)
        Me.TxtZus5.Location = New System.Drawing.Point(210, 168)
        Me.TxtZus5.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus5)
        Me.TxtZusN5.Location = New System.Drawing.Point(520, 168)
        Me.TxtZusN5.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN5)
        Me.LblZusatz6.Location = New System.Drawing.Point(8, 192)
        Me.LblZusatz6.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz6)
        Me.TxtZus6.Location = New System.Drawing.Point(210, 192)
        Me.TxtZus6.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus6)
        Me.TxtZusN6.Location = New System.Drawing.Point(520, 192)
        Me.TxtZusN6.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN6)
        Me.LblZusatz7.Location = New System.Drawing.Point(8, 216)
        Me.LblZusatz7.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz7)
        Me.TxtZus7.Location = New System.Drawing.Point(210, 216)
        Me.TxtZus7.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus7)
        Me.TxtZusN7.Location = New System.Drawing.Point(520, 216)
        Me.TxtZusN7.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN7)
        Me.LblZusatz8.Location = New System.Drawing.Point(8, 240)
        Me.LblZusatz8.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz8)
        Me.TxtZus8.Location = New System.Drawing.Point(210, 240)
        Me.TxtZus8.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus8)
        Me.TxtZusN8.Location = New System.Drawing.Point(520, 240)
        Me.TxtZusN8.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN8)
        Me.LblZusatz9.Location = New System.Drawing.Point(8, 264)
        Me.LblZusatz9.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz9)
        Me.TxtZus9.Location = New System.Drawing.Point(210, 264)
        Me.TxtZus9.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus9)
        Me.TxtZusN9.Location = New System.Drawing.Point(520, 264)
        Me.TxtZusN9.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN9)
        Me.LblZusatz10.Location = New System.Drawing.Point(8, 288)
        Me.LblZusatz10.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz10)
        Me.TxtZus10.Location = New System.Drawing.Point(210, 288)
        Me.TxtZus10.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus10)
        Me.TxtZusN10.Location = New System.Drawing.Point(520, 288)
        Me.TxtZusN10.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN10)
        Me.LblZusatz11.Location = New System.Drawing.Point(8, 312)
        Me.LblZusatz11.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz11)
        Me.TxtZus11.Location = New System.Drawing.Point(210, 312)
        Me.TxtZus11.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus11)
        Me.TxtZusN11.Location = New System.Drawing.Point(520, 312)
        Me.TxtZusN11.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN11)
        Me.LblZusatz12.Location = New System.Drawing.Point(8, 336)
        Me.LblZusatz12.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz12)
        Me.TxtZus12.Location = New System.Drawing.Point(210, 336)
        Me.TxtZus12.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus12)
        Me.TxtZusN12.Location = New System.Drawing.Point(520, 336)
        Me.TxtZusN12.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN12)
        Me.LblZusatz13.Location = New System.Drawing.Point(8, 360)
        Me.LblZusatz13.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz13)
        Me.TxtZus13.Location = New System.Drawing.Point(210, 360)
        Me.TxtZus13.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus13)
        Me.TxtZusN13.Location = New System.Drawing.Point(520, 360)
        Me.TxtZusN13.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN13)
        Me.LblZusatz14.Location = New System.Drawing.Point(8, 384)
        Me.LblZusatz14.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz14)
        Me.TxtZus14.Location = New System.Drawing.Point(210, 384)
        Me.TxtZus14.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus14)
        Me.TxtZusN14.Location = New System.Drawing.Point(520, 384)
        Me.TxtZusN14.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN14)
        Me.LblZusatz15.Location = New System.Drawing.Point(8, 408)
        Me.LblZusatz15.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz15)
        Me.TxtZus15.Location = New System.Drawing.Point(210, 408)
        Me.TxtZus15.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus15)
        Me.TxtZusN15.Location = New System.Drawing.Point(520, 408)
        Me.TxtZusN15.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN15)
        Me.LblZusatz16.Location = New System.Drawing.Point(8, 432)
        Me.LblZusatz16.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz16)
        Me.TxtZus16.Location = New System.Drawing.Point(210, 432)
        Me.TxtZus16.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus16)
        Me.TxtZusN16.Location = New System.Drawing.Point(520, 432)
        Me.TxtZusN16.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN16)
        Me.LblZusatz17.Location = New System.Drawing.Point(8, 456)
        Me.LblZusatz17.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz17)
        Me.TxtZus17.Location = New System.Drawing.Point(210, 456)
        Me.TxtZus17.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus17)
        Me.TxtZusN17.Location = New System.Drawing.Point(520, 456)
        Me.TxtZusN17.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN17)
        Me.LblZusatz18.Location = New System.Drawing.Point(8, 480)
        Me.LblZusatz18.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz18)
        Me.TxtZus18.Location = New System.Drawing.Point(210, 480)
        Me.TxtZus18.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus18)
        Me.TxtZusN18.Location = New System.Drawing.Point(520, 480)
        Me.TxtZusN18.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN18)
        Me.LblZusatz19.Location = New System.Drawing.Point(8, 504)
        Me.LblZusatz19.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz19)
        Me.TxtZus19.Location = New System.Drawing.Point(210, 504)
        Me.TxtZus19.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus19)
        Me.TxtZusN19.Location = New System.Drawing.Point(520, 504)
        Me.TxtZusN19.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN19)
        Me.LblZusatz20.Location = New System.Drawing.Point(8, 528)
        Me.LblZusatz20.Size = New System.Drawing.Size(192, 20)
        Me.TabPage3.Controls.Add(Me.LblZusatz20)
        Me.TxtZus20.Location = New System.Drawing.Point(210, 528)
        Me.TxtZus20.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZus20)
        Me.TxtZusN20.Location = New System.Drawing.Point(520, 528)
        Me.TxtZusN20.Size = New System.Drawing.Size(300, 20)
        Me.TabPage3.Controls.Add(Me.TxtZusN20)
        Me.TabPage7.Text = "Adressgruppen"
        Me.TabPage7.AutoScroll = True
        Me.LblCode6.Text = "Code"
        Me.LblCode6.Location = New System.Drawing.Point(10, 12)
        Me.LblCode6.Size = New System.Drawing.Size(40, 18)
        Me.TabPage7.Controls.Add(Me.LblCode6)
        Me.TxtSucheCode.Location = New System.Drawing.Point(50, 10)
        Me.TxtSucheCode.Size = New System.Drawing.Size(60, 20)
        Me.TabPage7.Controls.Add(Me.TxtSucheCode)
        Me.Label38.Text = "Text"
        Me.Label38.Location = New System.Drawing.Point(120, 12)
        Me.Label38.Size = New System.Drawing.Size(40, 18)
        Me.TabPage7.Controls.Add(Me.Label38)
        Me.TxtSucheText.Location = New System.Drawing.Point(160, 10)
        Me.TxtSucheText.Size = New System.Drawing.Size(150, 20)
        Me.TabPage7.Controls.Add(Me.TxtSucheText)
        Me.BtnAlle6.Text = "Alle"
        Me.BtnAlle6.Location = New System.Drawing.Point(315, 9)
        Me.BtnAlle6.Size = New System.Drawing.Size(50, 23)
        Me.TabPage7.Controls.Add(Me.BtnAlle6)
        Me.BtnNeu6.Text = "&Neu"
        Me.BtnNeu6.Location = New System.Drawing.Point(375, 9)
        Me.BtnNeu6.Size = New System.Drawing.Size(70, 23)
        Me.TabPage7.Controls.Add(Me.BtnNeu6)
        Me.BtnChange6.Text = "&Ändern"
        Me.BtnChange6.Location = New System.Drawing.Point(450, 9)
        Me.BtnChange6.Size = New System.Drawing.Size(70, 23)
        Me.TabPage7.Controls.Add(Me.BtnChange6)
        Me.BtnDelete6.Text = "&Löschen"
        Me.BtnDelete6.Location = New System.Drawing.Point(525, 9)
        Me.BtnDelete6.Size = New System.Drawing.Size(70, 23)
        Me.TabPage7.Controls.Add(Me.BtnDelete6)
        Me.BtnCopy2.Text = "&Kopieren"
        Me.BtnCopy2.Location = New System.Drawing.Point(600, 9)
        Me.BtnCopy2.Size = New System.Drawing.Size(80, 23)
        Me.TabPage7.Controls.Add(Me.BtnCopy2)
        Me.BtnClose6.Text = "S&chliessen"
        Me.BtnClose6.Location = New System.Drawing.Point(685, 9)
        Me.BtnClose6.Size = New System.Drawing.Size(80, 23)
        Me.TabPage7.Controls.Add(Me.BtnClose6)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.ClientSize = New System.Drawing.Size(1150, 700)
        Me.Name = "FrmAdressen"
        Me.Text = "Adressen bearbeiten"
        Me.LbUID.Text = "Formatierung falsch"
        Me.LbUID.ForeColor = System.Drawing.Color.Brown
        Me.LbUID.Visible = False
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
