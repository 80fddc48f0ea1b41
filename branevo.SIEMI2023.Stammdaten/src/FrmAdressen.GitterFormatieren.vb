' Lays out and formats the address form's controls and grids. On every resize, GitterFormatieren
' sizes and positions the grids and text boxes on several tab pages from the tab page sizes and
' from fixed labels. It also splits Panel1 between Lv1 and ExpTree1 and divides the status strip
' into thirds. FormatDataGridAdressen sets captions, alignment and widths on the UltraGrid's first
' band, then calls SortDataGrid to show sort indicators, then tints rows by the values in columns
' 11 and 12. The three DataGridView routines set headers and widths by column position. The shared
' flags bolChange and bolGestartet are changed around the formatting work.
Option Explicit On

Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleFunktionen
Imports branevo.SIEMI2023.Common
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop

Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Skips the MDI update when gWoher is "Mitarbeiter", "Projekte" or "AdressenWahl". Otherwise
    ''' it passes the form's caption to the parent's MdiFensterDarstellen. The ?. operator skips the
    ''' call when GetMIDParent returns Nothing. Only NotImplementedException is caught and shown;
    ''' any other exception propagates.
    ''' </summary>
    Private Sub FrmAdressen_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim strForm As String = Text
        If gWoher <> "Mitarbeiter" And gWoher <> "Projekte" And gWoher <> "AdressenWahl" Then
            Try
                GetMIDParent(Me.MdiParent)?.MdiFensterDarstellen(strForm)
            Catch ex As NotImplementedException
                MsgBox(ex.Message, vbInformation, gSoftwareText)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every size change reruns the whole layout, so GitterFormatieren must work at any form size.
    ''' </summary>
    Private Sub FrmAdressen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call GitterFormatieren()
    End Sub

    Public Sub GitterFormatieren()
        ' This runs on every resize. Whenever the selected tab index is not 4, the preview image is
        ' dropped and intSeitenNummer goes back to 0.
        If TabControl1.SelectedIndex <> 4 Then
            Me.UltraPictureBoxPreview.Image = Nothing
            intSeitenNummer = 0
        End If

        ' *** Adressen
        ' ########################################################################
        DataGridAdressen.Width = TabPage1.Width - 2 * Me.LblSuchSchl.Location.X
        ' Height example: with TabPage1.Height 600 and LblSuchSchl at Y 20, the grid gets 600 - 60
        ' - 60 = 480. Its top is taken from CbMitGesp rather than from the label, so the grid sits
        ' 30 px below that checkbox.
        DataGridAdressen.Height = TabPage1.Height - 3 * Me.LblSuchSchl.Location.Y - 60
        DataGridAdressen.Location = New System.Drawing.Point(Me.LblSuchSchl.Location.X, Me.CbMitGesp.Location.Y + 30)

        ' Below a form width of 1050 px, CboUAdressen is narrowed to 100 px to leave room for the
        ' other controls in that row.
        If Me.Width < 1050 Then
            Me.CboUAdressen.Width = 100
        Else
            Me.CboUAdressen.Width = 200
        End If

        ' *** Bemerkungen
        ' ########################################################################
        Me.TxtBemerkung.Height = CInt(TabPage4.Height / 2.0 - 70.0)
        ' TxtBemerkung's height was set just above, so these three positions depend on it. The
        ' label, search box and delete button share one row 20 px below the text box. The button
        ' sits 8 px to the right of TxtSuchBem. Swapping these steps with the height assignment
        ' would place them from a stale height.
        Me.LblSuchBem.Location = New System.Drawing.Point(Me.LblCode3.Location.X, Me.TxtBemerkung.Location.Y + Me.TxtBemerkung.Height + 20)
        Me.TxtSuchBem.Location = New System.Drawing.Point(Me.TxtBemerkung.Location.X, Me.TxtBemerkung.Location.Y + Me.TxtBemerkung.Height + 20)
        BtnDelSucheBem.Location = New System.Drawing.Point(Me.TxtBemerkung.Location.X + Me.TxtSuchBem.Width + 8, Me.TxtBemerkung.Location.Y + Me.TxtBemerkung.Height + 20)

        ' The result grid matches the text box's width and gets half its height. Example:
        ' TabPage4.Height 500 gives TxtBemerkung CInt(250 - 70) = 180, so the grid gets 90. It
        ' starts 20 px below the search box.
        Me.DataGridBemerkung.Width = Me.TxtBemerkung.Width
        Me.DataGridBemerkung.Height = CInt(Me.TxtBemerkung.Height / 2.0)
        Me.DataGridBemerkung.Location = New System.Drawing.Point(Me.TxtBemerkung.Location.X, Me.TxtSuchBem.Location.Y + Me.TxtSuchBem.Height + 20)

        ' TxtBemerkungSuche copies the grid's size and is placed 10 px below it. Each block in
        ' this section is positioned from the one before, so the order of these assignments
        ' matters.
        Me.TxtBemerkungSuche.Width = Me.TxtBemerkung.Width
        Me.TxtBemerkungSuche.Height = CInt(Me.TxtBemerkung.Height / 2.0)
        Me.TxtBemerkungSuche.Location = New System.Drawing.Point(Me.TxtBemerkung.Location.X, Me.DataGridBemerkung.Location.Y + Me.DataGridBemerkung.Height + 10)

        ' The label shares the row of TxtBemerkungSuche, aligned with LblCode3's X like LblSuchBem
        ' above.
        Me.LblSuchschluesselSuche.Location = New System.Drawing.Point(Me.LblCode3.Location.X, Me.DataGridBemerkung.Location.Y + Me.DataGridBemerkung.Height + 10)

        ' *** UnterAdressen
        ' ########################################################################
        DataGridUnterAdressen.Width = TabPage6.Width - 2 * Me.LblCode5.Location.X
        ' Height subtracts the label's Y once plus 60, and the grid starts 30 px below the label.
        ' The Adressengruppen grid below subtracts twice the Y plus 30 instead.
        DataGridUnterAdressen.Height = TabPage6.Height - Me.LblCode5.Location.Y - 60
        DataGridUnterAdressen.Location = New System.Drawing.Point(Me.LblCode5.Location.X, Me.LblCode5.Location.Y + 30)

        ' *** Adressengruppen
        ' ########################################################################
        DataGridAdressenGruppen.Width = TabPage7.Width - 2 * Me.LblCode6.Location.X
        DataGridAdressenGruppen.Height = TabPage7.Height - 2 * Me.LblCode6.Location.Y - 30
        DataGridAdressenGruppen.Location = New System.Drawing.Point(Me.LblCode6.Location.X, Me.LblCode6.Location.Y + 30)

        ' *** LV1 + ExpTree1
        ' ########################################################################
        If Me.Panel1.Width - Me.UltraPanelPreiview.Width - intExpTree - 20 < 100 Then
            ' Lv1 gets what remains of Panel1 after the preview panel, ExpTree1's preferred width
            ' intExpTree and a 20 px margin. When that remainder is under 100 px, Lv1 is held at
            ' 100 and ExpTree1 gives up the difference. Example: Panel1 800, preview 300,
            ' intExpTree 400 leaves 80, so Lv1 is 100 and ExpTree1 is 800 - 300 - 100 - 20 = 380.
            Me.Lv1.Width = 100
            Me.ExpTree1.Width = Me.Panel1.Width - Me.UltraPanelPreiview.Width - 100 - 20
        Else
            ' Enough room: the tree keeps its preferred width. With Panel1 at 1000, the same
            ' numbers give Lv1 1000 - 300 - 400 - 20 = 280.
            Me.ExpTree1.Width = intExpTree
            Me.Lv1.Width = Panel1.Width - Me.UltraPanelPreiview.Width - intExpTree - 20
        End If

        ' *** Zustandszeile
        ' ########################################################################
        ToolStripStatusLabel1.Width = Math.Round(Me.Width / 3.0) - 10
        ' Each of the three status labels gets a third of the form width minus 10. Example: a
        ' width of 1000 gives Math.Round(333.33) = 333, minus 10 = 323.
        ToolStripStatusLabel2.Width = Math.Round(Me.Width / 3.0) - 10
        ToolStripStatusLabel3.Width = Math.Round(Me.Width / 3.0) - 10
    End Sub

    ''' <summary>
    ''' bolChange is saved and set False for the whole routine, then restored at the end. Code that
    ''' reads it while the grid is being formatted therefore sees False.
    ''' </summary>
    Private Sub FormatDataGridAdressen()
        Dim bolSave As Boolean = bolChange
        bolChange = False

        With DataGridAdressen
            ' Captions, alignment and widths are applied only when the grid has rows. The code
            ' expects band 0 to have at least 13 columns (indexes 0 to 12). Widths come from
            ' intSpalten by the same index, except column 11, which is forced to 0 and hidden
            ' together with column 0.
            If DataGridAdressen.Rows.Count > 0 Then
                .DisplayLayout.Bands(0).Columns(0).Header.Caption() = "AdressenId"
                .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
                .DisplayLayout.Bands(0).Columns(0).Hidden = True

                .DisplayLayout.Bands(0).Columns(1).Header.Caption() = "Suchschluessel"
                .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)

                .DisplayLayout.Bands(0).Columns(2).Header.Caption() = "Name"
                .DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)

                .DisplayLayout.Bands(0).Columns(3).Header.Caption() = "Vorname"
                .DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)

                .DisplayLayout.Bands(0).Columns(4).Header.Caption() = "A"
                .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)

                .DisplayLayout.Bands(0).Columns(5).Header.Caption() = "Tel"
                .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)

                .DisplayLayout.Bands(0).Columns(6).Header.Caption() = "Strasse"
                .DisplayLayout.Bands(0).Columns(6).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(6).Width = intSpalten(6)

                .DisplayLayout.Bands(0).Columns(7).Header.Caption() = "Nr"
                .DisplayLayout.Bands(0).Columns(7).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(7).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(7).Width = intSpalten(7)

                .DisplayLayout.Bands(0).Columns(8).Header.Caption() = "PLZ"
                .DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(8).Width = intSpalten(8)

                .DisplayLayout.Bands(0).Columns(9).Header.Caption() = "Ort"
                .DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(9).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(9).Width = intSpalten(9)

                .DisplayLayout.Bands(0).Columns(10).Header.Caption() = "E-Mail"
                .DisplayLayout.Bands(0).Columns(10).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(10).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(10).Width = intSpalten(10)

                .DisplayLayout.Bands(0).Columns(11).Header.Caption() = ""
                .DisplayLayout.Bands(0).Columns(11).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(11).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(11).Width = 0
                .DisplayLayout.Bands(0).Columns(11).Hidden = True

                .DisplayLayout.Bands(0).Columns(12).Header.Caption() = "Unteradresse"
                .DisplayLayout.Bands(0).Columns(12).Header.Appearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(12).CellAppearance.TextHAlign() = Infragistics.Win.HAlign.Left
                .DisplayLayout.Bands(0).Columns(12).Width = intSpalten(12)
            End If
        End With

        ' bolGestartet is False only while the sort indicators are set, and is then set to True
        ' whatever its earlier value was.
        bolGestartet = False
        Call SortDataGrid()
        bolGestartet = True

        ' Rows are tinted only when CbMitGesp is checked or CboUAdressen is unchecked. A "1" in
        ' column 11 uses the first marker colour, and non-blank text in column 12 uses the second.
        ' When both apply, the second colour wins because it is set later. Rows that match neither
        ' condition keep their current BackColor.
        If Me.CbMitGesp.Checked = True Or Me.CboUAdressen.Checked = False Then
            For intI As Integer = 0 To DataGridAdressen.Rows.Count - 1
                If Not DataGridAdressen.DisplayLayout.Rows(intI).Cells(11).Value Is Nothing Then
                    If DataGridAdressen.DisplayLayout.Rows(intI).Cells(11).Text = "1" Then
                        ' Color.FromArgb takes the four array entries as alpha, red, green and
                        ' blue, so each marker array needs at least four values from 0 to 255.
                        DataGridAdressen.DisplayLayout.Rows(intI).Appearance.BackColor() = Color.FromArgb(myArrColorMarkierung1(0), myArrColorMarkierung1(1), myArrColorMarkierung1(2), myArrColorMarkierung1(3))
                    End If
                End If
                If Not DataGridAdressen.DisplayLayout.Rows(intI).Cells(12).Value Is Nothing Then
                    If DataGridAdressen.DisplayLayout.Rows(intI).Cells(12).Text.Trim.Length > 0 Then
                        DataGridAdressen.DisplayLayout.Rows(intI).Appearance.BackColor() = Color.FromArgb(myArrColorMarkierung2(0), myArrColorMarkierung2(1), myArrColorMarkierung2(2), myArrColorMarkierung2(3))
                    End If
                End If
            Next
        End If

        bolChange = bolSave
    End Sub

    ''' <summary>
    ''' Applies up to three sort levels from arrSortExpression (column indexes) and
    ''' arrSortDirection. A negative first entry is replaced by 1, the Suchschluessel column.
    ''' Entries of 0 or less are skipped, so column 0 is never marked. A direction of 1 or less is
    ''' ascending, anything higher descending. Example: expressions {2, 3, 0} with directions {1, 2,
    ''' x} mark Name ascending and Vorname descending, and skip the third level.
    ''' </summary>
    Private Sub SortDataGrid()
        If arrSortExpression(0) < 0 Then
            arrSortExpression(0) = 1
        End If
        For intI As Short = 0 To 2
            If arrSortExpression(intI) > 0 Then
                If arrSortDirection(intI) <= 1 Then
                    DataGridAdressen.DisplayLayout.Bands(0).Columns(arrSortExpression(intI)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                Else
                    DataGridAdressen.DisplayLayout.Bands(0).Columns(arrSortExpression(intI)).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' This grid is addressed by Columns(i).HeaderText, unlike the UltraGrid above. It needs at
    ''' least three columns whenever it has any. The id column shrinks to its MinimumWidth and is
    ''' hidden.
    ''' </summary>
    Private Sub FormatDataGridUnterAdressen()
        With DataGridUnterAdressen
            If DataGridUnterAdressen.ColumnCount > 0 Then
                .Columns(0).HeaderText = "Suchschlüssel"
                .Columns(0).Width = 300

                .Columns(1).HeaderText = "Code"
                .Columns(1).Width = 100

                .Columns(2).HeaderText = "UnterAdressenId"
                .Columns(2).Width = .Columns(2).MinimumWidth
                .Columns(2).Visible = False
            End If
        End With
    End Sub

    'Adressengruppen
    Private Sub FormatDataGridAdressenGruppen()
        ' Same guard as the other DataGridView routines: with no columns nothing is changed.
        ' Otherwise columns 0 to 2 must exist.
        With DataGridAdressenGruppen
            If DataGridAdressenGruppen.ColumnCount > 0 Then
                .Columns(0).Width = .Columns(0).MinimumWidth
                .Columns(0).Visible = False 'AdressenGruppenId

                .Columns(1).HeaderText = "Code"
                .Columns(1).Width = 100

                .Columns(2).HeaderText = "Beschreibung"
                .Columns(2).Width = 300
            End If
        End With
    End Sub

    ''' <summary>
    ''' Column widths are 35 % and 60 % of TxtBemerkung's width at call time, together 95 %.
    ''' Example: a width of 600 gives 210 and 360. GitterFormatieren does not call this routine, so
    ''' resizing the form does not rescale these columns. The first column is hidden.
    ''' </summary>
    Private Sub FormatDataGridBemerkung()
        With DataGridBemerkung
            If DataGridBemerkung.ColumnCount > 0 Then
                .Columns(0).Visible = False
                .Columns(1).HeaderText = "Suchschlüssel"
                .Columns(1).Width = CInt(Me.TxtBemerkung.Width * 0.35)
                .Columns(2).HeaderText = "Bemerkung"
                .Columns(2).Width = CInt(Me.TxtBemerkung.Width * 0.6)
            End If
        End With
    End Sub
End Class
