' Event handlers for the entry fields of the report-editing form. They convert between a decimal
' quantity and hours/minutes, keep the service code and description combos in step, and check
' project code and number when the user leaves them. They enable or disable fields by the
' six-digit service code range, and control text selection and tab order. Shared state ties them
' together: intLastField holds the tab index of the last field left so clicks know whether to
' select, and Seite1Geaendert enables the save button once bolChange is set.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Stammdaten
Partial Public Class FrmRapporteBearbeiten
	Inherits System.Windows.Forms.Form

	Private Sub UneMinuten_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneMinuten.Leave
		Try
			' Minutes are rounded to the nearest twentieth of an hour (3-minute steps) before
			' being added to the whole hours. Example: 2 h 17 min gives 17/60*20 = 5.67, rounded
			' to 6, then 6/20 = 0.3, so the quantity becomes 2.3.
			Dim dblNummer As Double = CInt(UneStunden.Value) + (Math.Round(CInt(UneMinuten.Value)/60*20)/20)
			UneAnzahl.Value = dblNummer
		Catch ex As System.FormatException
			MsgBox("Bitte eine gültige Zahl eingeben!",MsgBoxStyle.ApplicationModal+MsgBoxStyle.Exclamation, "SIEMI")
			UneMinuten.SelectAll()
			UneMinuten.Focus()
		End Try
	End Sub
	Private Sub TxtAnzahl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahl.Leave
		Try
			Dim intLeisCode As Integer = 0
			Dim dblNummer As Double
			' The code counts only when LeistungenCodeOK accepts it. Otherwise intLeisCode stays
			' 0, which lies below 400000, so the hours/minutes split below still runs.
			If CmbLeistungsCode.Text.Trim.Length > 0 Then
				If LeistungenCodeOK(CmbLeistungsCode.Text,"") Then 
					intLeisCode = Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6)
				End if
			End if		
			' An empty quantity is written back as 0. A non-numeric one leaves dblNummer unset,
			' and focus returns to the field.
			If UneAnzahl.Value = Nothing Then
				UneAnzahl.Value=0
				dblNummer = 0
			Else		
				If IsNumeric(UneAnzahl.Value) Then 
					dblNummer = UneAnzahl.Value
				Else
					MsgBox("Bitte eine gültige Zahl eingeben!",MsgBoxStyle.ApplicationModal+MsgBoxStyle.Exclamation, "SIEMI")
					UneAnzahl.SelectAll()
					UneAnzahl.Focus()
				End If
			End If
			If gZeitStdMin Then
				' Codes 400000 to 899999 are not time-based, so hours and minutes are left as they
				' are. Otherwise the decimal is split back. Example: 2.3 gives Floor 2 hours and
				' Round(0.3*60) = 18 minutes.
				If (intLeisCode < 400000 Or intLeisCode > 899999) Then
					dblNummer = UneAnzahl.value 
					UneStunden.Value = Math.Floor(dblNummer)
					UneMinuten.Value = Math.Round((dblNummer-UneStunden.Value)*60,0)
				End If
			End If
		Catch ex As System.FormatException
			MsgBox("Bitte eine gültige Zahl eingeben!",MsgBoxStyle.ApplicationModal+MsgBoxStyle.Exclamation, "SIEMI")
			UneAnzahl.SelectAll()
			UneAnzahl.Focus()
		End Try
	End Sub
	Private Sub UneAnzahl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UneAnzahl.KeyDown
		' Ctrl+W puts strAnzahlLast back into the field.
		If e.KeyCode = Keys.W AndAlso e.Control Then
			UneAnzahl.text = strAnzahlLast
		End If
	End Sub
	''' <summary>
	''' Same Ctrl+W restore as the quantity field, here for the last service code (strLeistungLast).
	''' </summary>
	Private Sub CmbLeistungsCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbLeistungsCode.KeyDown
		If e.KeyCode = Keys.W AndAlso e.Control Then
			CmbLeistungsCode.text = strLeistungLast
		End If
	End Sub
	Private Sub BtnTextKons_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnTextKons.Click,BtnTextKonsB.Click
		System.Windows.Forms.Cursor.Current = Cursors.AppStarting
		' gLstCode is set before the text-preset dialog is created. It is the first six characters
		' of the code when a description longer than four characters is present, otherwise "0".
		If CmbLeistungsbezeichnung.Text.Trim.Length > 4 Then
			gLstCode = Mid(CmbLeistungsCode.Text,1,6)
		Else
			gLstCode = "0"
		End If
		Dim frmKon As New FrmTextKonsWahl()
		Dim strInLeistg As String
		frmKon.Refresh()
		System.Windows.Forms.Cursor.Current = Cursors.Default
		If FrmKon.ShowDialog(Me)= Windows.Forms.DialogResult.OK Then
			strInLeistg = TextKonserveLesen(FrmKon.strTextKonserve)
			If InStr(strInLeistg,"<Jahr>") > 0 Then 
				' Count -1 replaces every occurrence of <Jahr> with the current year, starting at
				' the first character.
				strInLeistg = Replace(strInLeistg,"<Jahr>",Year(Today),1,-1)
			End If
			' Both button pairs share this handler. A Tag of "Kom" fills the comment field, and
			' any other Tag fills the remark field.
			If sender.Tag="Kom" then TxtKommentar.Text = strInLeistg else TxtBemerkung.Text = strInLeistg
		End If
		' The dialog is disposed whether or not OK was chosen.
		FrmKon.Dispose()
	End Sub
	Private Sub TxtZeitBis_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtZeitBis.Leave
		ZeitBerechnen()
	End Sub
	Private Sub Seite1Geaendert()
		' This only ever enables the button and never disables it. Changes made while bolChange is
		' False leave it as it is.
		If bolChange = True Then
			BtnSpeichern.Enabled = True
		End If
	End Sub
	''' <summary>
	''' TxtBemerkung and TxtKommentar are also handled by On_TextChanged. Running Seite1Geaendert
	''' twice has the same effect as once.
	''' </summary>
	Private Sub On_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRapJahr.ValueChanged,UneRabatt.ValueChanged,DtpRapDat.ValueChanged,CmbAnsatzNr.ValueChanged,TxtBemerkung.TextChanged,UneAnsatzBetrag.ValueChanged,CmbWaehrung.ValueChanged,TxtZeitVon.ValueChanged,TxtZeitBis.ValueChanged,UneProAnzahl.ValueChanged,UneStunden.ValueChanged,UneAnzahlFW.ValueChanged,UneAnzahl.ValueChanged,UneMinuten.ValueChanged,TxtKommentar.TextChanged
		Seite1Geaendert()
	End Sub
	Private Sub FrmRapporteBearbeiten_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
		' An enabled save button marks unsaved changes. The user may save first, and the display
		' is cleared in every branch.
		If BtnSpeichern.Enabled Then
			If MsgBox("Soll die geänderte Leistung gespeichert werden?",MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				BtnSpeichern_Click(sender,e)
				DatenAnzeigeLoeschen()
			Else
				DatenAnzeigeLoeschen()
			End If
		Else
			DatenAnzeigeLoeschen()
		End If
		' When bolStop is set, DialogResult is reset to None, which keeps a modal form from
		' closing on this pass.
		If bolStop Then
			Me.DialogResult = Windows.Forms.DialogResult.None
		End If
	End Sub
	Private Sub TxtZeitVOn_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtZeitVon.Leave
		ZeitBerechnen()
	End Sub
	Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbWaehrung.AfterEnterEditMode,UneProAnzahl.AfterEnterEditMode,UneRabatt.AfterEnterEditMode,UneAnzahlFW.AfterEnterEditMode,UneAnsatzBetrag.AfterEnterEditMode,UneMinuten.AfterEnterEditMode,UneStunden.AfterEnterEditMode,DtpRapDat.AfterEnterEditMode,CmbProjekteCode.AfterEnterEditMode,CmbProjekteNummer.AfterEnterEditMode,CmbLeistungsCode.AfterEnterEditMode,CmbLeistungsbezeichnung.AfterEnterEditMode,CmbAnsatzNr.AfterEnterEditMode
		' Late-bound call, so every listed control must expose a selectAll method at runtime.
		sender.selectAll
	End Sub

	Private Sub On_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneProAnzahl.Leave,UneRabatt.Leave,UneAnzahlFW.Leave,UneAnzahl.Leave,UneMinuten.Leave,UneStunden.Leave,DtpRapDat.Leave,TxtZeitVon.Leave,TxtZeitBis.Leave,TxtBemerkung.Leave
		' The stored tab index lets TextMarkieren tell a first click in a field from later clicks
		' in the same field.
		intLastField = sender.tabindex
	End Sub
	Private Sub TextMarkieren(ByVal sender As Object)
		' All text is selected only when the click comes into a different field than the last one
		' recorded. Further clicks in the same field place the caret normally.
		If intLastField<>sender.tabindex Then 
			If TypeOf sender Is UltraNumericEditor then
				Dim ueName As UltraNumericEditor = CType(sender,UltraNumericEditor)
				If ueName IsNot Nothing Then
					ueName.Editor.SelectionStart = 0
					ueName.Editor.SelectionLength = ueName.Editor.TextLength
				End If
			ElseIf Not TypeOf sender Is UltraNumericEditor then
				Dim teName As UltraTextEditor = CType(sender,UltraTextEditor)
				If teName IsNot Nothing Then
					teName.Editor.SelectionStart = 0
					teName.Editor.SelectionLength = teName.Editor.TextLength
				End If
			End If
			intLastField = sender.tabindex
		End If
	End Sub
	Private Sub On_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneProAnzahl.MouseClick,UneRabatt.MouseClick,UneAnzahlFW.MouseClick,UneAnsatzBetrag.MouseClick,UneMinuten.MouseClick,UneStunden.MouseClick,UneAnzahl.MouseClick
		TextMarkieren(sender)
	End Sub
	Private Sub DtpRapDat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRapDat.Enter
		' Selection positions assume a dd.MM.yyyy layout: day at 0-1, month at 3-4, year at 6-9.
		DtpRapDat.SelectionStart = 0
		DtpRapDat.SelectionLength = 2
	End Sub
	Private Sub DtpRapDat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpRapDat.KeyUp
		If e.KeyCode = Keys.Left Then '<-
			' Left arrow at the start wraps to the year segment, and Right arrow at the end (10)
			' wraps to the day segment.
			If DtpRapDat.SelectionStart=0 Then
				DtpRapDat.SelectionStart = 6
				DtpRapDat.SelectionLength = 10
			End If
		ElseIf e.KeyCode = Keys.Right Then '->
			If DtpRapDat.SelectionStart=10 Then
				DtpRapDat.SelectionStart = 0
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart=3 Then
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart=6 Then
				DtpRapDat.SelectionLength = 4
			End If
		Else
			' While typing, the caret sitting at 2 or 5 means a segment is full, so selection
			' jumps to the next segment. Example: typing "1","5" in the day moves the caret to 2,
			' and the month gets selected.
			If DtpRapDat.SelectionStart=0 Then
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart=2 Then
				If IsNumeric(Mid(DtpRapDat.Text,1,1)) Then
					DtpRapDat.SelectionStart = 3
					DtpRapDat.SelectionLength = 2
				End If
			ElseIf DtpRapDat.SelectionStart=3 Then
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart=5 Then
				If IsNumeric(Mid(DtpRapDat.Text,4,1)) Then
					DtpRapDat.SelectionStart = 6
					DtpRapDat.SelectionLength = 4
				End If
			ElseIf DtpRapDat.SelectionStart=6 Then
				DtpRapDat.SelectionStart = 6
				DtpRapDat.SelectionLength = 4
			End If
		End If
	End Sub
	Private Sub DtpRapDat_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpRapDat.MouseClick
		' The value 3 marks that the date field's click-snap has already run. Later clicks keep
		' the caret until a Leave handler overwrites intLastField.
		If intLastField<>3 Then
			If DtpRapDat.SelectionStart=0 or _
			 DtpRapDat.SelectionStart=1 or _
			 DtpRapDat.SelectionStart=2 Then
				DtpRapDat.SelectionStart = 0
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart=2 or _
			 DtpRapDat.SelectionStart=3 or _
			 DtpRapDat.SelectionStart=4 Then
				DtpRapDat.SelectionStart = 3
				DtpRapDat.SelectionLength = 2
			ElseIf DtpRapDat.SelectionStart>=5 Then
				DtpRapDat.SelectionStart = 6
				DtpRapDat.SelectionLength = 4
			End If
			intLastField=3
		End If
	End Sub
	Private Sub DtpRapDat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpRapDat.Leave
		intLastField = sender.tabindex
	End Sub
	Private Sub CmbProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
		' The Focused check limits this to changes the user makes in this combo, not ones set in
		' code.
		If CmbProjekteCode.Focused Then
			SetProjekteNummerItem()
			UneRabatt.Value = ProjekteLeistungsrabattLesen(CmbProjekteCode.text)
			' A new project resets the rate number to the first entry and then reads that
			' project's standard rate number.
			CmbAnsatzNr.SelectedIndex = 0
			ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
			Seite1Geaendert()
		End If
	End Sub
	Private Sub CmbLeistungsCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLeistungsCode.SelectionChanged
		If CmbLeistungsCode.Focused Then
			' Code and description combos hold items in the same order, so the index is mirrored.
			' The Focused guard keeps the mirrored change from firing the other handler back.
			CmbLeistungsbezeichnung.SelectedIndex = CmbLeistungsCode.SelectedIndex
			AnzeigeAnpassenLeistungen()
		End If
	End Sub
	Private Sub CmbLeistungsbezeichnung_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLeistungsbezeichnung.SelectionChanged
		If CmbLeistungsbezeichnung.Focused Then
			CmbLeistungsCode.SelectedIndex = CmbLeistungsbezeichnung.SelectedIndex
			AnzeigeAnpassenLeistungen()
		End If
	End Sub
	Private Sub AnzeigeAnpassenLeistungen()
		If CmbLeistungsbezeichnung.Text.Trim.Length>0 Then
			CmbLeistungsCode.text = LeistungenCodeBezLesen(CmbLeistungsbezeichnung.text.Trim)
			LeistungenAnsaetzeLesen(Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6))
			' CInt on the first six characters requires the code to start with six digits.
			LblEinheit.Text = LeistungenEinheitLesen(CInt(Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6)))
			BerechnenL
			Dim intLstNummer As Integer = Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6)
			' Example: code 512345 enables the foreign-currency fields (400000-699999) when
			' gFWAusEin is on. It also disables all time fields, which stay enabled only below
			' 400000 or from 900000 up.
			If gFWAusEin Then
				If intLstNummer >= 400000 And intLstNummer < 700000 Then
					UneAnzahlFW.Enabled = True
					CmbWaehrung.Enabled = True
				Else
					UneAnzahlFW.Enabled = False
					CmbWaehrung.Enabled = False
				End If
			End If
			If intLstNummer <400000 Or intLstNummer >= 900000 Then
				TxtZeitVon.Enabled=True
				BtnVonZeit.enabled = True
				TxtZeitBis.Enabled = True
				BtnBisZeit.enabled = True
				UneStunden.Enabled = True
				UneMinuten.Enabled = True
			Else
				TxtZeitVon.Enabled=False
				BtnVonZeit.enabled = False
				TxtZeitBis.Enabled = False
				BtnBisZeit.enabled = False
				UneStunden.Enabled = False
				UneMinuten.Enabled = False
			End If
			Seite1Geaendert()
		End If
	End Sub
	Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.SelectionChanged
		If CmbProjekteNummer.Focused Then				
			SetProjekteCodeItem()
			CmbAnsatzNr.SelectedIndex = 0
			ProjekteStdAns_Nr_Lesen(CmbProjekteCode.Text.Trim)
			' Service data is reread because rates can depend on the project.
			' AnzeigeAnpassenLeistungen then repeats these lookups and sets the field enabling.
			If CmbLeistungsbezeichnung.Text.Trim.Length>0 Then
				CmbLeistungsCode.text = LeistungenCodeBezLesen(CmbLeistungsbezeichnung.text.Trim)
				LeistungenAnsaetzeLesen(Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6))
				LblEinheit.Text = LeistungenEinheitLesen(CInt(Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6)))
				BerechnenL
				AnzeigeAnpassenLeistungen
				Seite1Geaendert()
			End If
		End If
	End Sub
	Private Sub CmbProjekteCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.Leave
		If CmbProjekteCode.Text.Trim.Length>0 Then
			' A valid code loads the project's services, syncs the number combo and reads project
			' info, full or short per the menu toggle. It then recalculates the project and, when
			' a service code exists, the service.
			If ProjekteCodeOK(CmbProjekteCode.Text,"") = True Then
				PopulateLeistungen
				SetProjekteNummerItem()
				If MnuProInfoAusEin.Checked Then
					If CmbProjekteCode.Text.Trim.Length>0 Then
						ProInfoEinlesen(CmbProjekteCode.Text.Trim)
					End If
				Else
					If CmbProjekteCode.Text.Trim.Length>0 Then
						ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
					End If
				End If
				BerechnenP
				If not CmbLeistungsCode.Text.Trim.length=0 then
					BerechnenL 
				end if		
			Else
				' On an invalid code, focus goes back to the combo. An empty code only resyncs the
				' number combo.
				MsgBox(gProjektBezeichnungEZ & " nicht zugelassen!",MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, "SIEMI")
				CmbProjekteCode.SelectAll
				CmbProjekteCode.Focus
			End if
		Else	
			SetProjekteNummerItem()
		End If
		' intLastField is updated on every path, including the invalid-code path.
		intLastField = sender.tabindex
	End Sub
	Private Sub CmbProjekteNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteNummer.Leave
		If CmbProjekteNummer.Text.Trim.Length>0 Then
			' Mirror of CmbProjekteCode_Leave, validating by number instead. The code combo is
			' synced first, so the info reads below use the matching code.
			If ProjekteCodeOK("",CmbProjekteNummer.Text) Then
				SetProjekteCodeItem()
				PopulateLeistungen
				If MnuProInfoAusEin.Checked Then
					If CmbProjekteCode.Text.Trim.Length>0 Then
						ProInfoEinlesen(CmbProjekteCode.Text.Trim)
					End If
				Else
					If CmbProjekteCode.Text.Trim.Length>0 Then
						ProInfoKurzEinlesen(CmbProjekteCode.Text.Trim)
					End If
				End If
				BerechnenP
				If not CmbLeistungsCode.Text.Trim.length=0 then
					BerechnenL 
				end if		
			Else
				MsgBox(gProjektBezeichnungEZ & " nicht zugelassen!",MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, "SIEMI")
				CmbProjekteNummer.SelectAll
				CmbProjekteNummer.Focus
			End if
		Else	
			SetProjekteCodeItem()
		End If
		intLastField = sender.tabindex
	End Sub
	Private Sub On1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtZeitVOn.MouseClick, TxtZeitBis.MouseClick
		' The time fields select their whole content on every click and on entry.
		sender.selectall
	End Sub
	Private Sub On_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtZeitVOn.Enter,TxtZeitBis.Enter 
		sender.selectall
	End Sub
	Private Sub On_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKommentar.TextChanged,TxtBemerkung.TextChanged 
		Seite1Geaendert()
	End Sub

	Private Sub UneAnzahl_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahl.AfterEnterEditMode
		Try
			Dim intLeisCode As Integer = 0
			If CmbLeistungsCode.Text.Trim.Length > 0 Then
				If LeistungenCodeOK(CmbLeistungsCode.Text,"") Then
					intLeisCode = Microsoft.VisualBasic.Left(CmbLeistungsCode.Text,6)
				End if
			End if
			Dim dblNummer As Double = UneAnzahl.value
			' Reihenfolge festlegen
			If dblNummer > 0 and gZeitStdMin = True Then
				UneStunden.TabIndex = 209
				UneMinuten.TabIndex = 210
			ElseIf gZeitStdMin = True Then 
				If (intLeisCode < 400000 Or intLeisCode > 899999) Then
					UneStunden.TabIndex = 9
					UneMinuten.TabIndex = 10
				Else
					UneStunden.TabIndex = 209
					UneMinuten.TabIndex = 210
				End If
			End If	
			If dblnummer > 0 and gZeitAusEin = True Then
				TxtZeitVon.TabIndex = 211
				BtnVonZeit.TabIndex = 212
				TxtZeitBis.TabIndex = 213
				BtnBisZeit.TabIndex = 214
			ElseIf gZeitAusEin = True Then
				TxtZeitVon.TabIndex = 11
				BtnVonZeit.TabIndex = 12
				TxtZeitBis.TabIndex = 13
				BtnBisZeit.TabIndex = 14
			End If
	   Catch ex As System.NotImplementedException
		End Try
		sender.selectAll
	End Sub

	Private Sub BtnValidieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnValidieren.Click,BtnValidierenB.Click
		' Same Tag convention as the text-preset buttons: "Kom" checks the comment, anything else
		' checks the remark.
		If sender.Tag="Kom" then
			UltraSpellChecker.ShowSpellCheckDialog(TxtKommentar)
		Else
			UltraSpellChecker.ShowSpellCheckDialog(TxtBemerkung)
		End If
	End Sub
	Private Sub CmbWaehrung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbWaehrung.Leave
		If CmbWaehrung.Text.Trim.Length > 0 Then
			' Text that matches no list entry resets to the first currency and returns at once.
			' Nothing is recomputed and intLastField is not updated on this path.
			If CmbWaehrung.SelectedIndex <0 then
				CmbWaehrung.SelectedIndex = 0
				Exit Sub
			Else
				Dim dblWaehrung As Double= WaehrungFaktorLesen(CmbWaehrung.Text)
				If dblWaehrung >0 Then
					Try
						' Base-currency quantity is the foreign amount times the factor, rounded
						' to two decimals. Example: 33.33 * 1.1 = 36.663, then 3666.3 rounds to
						' 3666, giving 36.66. A factor of 0 or below leaves the quantity
						' untouched.
						Dim dblNummer As Double = UneAnzahlFW.Text * dblWaehrung
						dblNummer = Math.Round((dblNummer * 100),0)/100
						UneAnzahl.Value=dblNummer
					Catch ex As System.FormatException
						MsgBox("Fehler beim Berechnen von Anzahl in Leitwährung: "& ex.Message,MsgBoxStyle.ApplicationModal+MsgBoxStyle.Critical, "SIEMI")
					Catch ex As System.InvalidCastException
						MsgBox("Fehler beim Berechnen von Anzahl in Leitwährung: "& ex.Message,MsgBoxStyle.ApplicationModal+MsgBoxStyle.Critical, "SIEMI")
					End Try
				End If
			End If
		Else
			' An empty currency falls back to the first entry, and unlike the unmatched case,
			' execution goes on to record intLastField.
			CmbWaehrung.SelectedIndex = 0
		End If
		intLastField = sender.tabindex
	End Sub
End Class
