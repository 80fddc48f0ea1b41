' Event handlers for a report-selection form that keep its input fields in step with one another.
' Key and click handlers on the end-date picker and the report-number editor move the selection
' between fields and switch the matching selection mode; AnzeigeZeitbereich then shows or hides
' the controls for that mode. The field intLastField holds the TabIndex of the last field entered,
' so a field's text is auto-selected only on the first click after entering it. Project groups go
' from the list box to a string, through a dialog, and back through a database lookup. Closing the
' form notifies the IFormAction found above its MDI parent.
#Region "Imports"

Imports branevo.SIEMI2023.Common

#End Region

Partial Public Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

#Region "Variablen"

#End Region

#Region "Funktionene von und bei Netz vorhanden"


	''' <summary>
	''' The date text is treated as three segments: characters 0–1, 3–4 and 6–9. Left at position 0
	''' wraps to the last segment, and Right at position 10 (the end) wraps to the first. For any
	''' other key, once two characters are typed the caret sits at 2 or 5, and the selection moves
	''' to the next segment only if that segment's first character is a digit.
	''' </summary>
	Private Sub DtpBisDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
		If e.KeyCode = System.Windows.Forms.Keys.Left Then
			If Me.DtpBisDat.SelectionStart = 0 Then
				Me.DtpBisDat.SelectionStart = 6
				Me.DtpBisDat.SelectionLength = 10
			End If
		ElseIf e.KeyCode = System.Windows.Forms.Keys.Right Then
			If Me.DtpBisDat.SelectionStart = 10 Then
				Me.DtpBisDat.SelectionStart = 0
				Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart = 3 Then
				Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart = 6 Then
				Me.DtpBisDat.SelectionLength = 4
			End If
		Else
			If Me.DtpBisDat.SelectionStart = 0 Then
				Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart = 2 Then
				If IsNumeric(Mid(Me.DtpBisDat.Text, 1, 1)) Then
					Me.DtpBisDat.SelectionStart = 3
					Me.DtpBisDat.SelectionLength = 2
				End If
			ElseIf Me.DtpBisDat.SelectionStart = 3 Then
				Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart = 5 Then
				' Mid is 1-based, so position 4 is the first character of the second segment
				' (index 3).
				If IsNumeric(Mid(Me.DtpBisDat.Text, 4, 1)) Then
					Me.DtpBisDat.SelectionStart = 6
					Me.DtpBisDat.SelectionLength = 4
				End If
			ElseIf Me.DtpBisDat.SelectionStart = 6 Then
				Me.DtpBisDat.SelectionStart = 6
				Me.DtpBisDat.SelectionLength = 4
			End If
		End If
	End Sub
	Private Sub DtpBisDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
		' The selection is snapped only on the first click after entering this field. Later clicks
		' leave the caret where the user put it. Position 2 is caught by the first branch, so it
		' selects the first segment.
		If Me.intLastField <> Me.DtpBisDat.TabIndex Then
			If Me.DtpBisDat.SelectionStart = 0 Or Me.DtpBisDat.SelectionStart = 1 Or Me.DtpBisDat.SelectionStart = 2 Then
				Me.DtpBisDat.SelectionStart = 0 : Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart = 2 Or Me.DtpBisDat.SelectionStart = 3 Or Me.DtpBisDat.SelectionStart = 4 Then
				Me.DtpBisDat.SelectionStart = 3 : Me.DtpBisDat.SelectionLength = 2
			ElseIf Me.DtpBisDat.SelectionStart >= 5 Then
				Me.DtpBisDat.SelectionStart = 6 : Me.DtpBisDat.SelectionLength = 4
			End If
			Me.intLastField = Me.DtpBisDat.TabIndex
			' The radio-button CheckedChanged handlers refresh the layout only when the button
			' itself has focus, so this assignment alone does not run AnzeigeZeitbereich.
			RbZeitbereich.Checked = True
		End If
	End Sub

	'Markiert den Text in einer Textbox, wenn Sie den Focus erhaelt.
	Private Sub OnZahl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneRapNr.MouseClick
		Me.TextMarkieren(sender)
		RbRapNr.Checked = True
	End Sub
	'Markiert den Text in einer Textbox, wenn sie den Focus erhaelt.
	Private Sub TextMarkieren(ByVal sender As Object)
		' sender.tabindex is late-bound. Any control works here, but only an UltraNumericEditor
		' gets its whole text selected.
		If Me.intLastField <> sender.tabindex Then
			If TypeOf sender Is Infragistics.Win.UltraWinEditors.UltraNumericEditor Then
				Dim c As Infragistics.Win.UltraWinEditors.UltraNumericEditor = TryCast(sender, Infragistics.Win.UltraWinEditors.UltraNumericEditor)
				If c IsNot Nothing Then
					c.Editor.SelectionStart = 0 : c.Editor.SelectionLength = c.Editor.TextLength

				End If
			End If
			Me.intLastField = sender.tabindex
		End If
	End Sub
