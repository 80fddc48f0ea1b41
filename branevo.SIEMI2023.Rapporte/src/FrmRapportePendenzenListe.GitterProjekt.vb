' Formats the project pending-items grid and marks overdue rows. The column layout runs only when
' the grid has rows: it sets captions, alignment and widths for a fixed band of 25 columns, and
' lets the form's check-state options decide which of them stay visible. A second pass colours
' every row whose deadline has passed with no completion date. The grid is then re-sorted, and the
' caller's bolChange flag is put back.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

#Region "Programmablauf"

#Region "Formatierung DatagridPendenzenPro"

    ''' <summary>
    ''' Expects band 0 of DataGridPendenzenPro to have at least 25 columns in the order assumed
    ''' below, and intSpalten to have at least 25 entries. Each column index reads its width from
    ''' the same index in intSpalten.
    ''' </summary>
    Private Sub FormatDataGridPendenzenListePro()

        ' The previous bolChange value is saved so it can be restored at the end. Formatting and
        ' sorting the grid are then not reported as user changes. bolGestartet is cleared but not
        ' restored.
        Dim bolChangeAlt As Boolean = bolChange
        Dim datPendenzAuftrag As Date
        Dim bolDatAuftragOK As Boolean

        ' Both flags are cleared before any grid property is touched, so handlers that check them
        ' see the grid as not yet ready.
        bolChange = False
        bolGestartet = False

        With DataGridPendenzenPro
            ' An empty grid skips all column formatting, but the colouring loop and the sort below
            ' still run; the loop then does nothing.
            If DataGridPendenzenPro.Rows.Count > 0 Then

                .DisplayLayout.Bands(0).Columns(0).Header.Caption = "ID"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = HAlign.Left
                ' Column 0 and column 6 are always made visible. Columns 1 and 2 are always
                ' hidden, whatever their widths.
                .DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                .DisplayLayout.Bands(0).Columns(0).Hidden = False

                .DisplayLayout.Bands(0).Columns(1).Header.Caption = gProjektBezeichnungEZ
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
                .DisplayLayout.Bands(0).Columns(1).Hidden = True

                .DisplayLayout.Bands(0).Columns(2).Header.Caption = gProjektBezeichnungEZ & "-Nr."
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
                .DisplayLayout.Bands(0).Columns(2).Hidden = True

                .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Pendenz-Art"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)

                .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Jahr"
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = HAlign.Left
                ' For option-driven columns, a checked option only sets the width and an unchecked
                ' one hides the column. The same pattern repeats for columns 5, 8, 9 and 13 to 24.
                If CmJahr.Checked Then .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4) Else .DisplayLayout.Bands(0).Columns(4).Hidden = True

                .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Fall-Nr."
                .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = HAlign.Left
                If CmFallNr.Checked Then .DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5) Else .DisplayLayout.Bands(0).Columns(5).Hidden = True

                'aus Objekteinträge
                .DisplayLayout.Bands(0).Columns(6).Header.Caption = "Kurzzeichen"
                ' Column 6 is forced visible like the ID column, so it shows regardless of any
                ' option.
                .DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)
                .DisplayLayout.Bands(0).Columns(6).Hidden = False

                'aus Objekteinträge
                .DisplayLayout.Bands(0).Columns(7).Header.Caption = "Beschreibung"
                .DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign = HAlign.Left
                ' Column 7 is multi-line with word wrap and is centred vertically, so long
                ' descriptions grow the row height instead of being cut off.
                .DisplayLayout.Bands(0).Columns(7).CellAppearance.TextVAlign = VAlign.Middle
                .DisplayLayout.Bands(0).Columns(7).CellMultiLine = DefaultableBoolean.True
                .DisplayLayout.Bands(0).Columns(7).Style = ColumnStyle.WordWrapEditControl
                .DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)

                .DisplayLayout.Bands(0).Columns(8).Header.Caption = "Eingang Unt. kompl."
                .DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = HAlign.Center
                If CmDatumEingang.Checked Then .DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8) Else .DisplayLayout.Bands(0).Columns(8).Hidden = True

                .DisplayLayout.Bands(0).Columns(9).Header.Caption = "Erfassung abg."
                .DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = HAlign.Center
                If CmDatumErfasst.Checked Then .DisplayLayout.Bands(0).Columns(9).Width = intSpalten(9) Else .DisplayLayout.Bands(0).Columns(9).Hidden = True

                .DisplayLayout.Bands(0).Columns(10).Header.Caption = "Frist"
                .DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(10).CellAppearance.TextHAlign = HAlign.Left
                ' Column 10 holds the deadline that the colouring loop reads. Column 12 below
                ' holds the completion date used with it.
                .DisplayLayout.Bands(0).Columns(10).Width = intSpalten(10)

                .DisplayLayout.Bands(0).Columns(11).Header.Caption = "Priorität"
                .DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(11).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(11).Width = intSpalten(11)

                .DisplayLayout.Bands(0).Columns(12).Header.Caption = "erledigt am"
                .DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(12).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(12).Width = intSpalten(12)

                .DisplayLayout.Bands(0).Columns(13).Header.Caption = "erhalten bis"
                .DisplayLayout.Bands(0).Columns(13).Header.Appearance.TextHAlign = HAlign.Center
                If CmMonat2.Checked Then .DisplayLayout.Bands(0).Columns(13).Width = intSpalten(13) Else .DisplayLayout.Bands(0).Columns(13).Hidden = True

                .DisplayLayout.Bands(0).Columns(14).Header.Caption = "erfasst bis"
                .DisplayLayout.Bands(0).Columns(14).Header.Appearance.TextHAlign = HAlign.Center
                If CmMonat1.Checked Then .DisplayLayout.Bands(0).Columns(14).Width = intSpalten(14) Else .DisplayLayout.Bands(0).Columns(14).Hidden = True

                .DisplayLayout.Bands(0).Columns(15).Header.Caption = "Wiederholung"
                .DisplayLayout.Bands(0).Columns(15).Header.Appearance.TextHAlign = HAlign.Center
                If CmWiederholungAnzMte.Checked Then .DisplayLayout.Bands(0).Columns(15).Width = intSpalten(15) Else .DisplayLayout.Bands(0).Columns(15).Hidden = True

                .DisplayLayout.Bands(0).Columns(16).Header.Caption = "geändert am"
                .DisplayLayout.Bands(0).Columns(16).Header.Appearance.TextHAlign = HAlign.Center
                If CmUpdatedDate.Checked Then .DisplayLayout.Bands(0).Columns(16).Width = intSpalten(16) Else .DisplayLayout.Bands(0).Columns(16).Hidden = True

                .DisplayLayout.Bands(0).Columns(17).Header.Caption = "neu erstellt am"
                .DisplayLayout.Bands(0).Columns(17).Header.Appearance.TextHAlign = HAlign.Center
                If CmDatumNeu.Checked Then .DisplayLayout.Bands(0).Columns(17).Width = intSpalten(17) Else .DisplayLayout.Bands(0).Columns(17).Hidden = True

                .DisplayLayout.Bands(0).Columns(18).Header.Caption = "Ausblenden nach"
                .DisplayLayout.Bands(0).Columns(18).Header.Appearance.TextHAlign = HAlign.Center
                If CmAusblendenNachTage.Checked Then .DisplayLayout.Bands(0).Columns(18).Width = intSpalten(18) Else .DisplayLayout.Bands(0).Columns(18).Hidden = True

                .DisplayLayout.Bands(0).Columns(19).Header.Caption = "Abteilung"
                .DisplayLayout.Bands(0).Columns(19).Header.Appearance.TextHAlign = HAlign.Center
                If CmAbteilung.Checked Then .DisplayLayout.Bands(0).Columns(19).Width = intSpalten(19) Else .DisplayLayout.Bands(0).Columns(19).Hidden = True

                .DisplayLayout.Bands(0).Columns(20).Header.Caption = "% erledigt"
                .DisplayLayout.Bands(0).Columns(20).Header.Appearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(20).CellAppearance.TextHAlign = HAlign.Right
                ' The percent-done column shows integers and is read-only. It is right-aligned so
                ' the numbers line up.
                .DisplayLayout.Bands(0).Columns(20).Style = ColumnStyle.Integer
                .DisplayLayout.Bands(0).Columns(20).CellActivation = Activation.NoEdit
                If CmProzentErledigt.Checked Then .DisplayLayout.Bands(0).Columns(20).Width = intSpalten(20) Else .DisplayLayout.Bands(0).Columns(20).Hidden = True

                .DisplayLayout.Bands(0).Columns(21).Header.Caption = "gelesen"
                .DisplayLayout.Bands(0).Columns(21).Header.Appearance.TextHAlign = HAlign.Center
                .DisplayLayout.Bands(0).Columns(21).Width = intSpalten(21)

                .DisplayLayout.Bands(0).Columns(22).Header.Caption = "verantwortlich"
                .DisplayLayout.Bands(0).Columns(22).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(22).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(22).CellActivation = Activation.NoEdit
                If CmVerantwortlicher.Checked Then .DisplayLayout.Bands(0).Columns(22).Width = intSpalten(22) Else .DisplayLayout.Bands(0).Columns(22).Hidden = True

                .DisplayLayout.Bands(0).Columns(23).Header.Caption = "Frist intern"
                .DisplayLayout.Bands(0).Columns(23).Header.Appearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(23).CellAppearance.TextHAlign = HAlign.Left
                .DisplayLayout.Bands(0).Columns(23).CellActivation = Activation.NoEdit
                ' Column 23 follows CmVerantwortlicher, the same option as column 22, so the
                ' responsible person and the internal deadline are shown or hidden together.
                If CmVerantwortlicher.Checked Then .DisplayLayout.Bands(0).Columns(23).Width = intSpalten(23) Else .DisplayLayout.Bands(0).Columns(23).Hidden = True

                .DisplayLayout.Bands(0).Columns(24).Header.Caption = "Dauer"
                .DisplayLayout.Bands(0).Columns(24).Header.Appearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(24).CellAppearance.TextHAlign = HAlign.Right
                .DisplayLayout.Bands(0).Columns(24).Style = ColumnStyle.Integer
                .DisplayLayout.Bands(0).Columns(24).CellActivation = Activation.NoEdit
                ' Column 24 follows CmProzentErledigt, the same option as column 20, so duration
                ' and percent done appear together.
                If CmProzentErledigt.Checked Then .DisplayLayout.Bands(0).Columns(24).Width = intSpalten(24) Else .DisplayLayout.Bands(0).Columns(24).Hidden = True

            End If
        End With

        ' Rows are read through DisplayLayout.Rows by index, using the same count as the grid's
        ' Rows collection.
        For j As Integer = 0 To DataGridPendenzenPro.Rows.Count - 1
            ' A deadline that is missing or not a date falls back to Today. Since Today > Today is
            ' false, such a row is never marked overdue.
            If IsDate(DataGridPendenzenPro.DisplayLayout.Rows(j).Cells(10).Value) Then
                datPendenzAuftrag = CDate(DataGridPendenzenPro.DisplayLayout.Rows(j).Cells(10).Value)
            Else
                datPendenzAuftrag = Today
            End If

            ' Any parseable value in the completion column counts as done, whatever date it holds.
            If IsDate(DataGridPendenzenPro.DisplayLayout.Rows(j).Cells(12).Value) Then
                bolDatAuftragOK = True
            Else
                bolDatAuftragOK = False
            End If

            ' A row is marked only when its deadline is strictly earlier than today and it has no
            ' completion date. For example, a deadline two days ago with an empty column 12 is
            ' coloured. A deadline of today, or an overdue row that has a completion date, is not.
            If Today > datPendenzAuftrag And bolDatAuftragOK = False Then
                ' myArrColorMarkierung1 supplies the four Color.FromArgb arguments in order:
                ' alpha, red, green, blue. Rows that don't match keep whatever back colour they
                ' already had.
                DataGridPendenzenPro.DisplayLayout.Rows(j).Appearance.BackColor = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
            End If
        Next j

        ' Sorting runs after the colouring, while bolChange is still False, so any events it
        ' raises are not treated as edits.
        SortDataGrid("Pro")

        ' Restoring the saved value last means a caller that had pending changes still sees
        ' bolChange as True after the reformat.
        bolChange = bolChangeAlt

    End Sub

#End Region

#End Region

End Class
