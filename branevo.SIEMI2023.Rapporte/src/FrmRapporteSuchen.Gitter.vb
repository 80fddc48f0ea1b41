' Builds the SQL query for the report search grid, lays out the Infragistics grid columns that
' display its result, and supplies a separate data adapter for address rows. SqlStringDataGrid
' stores the query in the shared SqlString field and returns it; FormatDataGrid then styles band 0
' of DataGridRapport column by column. It addresses columns only by position, so the SELECT order
' and the indexes 0 to 18 must stay in step. FormatDataGrid also reads the intSpalten width array,
' the sort fields intSortExpression and strSortDirection, and several global settings.
' CreateSqlDataAdapter uses none of this form state.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteSuchen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns the shared SqlString field and returns the same text, so callers can use either. The
    ''' base filter RapporteId &gt; 0 ends the WHERE clause with a trailing space, so extra
    ''' conditions can be appended as plain "AND ..." fragments.
    ''' </summary>
    Private Function SqlStringDataGrid() As String
        '17.6.2019 Detail aktualisieren
        SqlString = "SELECT mRapporte.RapporteId, mRapporte.RapporteDatum, " _
            & " mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mMitarbeiter.Kurzzeichen, " _
            & " mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mRapporte.Jahr, mLeistungen.Einheit, mRapporte.Anzahl, " _
            & " CASE WHEN (mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000) Then " _
            & "mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.AnsatzBetrag*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 Else " _
            & "   CASE WHEN (mLeistungen.LeistungenCode >= 700000 and mLeistungen.LeistungenCode < 700200) Then " _
            & "mRapporte.Anzahl Else " _
            & "   CASE WHEN (mLeistungen.LeistungenCode >= 700200 and mLeistungen.LeistungenCode < 700500) Then " _
            & "mRapporte.Anzahl*(-1) Else " _
            & "   CASE WHEN (mLeistungen.LeistungenCode >= 800000 and mLeistungen.LeistungenCode < 900000) Then " _
            & "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100*(-1) Else " _
            & "              mRapporte.Anzahl*mRapporte.LeistungenFaktor*mRapporte.ProAnzahl*(100-mRapporte.Rabatt)/100 End End End " _
            & " End as Betrag, CASE WHEN (mRapporte.FakturenArt ='1' or mRapporte.FakturenArt ='2') then mRapporte.FakturenNummer else ' ' END As FakturenNummer, " _
            & " mRapporte.ZeitIn, mRapporte.ZeitOut, mRapporte.LeistungenFaktor, mRapporte.Kommentar, mRapporte.Bemerkung, mRapporte.RapporteNummer, mRapporte.Visum1 " _
            & " FROM mRapporte INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId " _
            & "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId " _
            & "INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
            & "Where  mRapporte.RapporteId > 0 "

        ' When the checkbox is set, only codes from the first CASE branch are kept, so every
        ' Betrag in the result is then the full formula with AnsatzBetrag. The trailing space
        ' keeps later appended clauses separated.
        If CbnurStd.Checked Then
            SqlString &= "AND (mLeistungen.LeistungenCode < 400000 or mLeistungen.LeistungenCode >= 900000) "
        End If

        Return SqlString
    End Function


    ''' <summary>
    ''' Styles the columns of band 0 by index, in the order SqlStringDataGrid selects them.
    ''' intSpalten supplies one width per index, 0 through 18. Hidden is set to True for some
    ''' columns under global conditions, and this method does not set it back to False for them.
    ''' </summary>
    Private Sub FormatDataGrid()
        With DataGridRapport
            If .Rows IsNot Nothing Then
                ' Layout runs only once the grid has columns, for example after binding. Before
                ' that the method does nothing.
                If .DisplayLayout.Bands(0).Columns.Count > 0 Then

                    ' Column 0 is RapporteId, and it is the only column explicitly set to visible
                    ' here.
                    .DisplayLayout.Bands(0).Columns(0).Header.Caption = "Rapport-ID"
                    .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                    .DisplayLayout.Bands(0).Columns(0).Hidden = False

                    .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Datum"
                    .DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                    .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)

                    ' The captions of columns 2 and 3 come from the globals gProjektBezeichnungEZ
                    ' and gProjektBezeichnungEW, the latter with "-Nr." appended.
                    .DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEZ
                    .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(2).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)

                    .DisplayLayout.Bands(0).Columns(3).Header.Caption = gProjektBezeichnungEW & "-Nr."
                    .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(3).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
                    ' The ProjekteNummer column is hidden when gProjektNrAktiv is False.
                    If gProjektNrAktiv = False Then .DisplayLayout.Bands(0).Columns(3).Hidden = True

                    .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Kurzz"
                    .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(4).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)

                    .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Code"
                    .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(5).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)

                    .DisplayLayout.Bands(0).Columns(6).Header.Caption = "Bezeichnung"
                    .DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(6).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)

                    ' Column 7 holds mRapporte.Jahr, and its caption follows gRapportZusatz. Any
                    ' value other than the two named ones is padded with five spaces and cut to
                    ' five characters: "Projekt" becomes "Proje", "Ab" becomes "Ab   ", and an
                    ' empty value becomes five spaces.
                    If gRapportZusatz = "Kostenstelle" Then
                        .DisplayLayout.Bands(0).Columns(7).Header.Caption = "KST"
                    ElseIf gRapportZusatz = "Rapportjahr" Then
                        .DisplayLayout.Bands(0).Columns(7).Header.Caption = "Jahr"
                    Else
                        .DisplayLayout.Bands(0).Columns(7).Header.Caption = Mid(gRapportZusatz & "     ", 1, 5)
                    End If
                    .DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(7).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)

                    .DisplayLayout.Bands(0).Columns(8).Header.Caption = "Einh."
                    .DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(8).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8)

                    .DisplayLayout.Bands(0).Columns(9).Header.Caption = "Anzahl"
                    .DisplayLayout.Bands(0).Columns(9).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(9).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.RightAlignedEditControl
                    ' Anzahl, Betrag and Faktor get AllowEdit activation, while most other columns
                    ' use the EditButton style.
                    .DisplayLayout.Bands(0).Columns(9).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                    .DisplayLayout.Bands(0).Columns(9).Width = intSpalten(9)

                    .DisplayLayout.Bands(0).Columns(10).Header.Caption = "Betrag"
                    .DisplayLayout.Bands(0).Columns(10).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(10).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.RightAlignedEditControl
                    .DisplayLayout.Bands(0).Columns(10).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                    .DisplayLayout.Bands(0).Columns(10).Width = intSpalten(10)
                    ' Betrag is hidden for any gStatus of 7 or higher.
                    If gStatus >= 7 Then .DisplayLayout.Bands(0).Columns(10).Hidden = True

                    '16.1.2020 Reorg Datagrid
                    .DisplayLayout.Bands(0).Columns(11).Header.Caption = "Faktura-Nr."
                    ' Faktura-Nr. is right-aligned; rows whose FakturenArt is not '1' or '2' show
                    ' the single space from the query.
                    .DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(11).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(11).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(11).Width = intSpalten(11)

                    .DisplayLayout.Bands(0).Columns(12).Header.Caption = "Startzeit"
                    .DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(12).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(12).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(12).Width = intSpalten(12)

                    .DisplayLayout.Bands(0).Columns(13).Header.Caption = "Endzeit"
                    .DisplayLayout.Bands(0).Columns(13).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(13).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(13).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(13).Width = intSpalten(13)

                    .DisplayLayout.Bands(0).Columns(14).Header.Caption = "Faktor"
                    .DisplayLayout.Bands(0).Columns(14).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(14).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    .DisplayLayout.Bands(0).Columns(14).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.RightAlignedEditControl
                    .DisplayLayout.Bands(0).Columns(14).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                    .DisplayLayout.Bands(0).Columns(14).Width = intSpalten(14)


                    .DisplayLayout.Bands(0).Columns(15).Header.Caption = "Kommentar"
                    .DisplayLayout.Bands(0).Columns(15).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    ' Kommentar and Bemerkung wrap over several lines and align to the top of the
                    ' cell, so long texts stay readable in taller rows.
                    .DisplayLayout.Bands(0).Columns(15).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    .DisplayLayout.Bands(0).Columns(15).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(15).CellAppearance.TextVAlign = Infragistics.Win.VAlign.Top
                    .DisplayLayout.Bands(0).Columns(15).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(15).Width = intSpalten(15)

                    .DisplayLayout.Bands(0).Columns(16).Header.Caption = "Bemerkung (intern)"
                    .DisplayLayout.Bands(0).Columns(16).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(16).CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    .DisplayLayout.Bands(0).Columns(16).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(16).CellAppearance.TextVAlign = Infragistics.Win.VAlign.Top
                    .DisplayLayout.Bands(0).Columns(16).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(16).Width = intSpalten(16)

                    .DisplayLayout.Bands(0).Columns(17).Header.Caption = "Rap-Nr."
                    .DisplayLayout.Bands(0).Columns(17).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(17).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(17).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                    .DisplayLayout.Bands(0).Columns(17).Width = intSpalten(17)

                    .DisplayLayout.Bands(0).Columns(18).Header.Caption = "abgegeben"
                    .DisplayLayout.Bands(0).Columns(18).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(18).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                    .DisplayLayout.Bands(0).Columns(18).Width = intSpalten(18)
                    ' Column 18 holds Visum1 and is hidden when gVisum1 is False.
                    If gVisum1 = False Then .DisplayLayout.Bands(0).Columns(18).Hidden = True


                    ' Redraws the grid with the new captions, widths and visibility before the
                    ' sort indicator is applied.
                    .Refresh()

                    ' A negative stored sort column is clamped to 0, the Rapport-ID column, so the
                    ' Columns lookup below never gets a negative index.
                    If intSortExpression < 0 Then
                        intSortExpression = 0
                    End If

                    ' Only the value "1" means ascending; any other value, including an empty
                    ' string, gives descending. intSortExpression passes through CInt before it is
                    ' used as a column index.
                    If strSortDirection = "1" Then
                        .DisplayLayout.Bands(0).Columns(CInt(intSortExpression)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                    Else
                        .DisplayLayout.Bands(0).Columns(CInt(intSortExpression)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
                    End If
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Builds an adapter over the two columns AdressenID and Suchschluessel of mAdressen, with
    ''' select, insert, update and delete commands that all share the given connection. The method
    ''' does not open the connection. AddWithKey makes Fill add primary-key information to the
    ''' DataTable, so rows can be located by AdressenID.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter
        Dim adapter As New SqlDataAdapter()
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

        adapter.SelectCommand = New SqlCommand("SELECT AdressenID, Suchschluessel FROM mAdressen", connection)
        adapter.InsertCommand = New SqlCommand("INSERT INTO mAdressen (AdressenID, Suchschluessel) VALUES (@AdressenID, @Suchschluessel)", connection)
        adapter.UpdateCommand = New SqlCommand("UPDATE mAdressen SET AdressenID = @AdressenID, Suchschluessel = @Suchschluessel WHERE AdressenID = @oldAdressenID", connection)
        adapter.DeleteCommand = New SqlCommand("DELETE FROM mAdressen WHERE AdressenID = @AdressenID", connection)

        ' Each parameter is bound by source column name, so Update takes its values from the
        ' DataRow columns of the same name. The sizes used are 4 for Int and 50 for VarChar.
        adapter.InsertCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        adapter.InsertCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")

        adapter.UpdateCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        adapter.UpdateCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")
        ' @oldAdressenID reads the row's Original version while @AdressenID reads the current one.
        ' This lets an update change the key, for example from 10 to 12, and still match the
        ' stored row with WHERE AdressenID = 10.
        adapter.UpdateCommand.Parameters.Add("@oldAdressenID", SqlDbType.Int, 4, "AdressenID").SourceVersion = DataRowVersion.Original

        ' Deleted rows expose only their Original version, so the delete key is bound to it.
        adapter.DeleteCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID").SourceVersion = DataRowVersion.Original

        Return adapter
    End Function


End Class