#End Region

#Region "Funktionene von Bei Netz abgekupfert"


	Private Sub CmbVonMit_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbVonMit.SelectionChanged

		' Runs only for a change the user makes in the focused combo, not when the selection is
		' set in code. The end employee is set to the same index as the start employee.
		If CType(Me.CmbVonMit, Infragistics.Win.UltraWinEditors.TextEditorControlBase).Focused Then
			Me.CmbBisMit.SelectedIndex = Me.CmbVonMit.SelectedIndex
			Me.dtVisum1Ende = ModuleTools.LesenVisum1Ende(Me.CmbVonMit.Text, 0)
			If IsDate(Me.dtVisum1Ende) Then
				' A year of 1900 or earlier is treated as "no date recorded", so the date is added
				' to the checkbox caption only for later years.
				If Year(Me.dtVisum1Ende) > 1900 Then
					Me.CbVisum1.Text = "Rapport abgegeben (bereits abgegeben bis " & Me.dtVisum1Ende & ")"
				Else
					Me.CbVisum1.Text = "Rapport abgegeben"
				End If
			Else
				Me.CbVisum1.Text = "Rapport abgegeben"
			End If
		End If
	End Sub

	Private Sub RbRapNr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbRapNr.CheckedChanged
		If Me.RbRapNr.Focused Then
			Me.AnzeigeZeitbereich()
		End If
	End Sub
	Private Sub RbZeitbereich_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbZeitbereich.CheckedChanged
		If Me.RbZeitbereich.Focused Then
			Me.AnzeigeZeitbereich()
		End If
	End Sub
	''' <summary>
	''' Shows either the report-number editor or the date-range pickers, based on which radio button
	''' is checked. In report-number mode CbVisum1 is always unchecked and disabled, and it is
	''' visible only when gVisum1 is set. In date mode, with gVisum1 off, the checkbox keeps
	''' whatever state it had.
	''' </summary>
	Private Sub AnzeigeZeitbereich()
		If Me.RbRapNr.Checked Then
			Me.UneRapNr.Visible = True
			Me.DtpVonDat.Visible = False
			Me.DtpBisDat.Visible = False
			Me.LblBis.Visible = False
			Me.RbZeitbereich.Text = "Datum"
			Me.CbVisum1.Checked = False
			If gVisum1 Then
				Me.CbVisum1.Visible = True
				Me.CbVisum1.Enabled = False
			Else
				Me.CbVisum1.Visible = False
				Me.CbVisum1.Enabled = False
			End If
		Else
			Me.UneRapNr.Visible = False
			Me.DtpVonDat.Visible = True
			Me.DtpBisDat.Visible = True
			Me.LblBis.Visible = True
			Me.RbZeitbereich.Text = "Datum von"
			If gVisum1 Then
				Me.CbVisum1.Visible = True
				Me.CbVisum1.Enabled = True
			End If
		End If
		If Me.RbIstzeitenvergleich.Checked Then
			Me.GroupBox3.Visible = False
			Me.CbMitBemIntern.Visible = False
		Else
			Me.GroupBox3.Visible = True
			Me.CbMitBemIntern.Visible = True
		End If
		If Me.RbMitBetr.Checked Or Me.RbMitBetrProTag.Checked Then
			Me.CbDetailQuer.Visible = True
		Else
			Me.CbDetailQuer.Visible = False
		End If
	End Sub

	Private Sub On_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
	RbOhneBetr.Click, _
	RbohneBetrProTag.Click, _
	RbMitBetr.Click, _
	RbMitBetrProTag.Click, _
	RbMitZeit.Click, _
	RbTagesübersicht.Click, _
	RbIstzeitenvergleich.Click
		Me.AnzeigeZeitbereich()
	End Sub

	''' <summary>
	''' Each of the four Set…Item methods keeps a pair of combos in step by DataValue. It searches
	''' the other combo's items in order for the first one with the same DataValue and selects it.
	''' With nothing selected, focus goes back to the source combo instead.
	''' </summary>
	Private Sub SetVonProjekteCodeItem()
		Dim intIndex As Integer
		Dim intDataValue As Integer

		If Not IsNothing(Me.CmbVonProNr.SelectedItem) Then
			intDataValue = Me.CmbVonProNr.SelectedItem.DataValue
			intIndex = 0
			Do While Me.CmbVonPro.Items(intIndex).DataValue <> intDataValue
				intIndex += 1
			Loop
			Me.CmbVonPro.SelectedItem = Me.CmbVonPro.Items(intIndex)
		Else
			Me.CmbVonProNr.Focus()
		End If
	End Sub
	Private Sub SetVonProjekteNummerItem()
		Dim intIndex As Integer
		Dim intDataValue As Integer

		If Not IsNothing(Me.CmbVonPro.SelectedItem) Then
			intDataValue = Me.CmbVonPro.SelectedItem.DataValue
			intIndex = 0
			Do While Me.CmbVonProNr.Items(intIndex).DataValue <> intDataValue
				intIndex += 1
			Loop
			Me.CmbVonProNr.SelectedItem = Me.CmbVonProNr.Items(intIndex)
		Else
			Me.CmbVonPro.Focus()
		End If
	End Sub

	Private Sub SetbisProjekteCodeItem()
		Dim intIndex As Integer
		Dim intDataValue As Integer

		If Not IsNothing(Me.CmbBisProNr.SelectedItem) Then
			intDataValue = Me.CmbBisProNr.SelectedItem.DataValue
			intIndex = 0
			Do While Me.CmbBisPro.Items(intIndex).DataValue <> intDataValue
				intIndex += 1
			Loop
			Me.CmbBisPro.SelectedItem = Me.CmbBisPro.Items(intIndex)
		Else
			Me.CmbBisProNr.Focus()
		End If
	End Sub
	Private Sub SetBisProjekteNummerItem()
		Dim intIndex As Integer
		Dim intDataValue As Integer

		If Not IsNothing(Me.CmbBisPro.SelectedItem) Then
			intDataValue = Me.CmbBisPro.SelectedItem.DataValue
			intIndex = 0
			Do While Me.CmbBisProNr.Items(intIndex).DataValue <> intDataValue
				intIndex += 1
			Loop
			Me.CmbBisProNr.SelectedItem = Me.CmbBisProNr.Items(intIndex)

		Else
			Me.CmbBisPro.Focus()
		End If
	End Sub

	Private Sub BtnProGru_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnProGru.Click
		Dim ProGruFenster As FrmProjektGruppen
		Dim Antwort As DialogResult
		System.Windows.Forms.Cursor.Current = Cursors.AppStarting
		strProGru = ProjektGruppenZuString()
		ProGruFenster = New FrmProjektGruppen
		ProGruFenster.strPProGru = Me.strProGru
		System.Windows.Forms.Cursor.Current = Cursors.Default
		Antwort = ProGruFenster.ShowDialog(Me)
		If Antwort = DialogResult.OK Then
			Me.strProGru = ProGruFenster.strPProGru
			ProjektGruppenLesen(Me.strProGru)
			Me.LbProjektGruppen.Refresh()
		End If
		ProGruFenster.Dispose()
	End Sub

	''' <summary>
	''' Builds the group string by writing one character per list entry into the template from
	''' LeereProjektgruppe. The first two characters of an entry give its 1-based position, and the
	''' third character is the value written there.
	''' </summary>
	Private Function ProjektGruppenZuString() As String
		Dim K As Integer
		Dim I As Integer
		Dim strBuffer As String
		Dim strZeichen As String

		strBuffer = branevo.SIEMI2023.Common.ModuleTools.LeereProjektgruppe
		I = 0
		strZeichen = ""
		For K = 0 To Me.LbProjektGruppen.Items.Count - 1
			If Not Me.LbProjektGruppen.Items(K) = "" Then
				I = Strings.Left(Me.LbProjektGruppen.Items(K), 2)
				strZeichen = Mid(Me.LbProjektGruppen.Items(K), 3, 1)
			End If
			strBuffer = Strings.Left(strBuffer, I - 1) & strZeichen & Strings.Right(strBuffer, 40 - I)
		Next K
		Return strBuffer
	End Function

	Private Sub ProjektGruppenLesen(ByVal strProjektGruppen As String)
		Dim con1 As New System.Data.SqlClient.SqlConnection
		Dim Cmd1 As New System.Data.SqlClient.SqlCommand
		Dim Rd1 As System.Data.SqlClient.SqlDataReader

		Dim strKunden As String
		Dim strEintrag As String

		strKunden = ""

		' An empty input is replaced by the empty template before conversion, so
		' ProjektGruppenReturn always gets a non-empty string here.
		If strProjektGruppen = "" Then strProjektGruppen = ModuleTools.LeereProjektgruppe

		If strProjektGruppen <> "" Then strKunden = ModuleTools.ProjektGruppenReturn(strProjektGruppen.Trim())

		If strKunden <> "" Then
			' strKunden is placed into the IN clause as text; only FirmaID is passed as a
			' parameter.
			SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen" & _
							" Where " & _
							"FirmaID = @FirmaID" & _
							" and Code In (" & strKunden & ")" &
							" Order By Code"
			con1.ConnectionString = myConnectionString
			con1.Open()
			Try
				Cmd1.Connection = con1
				Cmd1.CommandText = SqlString
				Cmd1.Parameters.AddWithValue("@FirmaID", gFirma)
				Rd1 = Cmd1.ExecuteReader
				' The list is cleared only after the reader opens, so a failed query leaves the
				' old entries in place. Each entry becomes Code, a tab, then Beschreibung.
				Me.LbProjektGruppen.Items.Clear()
				Do While Rd1.Read
					strEintrag = Rd1.GetString(1)
					strEintrag = strEintrag & vbTab & Rd1.GetString(2)
					Me.LbProjektGruppen.Items.Add(strEintrag)
				Loop
				Rd1.Close()
			Catch excp As Data.DataException
				MsgBox(excp.Message)
			Finally
				If Rd1 IsNot Nothing Then Rd1.Close()
				con1.Close()
			End Try
		Else
			Me.LbProjektGruppen.Items.Clear()
			'Nichts voll Eintraege loeschen
		End If
	End Sub

	Private Function ProjektGruppenAnzeige() As String
		Dim strAnzeige As String
		Dim I As Integer
		Dim strEintrag As String

		strAnzeige = ""
		If Me.LbProjektGruppen.Items.Count > 0 Then
			For I = 0 To Me.LbProjektGruppen.Items.Count - 1
				strEintrag = Me.LbProjektGruppen.Items(I)
				If strAnzeige.Length > 0 Then
					' Drops the first four characters of each entry; for example "ABC" + tab +
					' "Bau" yields "Bau". Entries are joined with " / " after a "Projektgruppe(n):
					' " prefix.
					strAnzeige = strAnzeige & " / " & Mid(strEintrag, 5, strEintrag.Length - 4)
				Else
					strAnzeige = strAnzeige & "Projektgruppe(n): " & Mid(strEintrag, 5, strEintrag.Length - 4)
				End If
			Next
		End If
		ProjektGruppenAnzeige = strAnzeige
	End Function

#End Region

#Region "Form Closed"
	''' <summary>
	'''   Schliesst das Fenster und gibt den Focus an das MDI-Form zurueck
	''' </summary>
	Private Sub FrmAusRapMit1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

		Try
			GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
		Catch ex As AccessViolationException
			MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
		End Try
	End Sub

	''' <summary>
	''' Recurses up the Parent chain, and each parent's result overwrites the current control's own
	''' match. The result therefore depends only on the topmost ancestor: that control if it
	''' implements IFormAction, otherwise Nothing.
	''' </summary>
	Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
		Dim parentForm As IFormAction = Nothing

		If TypeOf (ctrl) Is IFormAction Then
			parentForm = DirectCast(ctrl, IFormAction)
		End If

		If Not (ctrl.Parent Is Nothing) Then
			parentForm = GetMIDParent(ctrl.Parent)
		End If
		Return parentForm
	End Function

#End Region

End Class
