Partial Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbMitKommentar As System.Windows.Forms.CheckBox
    Friend WithEvents CbHonorarSpesen As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitLstProTag As System.Windows.Forms.CheckBox
    Friend WithEvents CbReplace As System.Windows.Forms.CheckBox
    Friend WithEvents LblProjekt As System.Windows.Forms.Label
    Friend WithEvents LblProjekt2 As System.Windows.Forms.Label
    Friend WithEvents CbOhneLst As System.Windows.Forms.CheckBox
    Friend WithEvents CbMitNichtVerrLst As System.Windows.Forms.CheckBox
    Friend WithEvents BtnDetail As System.Windows.Forms.Button
    Friend WithEvents BtnAdresse As System.Windows.Forms.Button
    Friend WithEvents CbEZ As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CbEZOhne As System.Windows.Forms.CheckBox
    Friend WithEvents LblProjektNr As System.Windows.Forms.Label
    Friend WithEvents LbProjekt As System.Windows.Forms.Label
    Friend WithEvents CbZuAb As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbProjekteCode As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbProjekteNummer As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneSprache As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneVorlage As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TxtOrdner As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UneVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents LblProjektKomm As System.Windows.Forms.Label
    Friend WithEvents LblProjekt2Komm As System.Windows.Forms.Label
    Friend WithEvents UneBetrag99 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblEZ As System.Windows.Forms.Label
    Friend WithEvents LbEZ99 As System.Windows.Forms.Label
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents LblEZaCHF As System.Windows.Forms.Label
    Friend WithEvents UneBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CbEZDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents LblOptionen As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblReAdresseNeu As System.Windows.Forms.Label
    Friend WithEvents LbAdressen As System.Windows.Forms.ListBox
    Friend WithEvents DsProjekte1 As dsProjekte
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents CbFix As System.Windows.Forms.CheckBox
    Friend WithEvents CbDirektDoc As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAnhang As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnAnhangNeu As System.Windows.Forms.Button
    Friend WithEvents BtnEmail As System.Windows.Forms.Button
    Friend WithEvents BtnVorlageBearbeiten As System.Windows.Forms.Button
    Friend WithEvents LblDokumentart As System.Windows.Forms.Label
    Friend WithEvents LblAdresseAktuellTitel As System.Windows.Forms.Label
    Friend WithEvents URbWord As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents URbReport As Infragistics.Win.UltraWinEditors.UltraRadioButton
    Friend WithEvents BtnWordPDF As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblVersandart As System.Windows.Forms.Label
    Friend WithEvents CbDirektReport As System.Windows.Forms.CheckBox
    Friend WithEvents BtnProjekte As System.Windows.Forms.Button
    Friend WithEvents BtnOrdner As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbDetail1 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDetailWord As System.Windows.Forms.CheckBox
    Friend WithEvents BtnZahlungen As System.Windows.Forms.Button
    Friend WithEvents BtnEinPDF As System.Windows.Forms.Button
    Friend WithEvents LblAdresseAktuell As System.Windows.Forms.Label

    Private ReadOnly bolPopulateProjekte As Boolean = False
    Private ReadOnly bolRabattSkontoDetail As Boolean = True
    Private bolRechnungIntern As Boolean = False
    Private bolAkontoSchluss As Boolean = False
    Private bolAkontoDrucken As Boolean = False
    Private bolAkontoZahlungen As Boolean = False
    Private bolAkontoNurTotal As Boolean = False
    Private bolAkontoKeinTotal As Boolean = False
    Private bolAkontoRechnung As Boolean = False
    Private bolZeilenAbstand As Boolean = False
    Private bolReAdrSelChange As Boolean = True
    Private bolLand As Boolean = True
    Private ReadOnly strDatei As String
    Private ReadOnly intFakturenNummer As Integer
    Private strDateiDOCX As String = ".DOCX"
    Private strSQL As String
    Private intAdressenId As Integer
    Private intAdressenIdProjekt As Integer
    Private intAdressenIdDB As Integer
    Private dView As System.Data.DataView = New System.Data.DataView()
    Private intVonFakNr As Integer
    Private intBisFakNr As Integer
    Private intFakNr As Integer
    Private strFrage As String
    Private Antwort As System.Windows.Forms.MessageBoxButtons
    Private strSuchschluessel As String
    Private dblBetrag As Double
    Private dblBetragEZ As Double
    Private dblBetragEZFW As Double
    Private ReadOnly dblBetragX As Double
    Private dblBetragDB As Double
    Private dblBetragDBFW As Double
    Private dblTotalStunden As Double = 0
    Private dblTotalStundenBetrag As Double = 0
    Private ReadOnly strFirma As String
    Private ReadOnly strServerPath As String
    Private ReadOnly strHonorar As String
    Private ReadOnly strVorHandene As String
    Private ReadOnly strMitLeistungen As String
    Private strFakNr As String
    Private SpeZeilen As Integer = 0
    Private AkontoZeilen As Integer = 0
    Private RabSkoZeilen As Integer = 0
    Private INIFilePath As String
    Private IniRechnungLLPdf As String
    Private IniWordVorlage As String
    Private IniWordVorlagePdf As String
    Private strSaveVerzDateiDocx As String
    Private strSaveVerzDateiDocxFuerPdf As String
    Private strSaveVerzDateiPdf As String
    Private strSaveVerzDateiEZPdf As String
    Private strSaveVerzDateiLLPdf As String
    Private strRechnungsVorlageLL As String
    Private strFakturaUeberschreiben As String
    Private strPreFix As String
    Private strPreFixVorlage As String
    Private ReadOnly dblTabConversion As Double = 3.528
    Private strSprache As String
    Private intSpracheId As Integer
    Private bolAusland As Boolean = False
    Private FakZwischentotale As Boolean = False
    Private TaxPer2_4 As Double
    Private TaxPer3_5 As Double
    Private TaxPer2_4X As Double
    Private TaxPer3_5X As Double
    Private intAnzZeilen As Integer
    Private tverrL10 As Double
    Private tverrL11 As Double
    Private tverrL12 As Double
    Private tverrL13 As Double
    Private tverrL20 As Double
    Private tverrL21 As Double
    Private tverrL22 As Double
    Private tverrL23 As Double
    Private tverrL30 As Double
    Private tverrL31 As Double
    Private tverrL32 As Double
    Private tverrL33 As Double
    Private tverrL40 As Double
    Private tverrL41 As Double
    Private tverrL42 As Double
    Private tverrL43 As Double
    Private tverrL50 As Double
    Private tverrL51 As Double
    Private tverrL52 As Double
    Private tverrL53 As Double
    Private tverrL60 As Double
    Private tverrL61 As Double
    Private tverrL62 As Double
    Private tverrL63 As Double
    Private tverrL70 As Double
    Private tverrL71 As Double
    Private tverrL72 As Double
    Private tverrL73 As Double
    Private tverrL80 As Double
    Private tverrL81 As Double
    Private tverrL82 As Double
    Private tverrL83 As Double
    Private tverrL90 As Double
    Private tverrL91 As Double
    Private tverrL92 As Double
    Private tverrL93 As Double
    Private tverrL100 As Double
    Private tverrL101 As Double
    Private tverrL102 As Double
    Private tverrL103 As Double
    Private tverrL110 As Double
    Private tverrL111 As Double
    Private tverrL112 As Double
    Private tverrL113 As Double
    Private tverrL120 As Double
    Private tverrL121 As Double
    Private tverrL122 As Double
    Private tverrL123 As Double
    Private tverrL0 As Double
    Private tverrL0H As Double
    Private tverrL1 As Double
    Private tverrL1H As Double
    Private tverrL2 As Double
    Private tverrL2H As Double
    Private tverrL3 As Double
    Private tverrL1Z As Double
    Private tverrL1X As Double
    Private tverrL1XH As Double
    Private tverrL2X As Double
    Private tverrL2XH As Double
    Private tbar0 As Double
    Private tbar1 As Double
    Private tbar2 As Double
    Private tbar3 As Double
    Private takonto0 As Double
    Private takonto1 As Double
    Private takonto2 As Double
    Private takonto3 As Double
    Private tRabSak0 As Double
    Private tRabSak1 As Double
    Private tRabSak2 As Double
    Private tRabSak3 As Double
    Private tzTotal1 As Double
    Private tzTotal2 As Double
    Private tzTotal3 As Double
    Private tMWST1 As Double
    Private tMWST1X As Double
    Private tMWST2 As Double
    Private tMWST2X As Double
    Private tMWST1On As Double
    Private tMWST1XOn As Double
    Private tMWST2On As Double
    Private tMWST2XOn As Double
    Private tTotalinkl As Double
    Private tTotaloMWST As Double
    Private lrandAdresse As String
    Private lrandDatum As String
    Private lrandEinleitung As String
    Private lrandFr As String
    Private lrandBetrag As String
    Private lrandFrSp As String
    Private lrandBetragSp As String
    Private lrandFuss As String
    Private lrandChr1 As String
    Private lrandChr2 As String
    Private lrandChr3 As String
    Private lrandChr4 As String
    Private lrandChr5 As String
    Private lrandChr6 As String
    Private lrandChr7 As String
    Private lrandMWST As String
    Private lrandMWST_Total As String
    Private lRandMahnung1 As String
    Private lRandMahnung2 As String
    Private lRandMahnung3 As String
    Private lRandMahnung4 As String
    Private lRandMahnung5 As String
    Private tLinieEinfach As String = ""
    Private tLinieDoppelt As String = ""
    Private zAdresse As Integer
    Private zDatum As Integer
    Private zEinleitung As Integer
    Private zRechnung As Integer
    Private zZeitText As Integer
    Private zBriefanrede As Integer
    Private AnzZvGT As Integer
    Private AnzZvZT As Integer
    Private AnzZvMWST As Integer
    Private AnzZvEBetr As Integer
    Private AnzZvRabatt As Integer
    Private AnzZvGTBasis As Integer
    Private AnzZvZTBasis As Integer
    Private AnzZvMWSTBasis As Integer
    Private AnzZvEBetrBasis As Integer
    Private AnzZvRabattBasis As Integer
    Private AnzZvMahnTage As Integer
    Private zAdresseBasis As Integer
    Private zDatumBasis As Integer
    Private zEinleitungBasis As Integer
    Private zRechnungBasis As Integer
    Private zZeitTextBasis As Integer
    Private zBriefanredeBasis As Integer
    Private oSchrift As String
    Private hSchrift As String
    Private hSchriftA As String
    Private hSchriftAFett As String
    Private hSchriftT As String
    Private hSchriftF As String
    Private oSchriftF As String
    Private LeistSchriftF As String
    Private tMahnung As String
    Private tMahnungRechnungsnummer As String
    Private tMahnTage As String
    Private tMahnung1 As String
    Private tMahnung2 As String
    Private tMahnung3 As String
    Private tMahnung4 As String
    Private tMahnung5 As String
    Private tMahnung6 As String
    Private tMahnungBetrag As String
    Private tDatumBasis As String
    Private tDatum As String
    Private tZusatz2Del As Integer = 0
    Private tZusatz2FDel As Integer = 0
    Private tBetreff As String
    Private tProjekt As String
    Private tProjektNr As String
    Private tEMail As String
    Private tProjektBemerkungen As Short
    Private tProjektBemText As String
    Private tUnserZeichen As String
    Private tFakNr As String
    Private tZeitBereich As String
    Private tMWST As String
    Private tMWSTNr As String
    Private ReadOnly tMWSTunico As String
    Private tRechnung As String
    Private tRechnungKommentar As String
    Private tZeitText1 As String
    Private tZeitText2 As String
    Private tZeitTextBis As String = "-"
    Private tPCKonto1t As String
    Private tPCKonto2t As String
    Private tPCKonto3t As String
    Private tPCKonto4t As String
    Private tPCKonto5t As String
    Private tPCKonto6t As String
    Private tPCKonto1 As String
    Private tPCKonto2 As String
    Private tPCKonto3 As String
    Private tPCKonto4 As String
    Private tPCKonto5 As String
    Private tPCKonto6 As String
    Private tGJahr As String
    Private tBriefanrede1 As String
    Private tBriefanrede2 As String
    Private tBriefan1 As Short
    Private tBriefan2 As Short
    Private ReadOnly tKopf(50) As String
    Private tFakZwischentotale As String = "0"
    Private tOhneNurEinZwischentotal As String = "0"
    Private bolOhneNurEinZwischentotal As Boolean = False
    Private tEinMWSTSatz As String = "0"
    Private tInklMWST As String
    Private tInklStd As String
    Private tInklaFr As String
    Private tInklAnz As String
    Private tInklFaktor As String
    Private tInklPosRabatt As String
    Private tmitDetailproTag As Integer = 0
    Private tInklFr As String
    Private v1000 As String
    Private v1100 As String
    Private v1200 As String
    Private v1300 As String
    Private v1400 As String
    Private v1500 As String
    Private v1600 As String
    Private v1700 As String
    Private v1800 As String
    Private v1900 As String
    Private v2900 As String
    Private v3900 As String
    Private tGruppenTotal As String = "Total"
    Private tEinBemerkung As String = ""
    Private tEinKommentar As String = ""
    Private tAnzahlZeichenBemerkung As Integer
    Private tKommentarK As String
    Private tKommentarTab As Integer = 0
    Private TtverrL0 As String
    Private TtverrL1 As String
    Private TtverrL2 As String
    Private TtverrL3 As String
    Private TtverrL1Z As String
    Private Ttbar0 As String
    Private Ttbar1 As String
    Private Ttbar2 As String
    Private Ttbar3 As String
    Private Ttakonto0 As String
    Private Ttakonto1 As String
    Private Ttakonto2 As String
    Private Ttakonto3 As String
    Private TtRabSak0 As String
    Private TtRabSak1 As String
    Private TtRabSak2 As String
    Private TtRabSak3 As String
    Private TtzTotal As String
    Private TtzTotal2 As String
    Private TtMwst1 As String
    Private TtMwst2 As String
    Private TtMwst1X As String
    Private TtMwst2X As String
    Private TtMWST1Basis As String
    Private TtMWST2Basis As String
    Private TtMWST1XBasis As String
    Private TtMWST2XBasis As String
    Private TtTotalinkl As String
    Private TtTotalomwst As String
    Private TtTotalinkl2 As String
    Private TtTotalomwst2 As String
    Private ReadOnly tFuss1(9) As String
    Private ReadOnly tFuss11(9) As String
    Private ReadOnly tFuss21(29) As String
    Private txtBESR As String
    Private txtESR As String
    Private txtVorlage As String
    Private txtSchacht As String
    Private strQR As String
    Private strQRESRNR As String
    Private strQRVorlage As String
    Private strQRSchacht As String
    Private strQRNON As String
    Private ReadOnly tmitDetail As Short
    Private tTitelDetail As String = "%Unsere Leistungen"
    Private strDruckerEZ As String
    Private strDruckerSIEMI As String
    Private iCase As Integer
    Private ReadOnly strZeileString As String
    Private ZwischenTZaehlerBar As Integer
    Private ZwischenTZaehlerAkonto As Integer
    Private intLastField As Integer = 0
    Private ReadOnly arrTab(8) As Integer
    Private ReadOnly arrTabArt(8) As Integer
    Private ReadOnly arrString(8) As String
    Private bolKursiv As Boolean = False
    Private strVarPfad As String
    Private _WordDokument As DocumentFormat.OpenXml.Packaging.WordprocessingDocument
    Private _WordBody As DocumentFormat.OpenXml.Wordprocessing.Body
    Private _WordPara As DocumentFormat.OpenXml.Wordprocessing.Paragraph
    Private _WordRun As DocumentFormat.OpenXml.Wordprocessing.Run
    Private ReadOnly bolZeilenUmbruch As Boolean = False
    Private ReadOnly sFirmaName As String = ""
    Private intZNr As Integer = 0
    Private Const kFakTab As Double = 5.67
    Private iAnzTab As Integer = 0
    Private bolEinPDF As Boolean
    Private bolEZamSchluss As Boolean
    Private bolBetreffMitReNr As Boolean
    Private bolOhneAnrede As Boolean
    Private bolMitDetail1 As Boolean
    Private bolMitDetail2 As Boolean
    Private bolMerker1 As Boolean
    Private bolMerker2 As Boolean
    Private bolMerker3 As Boolean

End Class
