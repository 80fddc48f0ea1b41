' Holds the program-wide state that all modules share: fixed product names and registry paths,
' database connection strings, the logged-in user and company, screen size, current selections for
' reports and invoices, and export file filters. Fields without an initializer start as Nothing,
' 0, False or the default Date until assigned. Code that reads them, such as the ModuleTools
' functions using myConnectionString and gLeitWaehrung, therefore depends on them being set first.
Option Strict Off
Option Explicit On

Public Module ModuleVariablen

    ''' <summary>
    ''' Also serves as the title of error messages, e.g. in WaehrungFakturaLesen.
    ''' </summary>
    Public gSoftware As String = "SIEMI2023"

    Public gSoftwareText As String = "SIEMI"
    Public gSoftwareVV As String = "SIEMI2020"
    ''' <summary>
    ''' Built once when the module is first used, from the folder of the running executable plus the
    ''' fixed help file name.
    ''' </summary>
    Public HilfeDatei As String = Application.StartupPath & "\SIEMI2023.chm"
    Public gVersionDB As String = "2020"
    ''' <summary>
    ''' The registry paths end with a backslash so that subkey names can be appended directly.
    ''' </summary>
    Public gPfadReg As String = "Software\SIEMI2023\"
    Public gPfadRegVV As String = "Software\SIEMI2020\"
    Public gSIEMI_Linie As Short = 0
    Public gFreeNr As Boolean = True
    Public gTelefonart As Short = 0

    Public gSchnittstelle As Short
    Public gSchnittstelleFix As Short
    ''' <summary>
    ''' The database release this program brings (FrmAdmin's update, mFirma2012.Release); its steps
    ''' for the releases before 1.4 are done.
    ''' </summary>
    Public gReleaseDB As Double = 1.4
    Public gFirmenTxt As String
    Public gAutoupdateAus As Short
    Public gBelegeFileStream As Boolean
    Public myServer As String
    Public myDB As String
    ''' <summary>
    ''' Used by every SqlConnection in ModuleTools; those functions open it without checking, so it
    ''' must hold a valid string before any of them runs.
    ''' </summary>
    Public myConnectionString As String
    Public myConnectionString2 As String
    Public myTAXSOFTwareDaten As String
    Public myConnectionStringODBC As String
    Public myConnectionStringOLE As String
    Public myBackColor As String
    ''' <summary>
    ''' Each colour array is declared with upper bound 4, so it holds five Integers at indexes 0 to
    ''' 4.
    ''' </summary>
    Public myArrColorBackColor1(4) As Integer
    Public myArrColorBackColor(4) As Integer
    Public myArrColorMarkierung1(4) As Integer
    Public myArrColorMarkierung2(4) As Integer
    Public myArrColorMarkierung3(4) As Integer
    Public gSIEMIStation As Boolean
    Public gZoomAuswertungen As Short = 100
    Public gWindowsStateParent As Short = 2
    ''' <summary>
    ''' Size of the primary screen. Forms reset a stored window position that lies beyond twice
    ''' this size.
    ''' </summary>
    Public ReadOnly Property gScreen_Width As Integer
        Get
            ' Read from the primary screen on every access rather than stored, so it follows a
            ' change of screen or resolution while the program runs.
            Return Screen.PrimaryScreen.Bounds.Width
        End Get
    End Property
    Public ReadOnly Property gScreen_Height As Integer
        Get
            Return Screen.PrimaryScreen.Bounds.Height
        End Get
    End Property
    Public gIntRow As Integer = 0
    Public gdtpLeer As Date
    Public gDruckerSIEMI As String
    Public gDefaultDrucker As String
    Public gDPI_Faktor As Double
    Public gPfadAnwendung As String
    Public gVersionAkutell As String
    Public gVerzeichnisExportAuswertungen As String
    Public gErweiterungAnsaetze As Boolean
    Public gUserId As Integer
    Public gStatus As Integer
    Public gStatusName As String
    Public gFirma As Integer
    Public gFirmaName As String
    Public gUIDNummer As String
    Public gAnzMit As String
    Public gBenutzerName As String
    Public gFristenkontrolle As Boolean
    Public gSIEMI As Boolean
    Public gKurzz As String
    Public gEigeneDaten As Boolean
    ''' <summary>
    ''' The currency code WaehrungFakturaLesen returns when an invoice yields no code of its own.
    ''' </summary>
    Public gLeitWaehrung As String
    Public gProjektBezeichnungEZ As String
    Public gProjektBezeichnungMZ As String
    Public gProjektBezeichnungEW As String
    Public gstrProjekteId As String
    Public gmnuAdressen As Boolean
    Public gAdressenWahl As String = ""
    Public gRapporteId As Integer
    Public gRapporteNr As String
    Public gRapporteKurzz As String
    Public gRapportJahr As Short
    Public gRapportJahrPro As Short
    Public gRapportZusatz As String
    Public gRapNrVorschlag As Integer
    Public gRapporteIdF As Integer
    Public gRapporteNrF As String
    Public gRapporteKurzzF As String
    Public gZeitAusEin As Boolean
    Public gZeitStdMin As Boolean
    Public gFWAusEin As Boolean
    Public gProInfoAusEin As Boolean
    Public gProVorschauAusEin As Boolean
    Public gTabProNr As Boolean
    Public gTabAnsNr As Boolean
    Public gTabAnsBet As Boolean
    Public gTabLstBez As Boolean
    Public gJJJJKW As Boolean
    Public gTageszeitenEinAus As Boolean
    Public gLstCode As String
    Public gProjektNrAktiv As Boolean
    Public gPositionshalter As Boolean
    Public gxRapporteBearbeiten As Integer
    Public gyRapporteBearbeiten As Integer
    Public gAdressenIdProjekt As Integer = 0
    Public gSIEMISperrenBis As Date
    Public gBeginnGeschaeftsJahr As Date
    Public gFakturenArt As Char
    Public gWoher As String
    Public gFakturenNummer As Integer
    Public gstrHauptPfad As String

    Public gMandantBuchhaltung As String
    Public gKW As Short
    Public gKWKorr As Short
    Public gFibuDebi As Short
    Public gDebiOderFibu As Short
    Public gVisum1 As Boolean
    Public gVisum2 As Boolean
    Public gRapRabatt As Boolean
    Public gBudgetProjektdauer As Boolean
    Public gRapProAnzahl As Boolean
    ' Eigenen Sprachtext anzeigen, oder nicht.
    Public gWoerterbuchAus As Short
    Public gSteuerperiode As Integer
    Public gDelete As Integer
    Public gArtNat As Integer
    Public gAnzGRJU As Integer
    Public gAnzGRNA As Integer
    Public gDauerSteuerpflicht As Short
    Public gDauerSteuerpflichtVon As String
    Public gDauerSteuerpflichtBis As String

    Public gSpezialformulare As Short
    Public gPlaetzeNA As Short
    Public gPlaetzeJU As Short


    Public gVST As Boolean
    Public gTaxware As Boolean


    Public gUeSuchschluessel As String
    Public gUeProjekt As String
    Public gUeProjekt2 As String
    Public gUeProjektNummer As String
    Public gUeProjektNummer2 As String
    Public gUeRapNr As String
    Public gUeFakpNr As Long
    Public gUeKurzz As String
    Public gAuswahl As String
    Public gUeVonDat As Date
    Public gUeBisDat As Date
    Public gTabNr As Short
    ' ### Hier sind die Excel Funktioniert Variablen untergebracht.----
    Public gaExport() As String = {"Adobe PDF Format|*.PDF", "Excel Files|*.XLS", "Word Files|*.DOCX", ""}
    ' ### - hier die Excel Funktioniert Variablen.----


End Module
