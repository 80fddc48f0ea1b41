' Declares the controls and per-instance working state of the Windows Forms dialog
' FrmRapporteUebersicht, a partial class that inherits Form. The controls mix standard WinForms
' types with Infragistics editors, numeric fields, masked time fields and buttons. Those types
' include tab pages, panels, labels, radio buttons in group boxes, progress bars, a ContextMenu
' with menu items, a tooltip and a status strip. Every control field is Friend WithEvents, so
' handlers can bind to it with Handles clauses. The Public and Private fields below hold state
' that starts at its type's default value until code assigns it.
Imports Infragistics.Win
Imports GemBox.Document

Partial Public Class FrmRapporteUebersicht
	Inherits System.Windows.Forms.Form

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Because these fields are WithEvents, assigning a new instance to one detaches the handlers
	''' declared with Handles from the old control and attaches them to the new one. Setting a field
	''' to Nothing leaves no handlers attached.
	''' </summary>
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents LblText0 As System.Windows.Forms.Label
	Friend WithEvents LblText02 As System.Windows.Forms.Label
	Friend WithEvents LblText01 As System.Windows.Forms.Label
	Friend WithEvents PanelBearbeiten As System.Windows.Forms.Panel
	Friend WithEvents LblDatum As System.Windows.Forms.Label
	Friend WithEvents BtnTextKons As System.Windows.Forms.Button
	Friend WithEvents LblProInfo As System.Windows.Forms.Label
	Friend WithEvents LblMin As System.Windows.Forms.Label
	Friend WithEvents BtnBisZeit As System.Windows.Forms.Button
	Friend WithEvents BtnVonZeit As System.Windows.Forms.Button
	Friend WithEvents LblAnsVon As System.Windows.Forms.Label
	Friend WithEvents LblBemerkungen As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents LblFaktor As System.Windows.Forms.Label
	Friend WithEvents LblFW As System.Windows.Forms.Label
	Friend WithEvents LblEinheit As System.Windows.Forms.Label
	Friend WithEvents LblKommentar As System.Windows.Forms.Label
	Friend WithEvents LblZeit As System.Windows.Forms.Label
	Friend WithEvents LblAnzahl As System.Windows.Forms.Label
	Friend WithEvents LblRapZusatz As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents LblProjektNr As System.Windows.Forms.Label
	Friend WithEvents LblProjekt As System.Windows.Forms.Label
	Friend WithEvents LblStd As System.Windows.Forms.Label
	''' <summary>
	''' The menu items below are declared as separate fields, so each can be enabled, checked or
	''' handled on its own, independent of the ContextMenu that holds them.
	''' </summary>
	Friend WithEvents CmnuRapBe As System.Windows.Forms.ContextMenu
	Friend WithEvents MnuZeitAusEin As System.Windows.Forms.MenuItem
	Friend WithEvents MnuZeitStdMin As System.Windows.Forms.MenuItem
	Friend WithEvents MnuFWAusEin As System.Windows.Forms.MenuItem
	Friend WithEvents MnuProInfoAusEin As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents MnuTabProNr As System.Windows.Forms.MenuItem
	Friend WithEvents MnuTabAnsNr As System.Windows.Forms.MenuItem
	Friend WithEvents MnuTabAnsBet As System.Windows.Forms.MenuItem
	Friend WithEvents MnuTabLstBez As System.Windows.Forms.MenuItem
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents PanelUebersicht As System.Windows.Forms.Panel
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents RbBudget As System.Windows.Forms.RadioButton
	Friend WithEvents RbAufgaben As System.Windows.Forms.RadioButton
	Friend WithEvents RbRapport As System.Windows.Forms.RadioButton
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents LblKurzz As System.Windows.Forms.Label
	Friend WithEvents BtnDrucken As System.Windows.Forms.Button
	Friend WithEvents PanelInfo As System.Windows.Forms.Panel
	Friend WithEvents LblGJahr As System.Windows.Forms.Label
	Friend WithEvents LblTag As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents RBRapportNr As System.Windows.Forms.RadioButton
	Friend WithEvents RBZeitbereich As System.Windows.Forms.RadioButton
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' The Infragistics editors and buttons are declared with fully qualified type names, so each
	''' declaration resolves without relying on the Imports at the top.
	''' </summary>
	Friend WithEvents CbTextFest As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents TxtZeitBis As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents TxtZeitVon As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents BtnNeuSave As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnSuchen As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnCopy As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnDelete As Infragistics.Win.Misc.UltraButton
	Friend WithEvents CbAnzahlFesthalten As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents UneRapNr As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents UneRapNr1 As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents BtnHeute As Infragistics.Win.Misc.UltraButton
	Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
	Friend WithEvents TxtSaldo As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents UneFaktorBetrag As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents PanelTageszeiten As System.Windows.Forms.Panel
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents TxtZeit2b As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents TxtZeit2v As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents TxtZeit1b As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents TxtZeit1v As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents MnuTageszeitEinAus As System.Windows.Forms.MenuItem
	Friend WithEvents TxtSaldoTageszeiten As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents LblFakturiert As System.Windows.Forms.Label
	Friend WithEvents LblRapportArt As System.Windows.Forms.Label
	Friend WithEvents MnuTextkonserven As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	''' <summary>
	''' The two progress bars use the standard WinForms ProgressBar, whose Value must stay between
	''' Minimum and Maximum; assigning a value outside that range throws
	''' ArgumentOutOfRangeException.
	''' </summary>
	Friend WithEvents PbLimite As System.Windows.Forms.ProgressBar
	Friend WithEvents LblLim As System.Windows.Forms.Label
	Friend WithEvents LblBudget As System.Windows.Forms.Label
	Friend WithEvents PbBudget As System.Windows.Forms.ProgressBar
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents TxtZeit4b As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit

	''' <summary>
	''' Both flags are Public fields, so any code holding a reference to the form can read or set
	''' them directly, and both start as False.
	''' </summary>
	Public bolStart As Boolean
	Public bolMitarbeiter As Boolean
	''' <summary>
	''' SqlString is Nothing until assigned, so code that concatenates onto it or passes it on must
	''' account for that initial value.
	''' </summary>
	Private SqlString As String
	Private intMitarbeiterId As Integer
	''' <summary>
	''' Being ReadOnly, intRapNr can only be assigned in its declaration or in a constructor of this
	''' class; without such an assignment it stays 0 for the form's whole lifetime.
	''' </summary>
	Private ReadOnly intRapNr As Integer
	Private bolFertig As Boolean
	Private intZeilenNr As Integer
	''' <summary>
	''' Despite the str prefix, both fields are declared As Char, so each holds exactly one
	''' character and defaults to the null character rather than to an empty string.
	''' </summary>
	Private strRapportArt1 As Char, strRapportArt2 As Char
	''' <summary>
	''' intSortExpression starts at 0 and strSortDirection starts as Nothing, so a sort built from
	''' them before assignment sees those defaults.
	''' </summary>
	Private intSortExpression As Integer
	Private strSortDirection As String

	''' <summary>
	''' dtpTag is a Date value, not a control; unassigned it holds Date.MinValue, midnight on 1
	''' January of year 1.
	''' </summary>
	Private dtpTag As Date

	Private strMode As String
	''' <summary>
	''' The fields ending in Last start as Nothing for strings, 0 for numbers and Date.MinValue for
	''' the date, so code reading them before the first assignment receives these defaults.
	''' </summary>
	Private strKommentarLast As String
	Private strBemerkungLast As String
	Private dblAnzahlLast As Double
	Private strLeistungLast As String
	Private dtRapDatLast As Date
	''' <summary>
	''' bolFakturiert starts as False until code sets it.
	''' </summary>
	Private bolFakturiert As Boolean
	Private dblstdAnsPro As Double
	''' <summary>
	''' intStdAnsProNr is a Short, so it only holds values from -32768 to 32767; assigning a larger
	''' Integer to it throws an OverflowException when overflow checks are enabled.
	''' </summary>
	Private intStdAnsProNr As Short
	Private dblStdAnsatzAlt As Double
	Private bolFormatRapport As Boolean
	Private strProjektwahl As String
	''' <summary>
	''' intRapporteIdEdit starts at 0, so a check of this field against 0 cannot tell an unassigned
	''' value from an id that is really 0.
	''' </summary>
	Private intRapporteIdEdit As Integer
	''' <summary>
	''' These quantities and discounts are Double, so values such as 0.1 are stored with binary
	''' rounding and exact equality comparisons between them can fail.
	''' </summary>
	Private dblProAnzahlLast As Double
	Private dblRabattLast As Double

End Class
