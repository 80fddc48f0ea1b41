' Sets up the report overview grid and supplies a data adapter for the address table.
' FormatDataGrid works on band 0 of DataGridRapport, column by column for indices 0 to 20. For
' each column it sets the caption, alignment, editor style and a width taken from intSpaltenRap at
' the same index. Each column's visibility comes from a menu check state, a global setting, or
' both. It then puts the sort arrow on the column chosen by intSortExpression and
' strSortDirection. CreateSqlDataAdapter is independent of the grid: it builds select, insert,
' update and delete commands for mAdressen on the caller's connection, with each parameter tied to
' the AdressenID or Suchschluessel column of the filled table.
Imports System.Windows
Imports System.Drawing
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports branevo.SIEMI2023.Common.clsDateiErsetzung
Imports branevo.SIEMI2023.Common.ModuleFirmendaten
Imports branevo.SIEMI2023.Common.ModuleGlobalRapportDat
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten.FrmAdressenauswahlRap
Imports branevo.SIEMI2023.Stammdaten.FrmRapportjahrAuswahl


Partial Public Class FrmRapporteUebersicht
	Inherits System.Windows.Forms.Form

	'#Region "Vorbereitung des Datagrids"

	'#End Region

	'#Region "Formatierung des Datagrids"

	Private Sub FormatDataGrid()

		' Columns(0) through Columns(20) are read by index, so the grid must already be bound with
		' at least 21 columns in band 0. intSpaltenRap must likewise hold at least 21 widths, or
		' the indexing throws.
		With DataGridRapport
			.DisplayLayout.Bands.Item(0).Columns(0).Header.Caption = "Rapport-ID"
			.DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(0).Width = intSpaltenRap(0)
			' Both branches set Hidden explicitly, so calling this again after the menu item is
			' toggled shows or hides the column to match.
			If MnuRapporteId.Checked Then .DisplayLayout.Bands(0).Columns(0).Hidden = False Else .DisplayLayout.Bands(0).Columns(0).Hidden = True

			.DisplayLayout.Bands(0).Columns(1).Header.Caption = "Datum"
			' The date column gets a spin editor and is the only column here with a date style;
			' the other text columns use EditButton.
			.DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateWithSpin
			.DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(1).Width = intSpaltenRap(1)

			' Column 2's caption comes from the global gProjektBezeichnungEZ, and column 3 uses
			' gProjektBezeichnungEW with "-Nr." appended, so these captions change with
			' configuration rather than being fixed text.
			.DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEZ
			.DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(2).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(2).Width = intSpaltenRap(2)

			.DisplayLayout.Bands(0).Columns(3).Header.Caption = gProjektBezeichnungEW & "-Nr."
			.DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(3).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(3).Width = intSpaltenRap(3)
			' Hidden is set only when gProjektNrAktiv is False. When it is True, the column keeps
			' whatever Hidden state it already had.
			If gProjektNrAktiv = False Then .DisplayLayout.Bands(0).Columns(3).Hidden = True

			.DisplayLayout.Bands(0).Columns(4).Header.Caption = "Ansatz-Nr."
			.DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(4).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(4).Width = intSpaltenRap(4)
			If MnuAnsatzNummer.Checked Then .DisplayLayout.Bands(0).Columns(4).Hidden = False Else .DisplayLayout.Bands(0).Columns(4).Hidden = True

			.DisplayLayout.Bands(0).Columns(5).Header.Caption = "Code"
			.DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(5).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(5).Width = intSpaltenRap(5)

			.DisplayLayout.Bands(0).Columns(6).Header.Caption = "Bezeichnung"
			.DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(6).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(6).Width = intSpaltenRap(6)

			' Column 7's caption depends on gRapportZusatz: "Kostenstelle" gives "KST" and
			' "Rapportjahr" gives "Jahr". Any other value is padded with five spaces and cut to
			' five characters by Mid. For example, "Abt" becomes "Abt  ", "Bereich" becomes
			' "Berei", and an empty value gives five spaces.
			If gRapportZusatz = "Kostenstelle" Then
				.DisplayLayout.Bands(0).Columns(7).Header.Caption = "KST"
			ElseIf gRapportZusatz = "Rapportjahr" Then
				.DisplayLayout.Bands(0).Columns(7).Header.Caption = "Jahr"
			Else
				.DisplayLayout.Bands(0).Columns(7).Header.Caption = Mid(gRapportZusatz & "     ", 1, 5)
			End If
			.DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(7).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(7).Width = intSpaltenRap(7)

			' Whatever caption was chosen above, column 7 is hidden when gRapportJahr is 0.
			' Otherwise its Hidden state is left unchanged.
			If gRapportJahr = 0 Then .DisplayLayout.Bands(0).Columns(7).Hidden = True

			.DisplayLayout.Bands(0).Columns(8).Header.Caption = "Einh."
			.DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(8).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(8).Width = intSpaltenRap(8)

			' Columns 9 to 13 are the numeric columns: right-aligned in header and cell,
			' restricted to non-negative doubles, and made editable with AllowEdit.
			.DisplayLayout.Bands(0).Columns(9).Header.Caption = "Anzahl"
			.DisplayLayout.Bands(0).Columns(9).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(9).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DoubleNonNegative
			.DisplayLayout.Bands(0).Columns(9).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.DisplayLayout.Bands(0).Columns(9).Width = intSpaltenRap(9)

			.DisplayLayout.Bands(0).Columns(10).Header.Caption = "pro Anzahl"
			.DisplayLayout.Bands(0).Columns(10).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(10).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DoubleNonNegative
			.DisplayLayout.Bands(0).Columns(10).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.DisplayLayout.Bands(0).Columns(10).Width = intSpaltenRap(10)
			' The column is shown only when both gRapProAnzahl and the menu item are true; if
			' either is False it is hidden. With Or, both operands are evaluated, which is
			' harmless for these plain Boolean values.
			If gRapProAnzahl = False Or MnuProAnzahl.Checked = False Then
				.DisplayLayout.Bands(0).Columns(10).Hidden = True
			Else
				.DisplayLayout.Bands(0).Columns(10).Hidden = False
			End If

			.DisplayLayout.Bands(0).Columns(11).Header.Caption = "Faktor"
			.DisplayLayout.Bands(0).Columns(11).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(11).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DoubleNonNegative
			.DisplayLayout.Bands(0).Columns(11).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.DisplayLayout.Bands(0).Columns(11).Width = intSpaltenRap(11)
			' The factor column follows only its menu item; no global flag is involved.
			If MnuLeistungenFaktor.Checked Then .DisplayLayout.Bands(0).Columns(11).Hidden = False Else .DisplayLayout.Bands(0).Columns(11).Hidden = True

			.DisplayLayout.Bands(0).Columns(12).Header.Caption = "Rabatt"
			.DisplayLayout.Bands(0).Columns(12).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(12).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DoubleNonNegative
			.DisplayLayout.Bands(0).Columns(12).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.DisplayLayout.Bands(0).Columns(12).Width = intSpaltenRap(12)
			' Same two-condition rule as column 10: the discount column needs both gRapRabatt and
			' MnuRabatt checked to be visible.
			If gRapRabatt = False Or MnuRabatt.Checked = False Then
				.DisplayLayout.Bands(0).Columns(12).Hidden = True
			Else
				.DisplayLayout.Bands(0).Columns(12).Hidden = False
			End If

			.DisplayLayout.Bands(0).Columns(13).Header.Caption = "Betrag"
			.DisplayLayout.Bands(0).Columns(13).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(13).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
			.DisplayLayout.Bands(0).Columns(13).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DoubleNonNegative
			.DisplayLayout.Bands(0).Columns(13).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
			.DisplayLayout.Bands(0).Columns(13).Width = intSpaltenRap(13)
			' The amount column is hidden when gStatus is 7 or higher, even if the menu item is
			' checked. For example, gStatus 7 with the menu checked hides it, while gStatus 6 with
			' the menu checked shows it.
			If gStatus >= 7 Or MnuBetrag.Checked = False Then .DisplayLayout.Bands(0).Columns(13).Hidden = True Else .DisplayLayout.Bands(0).Columns(13).Hidden = False

			.DisplayLayout.Bands(0).Columns(14).Header.Caption = "Faktura-Nr."
			.DisplayLayout.Bands(0).Columns(14).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(14).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(14).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(14).Width = intSpaltenRap(14)
			' The invoice number column depends only on MnuFakturenNummer.
			If MnuFakturenNummer.Checked Then .DisplayLayout.Bands(0).Columns(14).Hidden = False Else .DisplayLayout.Bands(0).Columns(14).Hidden = True

			.DisplayLayout.Bands(0).Columns(15).Header.Caption = "Startzeit"
			.DisplayLayout.Bands(0).Columns(15).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(15).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(15).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(15).Width = intSpaltenRap(15)
			' The start time and end time columns each need gZeitAusEin plus their own menu item
			' (MnuZeitEinGrid for start, MnuZeitAusGrid for end), so either column can be shown
			' without the other.
			If gZeitAusEin = False Or MnuZeitEinGrid.Checked = False Then .DisplayLayout.Bands(0).Columns(15).Hidden = True Else .DisplayLayout.Bands(0).Columns(15).Hidden = False

			.DisplayLayout.Bands(0).Columns(16).Header.Caption = "Endzeit"
			.DisplayLayout.Bands(0).Columns(16).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(16).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(16).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(16).Width = intSpaltenRap(16)
			If gZeitAusEin = False Or MnuZeitAusGrid.Checked = False Then .DisplayLayout.Bands(0).Columns(16).Hidden = True Else .DisplayLayout.Bands(0).Columns(16).Hidden = False

			.DisplayLayout.Bands(0).Columns(17).Header.Caption = "Kommentar"
			.DisplayLayout.Bands(0).Columns(17).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			' Comment text can span several lines in a cell and is centred vertically, which keeps
			' it aligned with single-line cells when rows grow taller.
			.DisplayLayout.Bands(0).Columns(17).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
			.DisplayLayout.Bands(0).Columns(17).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(17).CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
			.DisplayLayout.Bands(0).Columns(17).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(17).Width = intSpaltenRap(17)

			' The abgegeben and visiert columns get no editor style, and each is hidden only when
			' its own flag, gVisum1 or gVisum2, is False.
			.DisplayLayout.Bands(0).Columns(18).Header.Caption = "abgegeben"
			.DisplayLayout.Bands(0).Columns(18).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(18).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(18).Width = intSpaltenRap(18)
			If gVisum1 = False Then .DisplayLayout.Bands(0).Columns(18).Hidden = True

			.DisplayLayout.Bands(0).Columns(19).Header.Caption = "visiert"
			.DisplayLayout.Bands(0).Columns(19).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(19).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(19).Width = intSpaltenRap(19)
			If gVisum2 = False Then .DisplayLayout.Bands(0).Columns(19).Hidden = True

			.DisplayLayout.Bands(0).Columns(20).Header.Caption = "Bemerkungen (intern)"
			.DisplayLayout.Bands(0).Columns(20).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
			' The internal remarks column is formatted like the comment column: multi-line,
			' vertically centred, with an edit button.
			.DisplayLayout.Bands(0).Columns(20).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
			.DisplayLayout.Bands(0).Columns(20).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			.DisplayLayout.Bands(0).Columns(20).CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
			.DisplayLayout.Bands(0).Columns(20).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
			.DisplayLayout.Bands(0).Columns(20).Width = intSpaltenRap(20)

			' Refresh redraws the grid so that all layout changes made in the block take effect
			' together.
			.Refresh()
		End With

		' Only negative sort indexes are corrected, to 0. Any other value is used directly as a
		' column index, so it must lie within band 0's column count.
		If intSortExpression < 0 Then intSortExpression = 0
		' A direction of "1" shows an ascending arrow. Any other string, including an empty one,
		' shows descending.
		If strSortDirection = "1" Then
			DataGridRapport.DisplayLayout.Bands.Item(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
		Else    'SortIndicator 
			DataGridRapport.DisplayLayout.Bands.Item(0).Columns(intSortExpression).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
		End If
	End Sub

	'#End Region

	Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

		' With AddWithKey, Fill adds missing columns along with primary key information from the
		' source, so the filled table knows AdressenID as its key for later updates and row
		' lookups.
		Dim adapter As New SqlDataAdapter
		adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

		' Create and set the SELECT command on the SqlDataAdapter.
		adapter.SelectCommand = New SqlCommand( _
			"Select AdressenID, Suchschluessel FROM mAdressen", connection)

		' Create and set the INSERT command on the SqlDataAdapter.
		adapter.InsertCommand = New SqlCommand( _
			"INSERT INTO mAdressen (AdressenID, Suchschluessel) " & _
			"VALUES (@AdressenID, @Suchschluessel)", connection)

		' Create and set the UPDATE command on the SqlDataAdapter.
		adapter.UpdateCommand = New SqlCommand( _
			"UPDATE mAdressen Set AdressenID = @AdressenID, Suchschluessel = @Suchschluessel " & _
			"WHERE AdressenID = @oldAdressenID", connection)

		' Create and set the DELETE command on the SqlDataAdapter.
		adapter.DeleteCommand = New SqlCommand( _
			"DELETE FROM mAdressen WHERE AdressenID = @AdressenID", connection)

		' Create and add parameters to the InsertCommand.
		adapter.InsertCommand.Parameters.Add(New SqlParameter( _
			"@AdressenID", SqlDbType.Int, 4, "AdressenID"))
		' The fourth constructor argument is the source column name, so Update fills each
		' parameter from the matching column of every changed row.
		adapter.InsertCommand.Parameters.Add(New SqlParameter( _
			"@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel"))

		' Create and add parameters to the UpdateCommand.
		adapter.UpdateCommand.Parameters.Add(New SqlParameter( _
			"@AdressenID", SqlDbType.Int, 4, "AdressenID"))
		adapter.UpdateCommand.Parameters.Add(New SqlParameter( _
			"@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel"))
		' @oldAdressenID reads the same AdressenID column but from the row's Original version. The
		' WHERE clause therefore finds the database row by the key it had when loaded, even if
		' AdressenID was changed in the table. For example, a row loaded with ID 5 and edited to 8
		' updates the row whose ID is 5.
		Dim parameter As SqlParameter = adapter.UpdateCommand.Parameters.Add( _
			New SqlParameter("@oldAdressenID", SqlDbType.Int, 4, "AdressenID"))
		parameter.SourceVersion = DataRowVersion.Original

		' Create and add parameter to the DeleteCommand.
		parameter = adapter.DeleteCommand.Parameters.Add( _
			New SqlParameter("@AdressenID", SqlDbType.Int, 4, "AdressenID"))
		' The delete parameter also reads the Original version, because a deleted DataRow has no
		' Current values to read.
		parameter.SourceVersion = DataRowVersion.Original

		' The adapter is returned without touching the connection. The caller fills and updates
		' with it, and all four commands share the connection that was passed in.
		Return adapter

	End Function
End Class
