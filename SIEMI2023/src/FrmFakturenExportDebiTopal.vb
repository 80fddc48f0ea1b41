' Holds the state of a Windows form that pairs Topal server API objects (manager, client, fiscal
' year, party, debtor, invoice, postings and related lookups) with designer-generated WinForms and
' Infragistics controls. The manager and client are created with each form instance. The other API
' references start as Nothing. The constructor builds the controls through InitializeComponent,
' and Dispose releases the designer's component container before handing off to the base form.
Partial Public Class FrmFakturenExportDebiTopal
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Both account strings start empty rather than Nothing, so comparisons and concatenation on
	''' them work before any value is assigned.
	''' </summary>
	Private strFibuKontoDebi As String = String.Empty
	Private strFibuKontoDiff As String = String.Empty
	Private bolSaldosatz As Boolean
	' Topal-Serverobjekte
	Private ReadOnly TpManager As New TopalServerAPI.Manager
	Private ReadOnly TpTr As TopalServerAPI.Transaction = Nothing
	Private tpParty As TopalServerAPI.Party = Nothing
	Private tpDebitor As TopalServerAPI.Debtor = Nothing
	Private tpPaymethod As TopalServerAPI.PayMethod = Nothing
	Private tpPayTerm As TopalServerAPI.PayTerm = Nothing
	Private tpInvoice As TopalServerAPI.Invoice = Nothing
	Private tpPosting1 As TopalServerAPI.Posting = Nothing
	Private tpPosting2 As TopalServerAPI.Posting = Nothing
	Private ReadOnly TpLanguage As TopalServerAPI.Language = Nothing
	Private tpCountry As TopalServerAPI.Country = Nothing
	Private tpAccount As TopalServerAPI.Account = Nothing
	Private tpVat As TopalServerAPI.VAT = Nothing
	Private tpcurrClient As New TopalServerAPI.Client
	Private tpcurrFY As TopalServerAPI.FiscalYear
	Private bolTopalOpen As Boolean = False
	Private errCode As Integer
	Friend WithEvents CBfreieRgNr As System.Windows.Forms.CheckBox
	Friend WithEvents TxTGJ As Infragistics.Win.UltraWinEditors.UltraTextEditor

	''' <summary>
	''' Declared with Dim at class level, so it is a private instance field that starts as Nothing.
	''' </summary>
	Dim strAuswahlFakturen As String

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents LblBisProjekt As System.Windows.Forms.Label
	Friend WithEvents LblVonProjekt As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents LblSesamMandant As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
	Friend WithEvents BtnFibuDeb As System.Windows.Forms.Button
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents KnopfVerz As System.Windows.Forms.Button
	Friend WithEvents CBSaldosatz As System.Windows.Forms.CheckBox
	Friend WithEvents KnopfZahlBed As System.Windows.Forms.Button
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
	Friend WithEvents CmbVonFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents CmbBisFakNr As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents TxtFibuKontoDebi As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents TxtZahlBed As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents KnopfPK As Infragistics.Win.Misc.UltraButton
	Friend WithEvents KnopfKonti As Infragistics.Win.Misc.UltraButton
	Friend WithEvents KnopfPK1 As Infragistics.Win.Misc.UltraButton
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents TxtId As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents TxtUser As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents Label12 As System.Windows.Forms.Label

	''' <summary>
	''' InitializeComponent must run before any control field is used, because the WithEvents
	''' control fields stay Nothing until it assigns them.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()

	End Sub

	'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' The container is disposed only when disposing is True, which means an explicit Dispose
		' call rather than finalization; the Nothing check covers a container that was never
		' assigned.
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' The base call runs whether or not disposing is True, so the form's own window resources
		' are released in both cases.
		MyBase.Dispose(disposing)
	End Sub

End Class
