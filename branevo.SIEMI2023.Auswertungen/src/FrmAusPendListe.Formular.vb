' Builds the settings form for the list report: the user picks filters, sorting and grouping, and
' each choice is saved in the current user's registry key so it comes back next time. On Load it
' fills the printer list and sets the date range from the business-year start to today. It then
' reads the saved numeric option codes and window position, falling back to defaults, and fills
' the export, employee, project and department combos from SQL Server, filtered by gFirma. On
' Closing the radio buttons are turned back into the same codes and written out. strSortPro is
' shared with the two project populate methods, which use it to decide which project combo drives
' the first selection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Microsoft.Win32

Partial Public Class FrmAusPendListe
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

    ''' <summary>
    ''' Order matters here: strSortPro must hold its registry value before PopulateVonProjekteCode
    ''' and PopulateBisProjekteCode run, because they branch on it.
    ''' </summary>
    Private Sub FrmAusPendListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		PopulateInstalledPrintersCombo()

		DtpVonDat.Value = gBeginnGeschaeftsJahr
		DtpBisDat.Value = Date.Today
		Dim Insobj As Microsoft.Win32.RegistryKey
		Dim tops As Short
		Dim lefts As Short
		Dim LeftI As Integer
		Dim lValue As Short
		Dim sSoftware As String = gSoftware
		Dim sRegPath As String = gPfadReg
		Dim Export As String

		' Any runtime error while reading the registry jumps into the Else branch at ErrorEx1, so
		' a bad or unreadable key ends up with the same defaults as a key that does not exist.
		On Error GoTo ErrorEx1
		' If the check fails for the SIEMI2023 name, the alternate software name and registry path
		' (gSoftwareVV, gPfadRegVV) are used for the read instead.
		If FuncRegistry("CurrentUser", "AuswertungenPendenzenListe", "Liste", "SIEMI2023") = False Then
			sSoftware = gSoftwareVV
			sRegPath = gPfadRegVV
		End If
		If FuncRegistry("CurrentUser", "AuswertungenPendenzenListe", "Liste", sSoftware) = True Then
			Insobj = Registry.CurrentUser.OpenSubKey(sRegPath & "AuswertungenPendenzenListe", True)
			On Error GoTo ErrorEx1
			' GetValue returns Nothing for a missing value, and that converts to 0. A 0 falls into
			' each Case Else below, so missing entries select the first option of each group.
			LeftI = Insobj.GetValue("Left")
			tops = Insobj.GetValue("Top")
			lValue = Insobj.GetValue("Liste")

			' These codes must match the numbers written in FrmAusPendListe_Closing.
			Select Case lValue
				Case 1
					RbUebersicht.Checked = True
				Case 2
					RbDetail.Checked = True
				Case Else
					RbUebersicht.Checked = True
			End Select

			lValue = Insobj.GetValue("Sortierung")

			Select Case lValue
				Case 1
					RbSortFrist.Checked = True
				Case 2
					RbSortPrioritaet.Checked = True
				Case 3
					RBSortEingang.Checked = True
				Case Else
					RbSortFrist.Checked = True
			End Select

			lValue = Insobj.GetValue("Leistungen")
			Select Case lValue
				Case 1
					RbOffene.Checked = True
				Case 2
					RbErledigte.Checked = True
				Case 3
					RbAlle.Checked = True
				Case 4
					RbAlleDel.Checked = True
				Case 5
					RbNurDel.Checked = True
				Case Else
					RbOffene.Checked = True
			End Select

			lValue = Insobj.GetValue("Gruppierung")
			Select Case lValue
				Case 1
					RbKeine.Checked = True
				Case 2
					RbMitarbeiter.Checked = True
				Case 3
					RbProjekte.Checked = True
				Case Else
					RbKeine.Checked = True
			End Select

			lValue = Insobj.GetValue("Zeitbereich")
			Select Case lValue
				Case 1
					RbErfassung.Checked = True
				Case 2
					RbMutiert.Checked = True
				Case 3
					RbFrist.Checked = True
				Case Else
					RbErfassung.Checked = True
			End Select

			lValue = Insobj.GetValue("Erfassungsart")
			Select Case lValue
				Case 1
					RbAlleEArten.Checked = True
				Case 2
					RbNeuPend.Checked = True
				Case 3
					RbWiedPend.Checked = True
				Case Else
					RbAlleEArten.Checked = True
			End Select

			' Unlike the numeric values, this read supplies its own default of "pro" when the
			' value is absent.
			strSortPro = Insobj.GetValue("SortPro", "pro")

			lValue = Insobj.GetValue("mitBeschreibung")
			If lValue = 1 Then
				CbMitBeschreibung.Checked = True
			Else
				CbMitBeschreibung.Checked = False
			End If

			lValue = Insobj.GetValue("mitBemerkungen")
			If lValue = 1 Then
				CbMitBemerkungen.Checked = True
			Else
				CbMitBemerkungen.Checked = False
			End If

			Export = Insobj.GetValue("Export", "")

			Insobj.Close()
			Insobj = Nothing
		Else
