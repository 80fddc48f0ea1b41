' Manages the project-group tab of the project form and some of the form's other buttons. The
' group code builds a filtered, sorted group query, opens an editor dialog for new or changed
' groups, and deletes a group only after checking every project's group string for it. After each
' reload it selects the affected row again. The SqlString field is shared and each query builder
' overwrites it, so its content is only valid right after it is set. The rest loads a project's
' services and employees into list boxes, forwards buttons to handlers on other tabs, resizes the
' grid, opens a report and fills in a personal account number.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common.ModuleTools
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Text
Imports System.ComponentModel


Partial Public Class FrmProjekte
	Inherits System.Windows.Forms.Form

#Region "Gruppen"

	''' <summary>
	''' Builds the grid query from the firm, an optional code-prefix search and the sort state.
	''' Single quotes in the search text are doubled, so "A'B" becomes Code like 'A''B%'. Any
	''' intSortExpression2 other than 1 or 2 sorts by Code. ZeileMarkierenProjektGruppen reuses this
	''' string to find rows, so both must give the same order.
	''' </summary>
	Private Function SqlStringProjektGruppen() As String
		SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
		SqlString += "FirmaID = " & gFirma
		If TxtSucheCode.Text.Trim.Length > 0 Then
			SqlString += " And Code like '" & TxtSucheCode.Text.Trim.Replace("'", "''") & "%'"
		End If
		Select Case intSortExpression2
			Case 1
				SqlString += " Order By Code " & strSortDirection2
			Case 2
				SqlString += " Order By Beschreibung " & strSortDirection2
			Case Else
				SqlString += " Order By Code " & strSortDirection2
		End Select
		Return SqlString
	End Function

	''' <summary>
	''' Opens the editor in "Neu" mode with an empty code. After OK the grid is reloaded first. Then
	''' the code that the dialog wrote back selects the new row, because the row position is only
	''' known after the refresh.
	''' </summary>
	Private Sub BtnNeu2_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnNeu2.Click

		Cursor.Current = Cursors.AppStarting
		Dim strCode As String

		Dim frmGruppe As FrmProjekteGruppen = New FrmProjekteGruppen With {
			.TopMost = True,
			.Text = gProjektBezeichnungEZ & "gruppe bearbeiten",
			.strCode = ""
		}

		frmGruppe.ToolStripStatusLabel1.Text = "Neu"

		' Werte in den Controls löschen 
		frmGruppe.DatenLoeschen()
		Cursor.Current = Cursors.Default
		' Only this path enables TxtStelle; the change path leaves it as the dialog sets it.
		frmGruppe.TxtStelle.Enabled = True

		If frmGruppe.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
			PopulateProjektGruppen()
			strCode = frmGruppe.strCode
			ZeileMarkierenProjektGruppen(strCode)
		End If

		frmGruppe.Dispose()

	End Sub

	''' <summary>
	''' Edits the group in the grid's current row, whose column 1 holds the Code. When no cell is
	''' current, Y is -1 and nothing happens. The code is captured before the dialog so the same row
	''' can be selected after the reload.
	''' </summary>
	Private Sub BtnChange2_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnChange2.Click

		Cursor.Current = Cursors.AppStarting
		Dim strCode As String
		Dim rowindex As Integer = DataGridProjektGruppen.CurrentCellAddress.Y

		If rowindex >= 0 Then
			Dim frmGruppe As FrmProjekteGruppen = New FrmProjekteGruppen With {
				.Text = gProjektBezeichnungEZ & "gruppe bearbeiten"
			}

			strCode = CStr(DataGridProjektGruppen(1, rowindex).Value)
			frmGruppe.strCode = strCode
			frmGruppe.ToolStripStatusLabel1.Text = "Ändern"

			' Werte aus DB in den Controls sichern 
			frmGruppe.DatenLesen()
			Cursor.Current = Cursors.Default

			If frmGruppe.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
				PopulateProjektGruppen()
				ZeileMarkierenProjektGruppen(strCode)
			End If

			frmGruppe.Dispose()

		End If

	End Sub

	Private Sub BtnDelete2_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnDelete2.Click

		Dim strCode As String
		Dim rowindex As Integer = DataGridProjektGruppen.CurrentCellAddress.Y
		' The row count comes from the binding manager of the grid's data source, so it counts the
		' bound rows.
		Dim rowcount As Integer = CInt(DataGridProjektGruppen.BindingContext(DataGridProjektGruppen.DataSource, DataGridProjektGruppen.DataMember).Count())

		' With no current cell but some rows, the first row is used. An empty grid only shows a
		' message.
		If rowindex < 0 Then
			If rowcount > 0 Then
				rowindex = 0
			Else
				MsgBox("Bitte zuerst eine Adressgruppe wählen!", MsgBoxStyle.Critical, "SIEMI")
				Exit Sub
			End If
		End If

		If rowindex >= 0 And rowindex < rowcount Then

			strCode = CStr(DataGridProjektGruppen(1, rowindex).Value)

			Dim msgAntwort As MsgBoxResult = MsgBox("Wollen Sie die " & gProjektBezeichnungEZ & "gruppe '" & strCode & "' wirklich löschen?", MsgBoxStyle.YesNo, "SIEMI")

			If msgAntwort = MsgBoxResult.Yes Then


				Dim cn As SqlConnection = New SqlConnection
				Dim da As SqlDataAdapter = New SqlDataAdapter
				Dim cmd As SqlCommand
				Dim dr As SqlDataReader

				Dim sProjekteGruppe As String
				Dim sArrProjektGruppe() As String
				Dim i As Integer
				Dim strGruppe As String

				Dim bolSave As Boolean = True

				' Reads the group string of each project of the firm. If any project still uses
				' the group, the deletion is blocked.
				SqlString = "Select ProjekteGruppen From mProjekte where FirmaID = " & gFirma

				cn.ConnectionString = myConnectionString
				cn.Open()

				cmd = New SqlCommand
				cmd.Connection = cn
				cmd.CommandText = SqlString
				dr = cmd.ExecuteReader
				While dr.Read
					sProjekteGruppe = ProjektGruppenReturn(dr.Item(0).Trim)
					If sProjekteGruppe IsNot "" Then
						' Splits the string on ", " and strips one wrapping character from each
						' end of every entry, so an entry "(K1)" yields K1 for the comparison.
						sArrProjektGruppe = Split(sProjekteGruppe.Trim, ", ")
						For i = 0 To sArrProjektGruppe.Length - 1
							strGruppe = Microsoft.VisualBasic.Right(sArrProjektGruppe(i).Trim, Len(sArrProjektGruppe(i).Trim) - 1)
							strGruppe = Microsoft.VisualBasic.Left(strGruppe.Trim, Len(strGruppe.Trim) - 1)
							' String.Compare with no options is case-sensitive, so "k1" does not
							' match "K1".
							If String.Compare(strGruppe.Trim, strCode.Trim) = 0 Then
								bolSave = False
								MsgBox(gProjektBezeichnungEZ & "gruppe wird noch verwendet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, "SIEMI")
								' On a match, the reader and the connection are closed before
								' leaving.
								dr.Close()
								cn.Close()
								Exit Sub
							End If
						Next
					End If
				End While
				dr.Close()

				' The delete reuses the scan's command and connection, so the reader above must
				' already be closed. The code goes in as a parameter.
				SqlString = "Delete from mProjekteGruppen Where FirmaId = " & gFirma
				SqlString += " and Code = @Code"

				If bolSave = True Then
					Try
						cmd.Connection = cn
						cmd.CommandText = SqlString
						cmd.Parameters.AddWithValue("@Code", strCode.Trim)
						cmd.ExecuteNonQuery()
					Catch myex As System.Data.SqlClient.SqlException
						MsgBox(myex.Message, vbCritical, "SIEMI")
					End Try

					' The connection is closed after the Try, so it also closes when the delete
					' raises an SqlException.
					cn.Close()
				End If
			End If

			' Also runs when the user answered No. Selection then moves to the row above the old
			' index; for index 0 no row is selected explicitly.
			PopulateProjektGruppen()

			If rowindex > 0 Then
				DataGridProjektGruppen.CurrentCell = DataGridProjektGruppen.Rows(rowindex - 1).Cells(1)
				DataGridProjektGruppen.Rows(rowindex - 1).Selected = True
			End If

		End If

	End Sub

	Private Sub BtnClose2_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnClose2.Click

		Me.Close()

	End Sub

	''' <summary>
	''' Every change of the search text reloads the grid, so the filter applies while typing.
	''' </summary>
	Private Sub TxtSucheCode_TextChanged(
		sender As Object,
		e As EventArgs) _
		Handles TxtSucheCode.ValueChanged

		PopulateProjektGruppen()

	End Sub

	Private Sub BtnAlle2_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnAlle2.Click

		TxtSucheCode.Text = ""
		PopulateProjektGruppen()

	End Sub

	''' <summary>
	''' Finds the grid row by running the grid query again and counting rows until the code matches.
	''' With codes A, B, C and strCode "B", aZeile is 1. An unknown code leaves aZeile equal to the
	''' row count, and the check below skips the selection. An empty code does nothing.
	''' </summary>
	Private Sub ZeileMarkierenProjektGruppen(strCode As String)
		Dim I As Integer
		Dim aZeile As Integer

		If strCode.Length > 0 Then

			' Richtige Zeile markieren 

			Dim cn As SqlConnection = New SqlConnection
			Dim cmd As SqlCommand
			Dim dr As SqlDataReader

			cn.ConnectionString = myConnectionString
			cn.Open()
			SqlString = SqlStringProjektGruppen()

			cmd = New SqlCommand
			Try
				cmd.Connection = cn
				cmd.CommandText = SqlString
				dr = cmd.ExecuteReader

				aZeile = 0
				While dr.Read
					' This counts the group's position in the list the grid was filled from (same
					' search filter and sort). That position becomes the grid row index.
					If dr.GetString(1) = strCode Then
						Exit While
					Else
						aZeile += 1
					End If
				End While
				dr.Close()
			Catch myex As System.Data.SqlClient.SqlException
				MsgBox(myex.Message, vbCritical, "SIEMI")
			Finally
				cn.Close()
			End Try

			' Checks aZeile against the bound row count, so a query result that differs from the
			' grid cannot index past the last row.
			I = CInt(DataGridProjektGruppen.BindingContext(DataGridProjektGruppen.DataSource, DataGridProjektGruppen.DataMember).Count())
			If aZeile < I Then
				DataGridProjektGruppen.CurrentCell = DataGridProjektGruppen.Rows(aZeile).Cells(1)
				DataGridProjektGruppen.Rows(aZeile).Selected = True
			End If

		End If
	End Sub
#End Region

#Region "Projekt Leistungen und Mitarbeiter"


	''' <summary>
	''' Fills LbProjektLeistungen with "code&lt;TAB&gt;description" lines for the services linked to
	''' the project. LeistungenCode is read as Int32. An id of zero or less leaves the list
	''' untouched.
	''' </summary>
	Private Sub ProjektLeistungenLesen(intProId As Integer)

		Dim cn As New SqlConnection
		Dim cmd As New SqlCommand
		Dim dr As SqlDataReader
		Dim strText As String

		If intProId > 0 Then
			SqlString = "Select mLeistungen.LeistungenId, mLeistungen.LeistungenCode, mLeistungen.Bezeichnung From mLeistungen "
			SqlString += " Inner Join mProjekteLeistungen on mLeistungen.LeistungenId = mProjekteLeistungen.LeistungenId WHERE"
			SqlString += " mLeistungen.FirmaID = " & gFirma & " AND mProjekteLeistungen.ProjekteId= " & intProId & " Order By LeistungenCode"

			cn.ConnectionString = myConnectionString
			cn.Open()

			Try
				cmd.Connection = cn
				cmd.CommandText = SqlString
				dr = cmd.ExecuteReader
				LbProjektLeistungen.Items.Clear()
				While dr.Read
					strText = CStr(dr.GetInt32(1))
					strText += vbTab
					strText += dr.GetString(2)
					LbProjektLeistungen.Items.Add(strText)
				End While
				dr.Close()
			Catch myex As SqlException
				MsgBox(myex.Message, vbCritical, "SIEMI")
			End Try
			' Closed outside the Try, so the connection is also released after a caught
			' SqlException.
			cn.Close()
		End If


	End Sub

	''' <summary>
	''' Builds lines of the form short code, tab, then "first last". When the first name is NULL or
	''' empty, only the last name follows the tab. An id of zero or less leaves the list untouched.
	''' </summary>
	Private Sub ProjektMitarbeiterLesen(intProId As Integer)

		Dim cn As New SqlConnection
		Dim cmd As New SqlCommand
		Dim dr As SqlDataReader
		Dim strText As String

		If intProId > 0 Then
			SqlString = "Select mMitarbeiter.MitarbeiterId, mMitarbeiter.Kurzzeichen, mAdressen.Vorname, mAdressen.Name From mMitarbeiter "
			SqlString += " Inner Join mAdressen on mAdressen.AdressenId = mMitarbeiter.AdressenId "
			SqlString += " Inner Join mProjekteMitarbeiter on mMitarbeiter.MitarbeiterId = mProjekteMitarbeiter.MitarbeiterId WHERE"
			SqlString += " mMitarbeiter.FirmaID = " & gFirma & " AND mProjekteMitarbeiter.ProjekteId= " & intProId & " Order By mMitarbeiter.Kurzzeichen"

			cn.ConnectionString = myConnectionString
			cn.Open()

			Try
				cmd.Connection = cn
				cmd.CommandText = SqlString
				dr = cmd.ExecuteReader
				LbProjektMitarbeiter.Items.Clear()
				While dr.Read
					strText = CStr(dr.GetString(1))
					strText += vbTab
					If dr.IsDBNull(2) Then
						strText += dr.GetString(3)
					Else
						If dr.GetString(2) Is "" Then
							strText += dr.GetString(3)
						Else
							strText += dr.GetString(2) & " " & dr.GetString(3)
						End If
					End If
					LbProjektMitarbeiter.Items.Add(strText)
				End While
				dr.Close()
			Catch myex As SqlException
				MsgBox(myex.Message, vbCritical, "SIEMI")
			End Try
			cn.Close()
		End If


	End Sub


	''' <summary>
	''' Passes the current project id to the selection dialog. On OK the list is replaced with the
	''' dialog's non-empty selected items, and then Seite1Geaendert is called.
	''' </summary>
	Private Sub BtnLeistungen_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnLeistungen.Click

		Cursor.Current = Cursors.AppStarting
		Dim i As Integer

		Dim frmLeistungen As FrmProjektLeistungen = New FrmProjektLeistungen With {
			.intProjektId = intProjekteId
		}
		Cursor.Current = Cursors.Default
		If frmLeistungen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
			LbProjektLeistungen.Items.Clear()
			For i = 0 To frmLeistungen.LbSelected.Items.Count - 1
				If Not frmLeistungen.LbSelected.Items(i) = "" Then
					LbProjektLeistungen.Items.Add(frmLeistungen.LbSelected.Items(i))
				End If
			Next
			LbProjektLeistungen.Refresh()
			Seite1Geaendert()
		End If
		frmLeistungen.Dispose()

	End Sub
#End Region

	''' <summary>
	''' Switches to TabPage2 before delegating to BtnNeu1_Click.
	''' </summary>
	Private Sub BtnNeu_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnNeu.Click

		TabControl1.SelectedTab = TabPage2
		BtnNeu1_Click(sender, e)

	End Sub

	Private Sub BtnDel_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnDel.Click

		' Abfragen, ob Zeile markiert ist, sonst Meldung -> Wenn eine Zeile markiert ist, Löschung weiterführen

		Dim introwindex As Integer
		' introwindex stays 0 unless an active selected row sets it, so the message below appears
		' only when the grid has no rows.
		Dim introwcount As Integer = DataGridProjekte.Rows.Count

		If DataGridProjekte.Selected.Rows.Count > 0 AndAlso Not IsNothing(DataGridProjekte.ActiveRow) Then
			introwindex = DataGridProjekte.ActiveRow.Index
		End If

		If introwindex < 0 Then
			If introwcount <= 0 Then
				MsgBox("Bitte zuerst ein " & gProjektBezeichnungEZ & " wählen!", MsgBoxStyle.Critical, "SIEMI")
				Exit Sub
			End If
		End If

		' strTabWoher is "Seite1" only while BtnDelete1_Click runs and is set to "Seite2"
		' afterwards. Then the project grid is reloaded.
		strTabWoher = "Seite1"
		BtnDelete1_Click(sender, e)

		strTabWoher = "Seite2"

		PopulateDataGrid()

	End Sub

	''' <summary>
	''' Asks before replacing an existing number; an empty field is filled without asking. A result
	''' of zero or less from NeueProjektNummerBestimmen clears the field.
	''' </summary>
	Private Sub BtnProNr_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnProNr.Click

		Dim sollsichern As Boolean

		If TxtProNr.Text.Trim.Length > 0 Then
			' sichern bestätigen 
			If MsgBox("Wollen Sie die " & gProjektBezeichnungEW & "-Nr. '" & TxtProNr.Text & "' wirklich überschreiben?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
				sollsichern = True
			Else
				sollsichern = False
			End If
		Else
			sollsichern = True
		End If

		If sollsichern Then
			Cursor.Current = Cursors.AppStarting
			Dim intProNr As Integer = NeueProjektNummerBestimmen()

			If intProNr > 0 Then
				TxtProNr.Text = CStr(intProNr)
			Else
				TxtProNr.Text = ""
			End If
		End If
	End Sub

	Private Sub CbMitGesp_CheckedChanged(
		sender As Object,
		e As EventArgs) _
		Handles CbMitGesp.CheckedChanged

		' Reacts only while bolChange is set. myArrColorMarkierung1 supplies alpha, red, green and
		' blue in the order FromArgb expects.
		If bolChange Then
			PopulateDataGrid()
			If CbMitGesp.Checked Then
				CbMitGesp.BackColor = System.Drawing.Color.FromArgb(
					myArrColorMarkierung1(0),
					myArrColorMarkierung1(1),
					myArrColorMarkierung1(2),
					myArrColorMarkierung1(3))
			Else
				CbMitGesp.BackColor = LblProjekt.BackColor
			End If
		End If

	End Sub

	Private Sub FrmProjekte_Resize(
		sender As Object,
		e As EventArgs) _
		Handles Me.Resize

		GitterFormatieren()

	End Sub

	''' <summary>
	''' The grid fills TabPage1 with margins equal to LblProjekt's offset and sits 30 pixels below
	''' the label. For example, a tab 800 wide with the label at X=10 gives a grid 780 wide. Each
	''' status label gets a third of the form width minus 10, so a form 1200 wide gives 390.
	''' </summary>
	Public Sub GitterFormatieren()
		DataGridProjekte.Width = TabPage1.Width - 2 * LblProjekt.Location.X
		DataGridProjekte.Height = TabPage1.Height - 2 * LblProjekt.Location.Y - 30
		DataGridProjekte.Location = New Point(LblProjekt.Location.X, LblProjekt.Location.Y + 30)

		If Me.Width < 1000 Then
			CbMitGesp.Width = 140
		Else
			CbMitGesp.Width = 200
		End If

		ToolStripStatusLabel1.Width = CInt(System.Math.Round(Me.Width / 3) - 10)
		ToolStripStatusLabel2.Width = CInt(System.Math.Round(Me.Width / 3) - 10)
		ToolStripStatusLabel3.Width = CInt(System.Math.Round(Me.Width / 3) - 10)

	End Sub

	''' <summary>
	''' Hands the project code, number and caller name to the report through globals. The report
	''' then opens without a dialog as a child of this form's MDI parent.
	''' </summary>
	Private Sub BtnDrucken_Click(
		sender As Object,
		e As EventArgs) _
		Handles BtnDrucken.Click

		Cursor.Current = Cursors.AppStarting
		gWoher = "FrmProjekte"
		gUeProjekt = TxtProCode.Text
		gUeProjektNummer = TxtProNr.Text
		Dim frmRapport As New Auswertungen.FrmAusRapPro1()
		frmRapport.MdiParent = Me.MdiParent
		frmRapport.Show()

	End Sub


	Private Sub KnopfPK_Click(
		sender As Object,
		e As EventArgs) _
		Handles KnopfPK.Click

		' gSchnittstelle chooses the source. Case 2 uses a late-bound COM object created by
		' ProgID. Case 4 shows a message and sets 0. Any other value takes LesenNaechstePKNr.
		Select Case gSchnittstelle
			Case 2
				Dim objmandant As Object
				Dim result As Object
				Dim pknr As Object
				Dim iPKNr As Integer
				Dim bolMandantLogin As Boolean

				Try
					' Non-numeric text starts the account browser at 0.
					If IsNumeric(TxtPersKonto.Text) Then
						iPKNr = CInt(TxtPersKonto.Text)
					Else
						iPKNr = 0
					End If
				Catch exFormat As FormatException
					iPKNr = 0
				End Try

				Try
					objmandant = CreateObject("FibuNT.Mandant")

					result = objmandant.Login(2, gMandantBuchhaltung)

					' A login result of 0 counts as success. The object's Pfad is then stored back
					' into gMandantBuchhaltung for later logins.
					If result = 0 Then
						bolMandantLogin = True
						gMandantBuchhaltung = objmandant.Pfad
					Else
						bolMandantLogin = False
						MsgBox("Sage Mandant konnte nicht geöffnet werden!", MsgBoxStyle.Critical, "SIEMI")
					End If

					If bolMandantLogin Then
						pknr = objmandant.NeuPK()
						' The browser starts at the current number. Its PKNr is written back, and
						' a FormatException when reading it leaves the text unchanged.
						pknr.browser(iPKNr)
						Try
							iPKNr = pknr.PKNr
							TxtPersKonto.Text = CStr(iPKNr)
						Catch exPK As FormatException
						End Try
					End If

				Catch ex As Exception
					' Any other failure, including failing to create the COM object, shows this
					' general message.
					MsgBox("Fehler beim Öffnen des Sage Mandanten!", MsgBoxStyle.Critical, "SIEMI")
				End Try
			Case 4
				MsgBox("Für Sage 200 Schnittstelle nicht relevant!", MsgBoxStyle.Critical, "SIEMI")
				TxtPersKonto.Text = "0"
				Exit Sub
			Case Else
				TxtPersKonto.Text = CStr(LesenNaechstePKNr())
		End Select
	End Sub
End Class