' The error target sits inside the Else branch, so both paths reset only the position, Uebersicht,
' Offene, strSortPro and Export. The other groups keep whatever the designer set.
ErrorEx1:
			LeftI = 0
			tops = 0
			RbUebersicht.Checked = True
			RbOffene.Checked = True
			strSortPro = "pro"
			Export = ""
		End If

		' The saved position is clamped against the parent: with a parent 800 high, a saved Top of
		' 750 exceeds 700 and is reset to 0. Or evaluates both sides, not short-circuit.
		If tops < 0 Or tops > Parent.Height - 100 Then
			tops = 0
		End If
		If LeftI < 0 Or LeftI > Parent.Width - 100 Then
			LeftI = 0
		End If
		Left = LeftI
		Top = tops

		CmbExport.Items.Clear()
		' The leading empty entry lets the saved Export text be "" with no export chosen.
		CmbExport.Items.Add("")
		Dim i As Short
		' The loop stops at UBound - 1, so the last element of gaExport is never added: with
		' UBound 3, only indices 0 to 2 appear.
		For i = 0 To UBound(gaExport) - 1
			CmbExport.Items.Add(gaExport(i))
		Next i
		CmbExport.Text = Export

		' The four array entries are passed to FromArgb in alpha, red, green, blue order.
		Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))


		PopulateMitarbeiter()

		PopulateVonProjekteCode()
		PopulateBisProjekteCode()
		PopulatePendenzArten()

		PopulateAbteilungen()

		LblVonPro.Text = "von " & gProjektBezeichnungEZ
		LblbPro.Text = "bis " & gProjektBezeichnungEZ
		LblVonProNr.Text = "von " & gProjektBezeichnungEW & "-Nr."
		LblBisProNr.Text = "bis " & gProjektBezeichnungEW & "-Nr."

		' With project numbers active, the number combos get tab positions 3 and 5 between the
		' code combos. Otherwise they are hidden, moved to 103 and 105, and sorting falls back to
		' "pro".
		If gProjektNrAktiv Then
			CmbVonProNr.TabIndex = 3
			CmbBisProNr.TabIndex = 5
			LblVonProNr.Visible = True
			CmbVonProNr.Visible = True
			LblBisProNr.Visible = True
			CmbBisProNr.Visible = True
			CmbVonProNr.Focus()
		Else
			CmbVonProNr.TabIndex = 103
			CmbBisProNr.TabIndex = 105
			LblVonProNr.Visible = False
			CmbVonProNr.Visible = False
			LblBisProNr.Visible = False
			CmbBisProNr.Visible = False
			strSortPro = "pro"
		End If

		' The label of whichever project field the sort is based on is coloured with the marker
		' colour.
		If strSortPro = "pronr" Then
			LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
		Else
			LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
		End If
		strProGru = ""
		CmbVonMit.Focus()
	End Sub

	''' <summary>
	''' Each code written here mirrors a Select Case in Load. A new radio button needs a matching
	''' number in both places.
	''' </summary>
	Private Sub FrmAusPendListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Dim Insobj As Microsoft.Win32.RegistryKey
		Dim sListe As Integer
		Dim sSort As Integer
		Dim sLeist As Integer
		Dim sGrupp As Integer
		Dim sZeit As Integer
		Dim sArt As Integer

		If RbUebersicht.Checked Then
			sListe = 1
		ElseIf RbDetail.Checked Then
			sListe = 2
		Else
			sListe = 1
		End If
		If RbSortFrist.Checked Then
			sSort = 1
		ElseIf RbSortPrioritaet.Checked Then
			sSort = 2
		ElseIf RBSortEingang.Checked Then
			sSort = 3
		Else
			sSort = 1
		End If
		If RbOffene.Checked Then
			sLeist = 1
		ElseIf RbErledigte.Checked Then
			sLeist = 2
		ElseIf RbAlle.Checked Then
			sLeist = 3
		ElseIf RbAlleDel.Checked Then
			sLeist = 4
		ElseIf RbNurDel.Checked Then
			sLeist = 5
		Else
			sLeist = 1
		End If
		If RbKeine.Checked Then
			sGrupp = 1
		ElseIf RbMitarbeiter.Checked Then
			sGrupp = 2
		ElseIf RbProjekte.Checked Then
			sGrupp = 3
		Else
			sGrupp = 1
		End If
		' Here and for sArt the fallback is 3, not 1 as in the other groups, so any state other
		' than the first two options is stored as the third.
		If RbErfassung.Checked Then
			sZeit = 1
		ElseIf RbMutiert.Checked Then
			sZeit = 2
		Else
			sZeit = 3
		End If
		If RbAlleEArten.Checked Then
			sArt = 1
		ElseIf RbNeuPend.Checked Then
			sArt = 2
		Else
			sArt = 3
		End If

		' Writes always go under gPfadReg, even when Load read from the alternate path, so
		' settings found there are saved back under the main path.
		Insobj = Registry.CurrentUser.OpenSubKey(gPfadReg & "AuswertungenPendenzenListe", True)
		Insobj.SetValue("Liste", sListe)
		' Top and Left are saved unchecked; Load clamps them on the next start.
		Insobj.SetValue("Top", Top)
		Insobj.SetValue("Left", Left)
		Insobj.SetValue("Sortierung", sSort)
		Insobj.SetValue("Leistungen", sLeist)
		Insobj.SetValue("Gruppierung", sGrupp)
		Insobj.SetValue("Zeitbereich", sZeit)
		Insobj.SetValue("Erfassungsart", sArt)
		Insobj.SetValue("SortPro", strSortPro)
		If CbMitBeschreibung.Checked Then
			Insobj.SetValue("mitBeschreibung", 1)
		Else
			Insobj.SetValue("mitBeschreibung", 0)
		End If
		If CbMitBemerkungen.Checked Then
			Insobj.SetValue("mitBemerkungen", 1)
		Else
			Insobj.SetValue("mitBemerkungen", 0)
		End If
		Insobj.SetValue("Export", CmbExport.Text)
		Insobj.Close()
	End Sub

	Sub PopulateVonProjekteCode()

		Dim myConnection As New System.Data.SqlClient.SqlConnection
		Try
			Dim sqlString As String
			Dim rdrPro As SqlDataReader
			Dim xDs As Integer
			sqlString = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId " & _
				"FROM mProjekte " & _
			 	"WHERE"
			sqlString = sqlString & " FirmaId= @FirmaId3 "
			myConnection.ConnectionString = myConnectionString
			myConnection.Open()
			SqlDataAdapter1.SelectCommand.Connection = myConnection
			SqlDataAdapter1.SelectCommand.CommandText = sqlString
			' The parameter is added to the adapter's shared SelectCommand, which Fill below
			' reuses.
			SqlDataAdapter1.SelectCommand.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId").Value = gFirma
			rdrPro = SqlDataAdapter1.SelectCommand.ExecuteReader
			Me.DsVonProjekt1.Clear()
			SqlDataAdapter1.SelectCommand.Connection.Close()
			myConnection.Close()

			' By this point the connection is closed, so Fill opens and closes it itself. The
			' dataset was cleared first so rows do not pile up.
			Me.SqlDataAdapter1.Fill(DsVonProjekt1)
			CmbVonPro.DataSource = DsVonProjekt1
			CmbVonProNr.DataSource = DsVonProjekt1

			If CmbVonPro.Items.Count > 0 Then
				Dim i As Integer = 0
				Dim ProNr As Integer

				' Both combos share one dataset, but their item indices are not assumed to line
				' up. The driving combo selects its first item, and the loop scans the other combo
				' for the same DataValue. Example: if the first code item has DataValue 17, i
				' advances until the number combo's item with value 17 is found.
				If strSortPro = "pronr" Then
					CmbVonProNr.SelectedIndex = 0
					ProNr = CType(CmbVonProNr.SelectedItem.DataValue, Integer)
					While CmbVonPro.Items(i).DataValue <> ProNr
						i = i + 1
					End While
					CmbVonPro.SelectedItem = CmbVonPro.Items(i)
				Else
					CmbVonPro.SelectedIndex = 0
					ProNr = CType(CmbVonPro.SelectedItem.DataValue, Integer)
					While CmbVonProNr.Items(i).DataValue <> ProNr
						i = i + 1
					End While
					CmbVonProNr.SelectedItem = CmbVonProNr.Items(i)
				End If
			End If

		Catch ex As SqlClient.SqlException
			MsgBox("Fehler beim Einlesen der Projekte: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
		End Try
		myConnection.Close()

	End Sub

	Sub PopulateBisProjekteCode()

		Dim rdrPro As SqlClient.SqlDataReader
		Dim myConnection As New System.Data.SqlClient.SqlConnection
		Dim sqlString As String
		Try
			sqlString = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId " & _
				   "FROM mProjekte " & _
				   "WHERE"
			sqlString = sqlString & " FirmaId= @FirmaId2 "
			myConnection.ConnectionString = myConnectionString
			myConnection.Open()
			SqlDataAdapter2.SelectCommand.Connection = myConnection
			SqlDataAdapter2.SelectCommand.CommandText = sqlString
			SqlDataAdapter2.SelectCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
			rdrPro = SqlDataAdapter2.SelectCommand.ExecuteReader
			Me.DsBisProjekt1.Clear()
			SqlDataAdapter2.SelectCommand.Connection.Close()

			Me.SqlDataAdapter2.Fill(Me.DsBisProjekt1)
			CmbBisPro.DataSource = DsBisProjekt1
			CmbBisProNr.DataSource = DsBisProjekt1

			If CmbBisPro.Items.Count > 0 Then
				Dim i As Integer = 0
				Dim ProNr As Integer
				' Mirrors the Von method but selects the last item, so the default range runs from
				' the first project to the last.
				If strSortPro = "pronr" Then
					CmbBisProNr.SelectedIndex = CmbBisProNr.Items.Count - 1
					ProNr = CType(CmbBisProNr.SelectedItem.DataValue, Integer)
					While CmbBisPro.Items(i).DataValue <> ProNr
						i = i + 1
					End While
					CmbBisPro.SelectedItem = CmbBisPro.Items(i)
				Else
					CmbBisPro.SelectedIndex = CmbBisPro.Items.Count - 1
					ProNr = CType(CmbBisPro.SelectedItem.DataValue, Integer)
					While CmbBisProNr.Items(i).DataValue <> ProNr
						i = i + 1
					End While
					CmbBisProNr.SelectedItem = CmbBisProNr.Items(i)
				End If
			End If

		Catch ex As SqlClient.SqlException
			MsgBox(ex.Message, , Nothing)
		End Try
		myConnection.Close()
	End Sub

	Private Sub PopulateMitarbeiter()
		Dim myConnection As New SqlConnection
		Dim myCommand As New SqlCommand
		Dim rdrMitarb As SqlDataReader

		' ORDER BY Kurzzeichen puts the alphabetically first short code into CmbVonMit and the
		' last into CmbBisMit, giving a full default range.
		sqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
		sqlString &= " ORDER BY Kurzzeichen"
		myConnection.ConnectionString = myConnectionString
		myConnection.Open()
		Try
			myCommand.Connection = myConnection
			myCommand.CommandText = sqlString
			myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
			rdrMitarb = myCommand.ExecuteReader()
			CmbVonMit.Items.Clear()
			CmbBisMit.Items.Clear()
			CmbVerantwortlicher.Items.Clear()
			' The empty first entry, selected at the end of this method, leaves the
			' responsible-person filter unset.
			CmbVerantwortlicher.Items.Add("")

			While rdrMitarb.Read()
				' When gEigeneDaten is set, only the row whose trimmed short code equals gKurzz is
				' added, but the untrimmed value is what goes into the combos.
				If gEigeneDaten = True Then
					If rdrMitarb.GetString(0).Trim = gKurzz Then
						CmbVonMit.Items.Add(rdrMitarb.GetString(0))
						CmbBisMit.Items.Add(rdrMitarb.GetString(0))
						CmbVerantwortlicher.Items.Add(rdrMitarb.GetString(0))
					End If

				Else
					CmbVonMit.Items.Add(rdrMitarb.GetString(0))
					CmbBisMit.Items.Add(rdrMitarb.GetString(0))
					CmbVerantwortlicher.Items.Add(rdrMitarb.GetString(0))
				End If

			End While
			rdrMitarb.Close()
		Catch ex As SqlException
			MsgBox(ex.Message, , Nothing)
		End Try
		myConnection.Close()
		' Only the Von combo is guarded against an empty list; Bis gets Count - 1 directly.
		If CmbVonMit.Items.Count > 0 Then
			CmbVonMit.SelectedIndex = 0
		End If
		CmbBisMit.SelectedIndex = CmbBisMit.Items.Count - 1
		CmbVerantwortlicher.SelectedIndex = 0
	End Sub

	Private Sub PopulateAbteilungen()
		Dim myConnection As New SqlConnection
		Dim myCommand As New SqlCommand
		Dim rdrAbtVert As SqlDataReader

		sqlString = "SELECT AbteilungName from mAbteilung where FirmaId = @FirmaId "
		myConnection.ConnectionString = myConnectionString
		myConnection.Open()
		Try
			myCommand.Connection = myConnection
			myCommand.CommandText = sqlString
			myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
			rdrAbtVert = myCommand.ExecuteReader()
			CmbAbteilung.Items.Clear()
			CmbAbteilung.Items.Add("")
			' NULL department names are skipped. There is no ORDER BY, so entries appear in
			' whatever order the server returns them.
			While rdrAbtVert.Read()
				If Not rdrAbtVert.IsDBNull(0) Then _
						CmbAbteilung.Items.Add((rdrAbtVert.GetString(0)))
			End While
			rdrAbtVert.Close()
		Catch ex As SqlException
			Dim mydescription As String = "Fehler beim Einlesen der Abteilungen :" & ex.Message
			MsgBox(mydescription, , Nothing)
		End Try
		myConnection.Close()
	End Sub
	''' <summary>
	''' Close raises Closing, so quitting through this button also saves the current settings to the
	''' registry.
	''' </summary>
	Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnQuit.Click
		Me.Close()
	End Sub

End Class
