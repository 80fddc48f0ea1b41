' Shows the current company's invoices or payment entries in a grid so the user can tick some,
' then returns the ticked numbers as a comma-separated string. On load, the window position and
' size, six column widths and the sort state come from the current user's registry, with an
' alternate registry path or fixed defaults as fallbacks. The grid is then built once, filled from
' SQL and formatted with those widths. Sort changes are tracked in fields so that closing can
' write the geometry, widths and sort state back. Callers set bolRechnungen before the form loads
' and read strRechnungenGewaehlt after an OK result.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid.UltraGrid
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient

Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

Public Class FrmFakturenUeFakturen
	Private ReadOnly intZeilenNr As Integer				' Zeilennummer dieselbe wie ID
	''' <summary>
	''' Upper bound 6 gives seven slots, but loading, formatting and saving use only indices 0 to 5,
	''' one per grid column; ReadOnly fixes the array reference, not its contents.
	''' </summary>
	Private ReadOnly intSpalten(6) As Integer			' Spaltenbreiten der Datagrids Gesamt/Leistung/Leistungselement
	Private SqlString As String							' SqlString für das aktuelle Datagrid 
	''' <summary>
	''' Read from the registry on load, updated by DataGridFakturen_AfterSortChange, applied by
	''' FormatDataGridFakturen and written back on closing.
	''' </summary>
	Private intSortExpression As Short					' Nummer der aktuellen Spalte für die Sortierung
	Private strSortDirection As String					' gibt Richtung der Sortierung an (1=Ascending, 2=Descending)
	''' <summary>
	''' Guards the one-time setup in PopulateDataGridFakturen, so the grid is added to Controls and
	''' its event handlers are attached only once.
	''' </summary>
	Private bolFormatDataGridFakturen As Boolean		' gibt an, ob das Gitter schon formatiert ist
	''' <summary>
	''' Created with the form but placed on it only in PopulateDataGridFakturen; its first six
	''' columns follow the SELECT order of SqlStringFakturen.
	''' </summary>
	Public DataGridFakturen As New UltraGrid			' Gitter für die Fakturen
	Public strRechnungenGewaehlt As String				' String der gewählten Rechnungen 
	Public bolRechnungen As Boolean						' true: Rechnungen bearbeiten false: Zahlungen bearbeiten
	Private Sub FrmFakturenUeFakturen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim intLeft As Integer
		Dim intTop As Integer
		Dim intWidth As Integer
		Dim intHeight As Integer
		Dim sSoftIn As String = gSoftware
		Dim sPfadReg As String = gPfadReg

		On Error GoTo LoadDimensionsFehler

		' With no stored Left value under the primary software name, the alternate software name
		' and registry path are tried instead.
		If Not FuncRegistry("CurrentUser", "FakturenUeFakturen", "Left") Then
			sSoftIn = gSoftwareVV
			sPfadReg = gPfadRegVV
		End If

		If FuncRegistry("CurrentUser", "FakturenUeFakturen", "Left", sSoftIn) Then
			' Opened writable under whichever path was chosen above.
			Dim myKey As RegistryKey = Registry.CurrentUser.OpenSubKey(sPfadReg & "FakturenUeFakturen", True)

			On Error GoTo LoadDimensionsFehler
			intLeft = CType(myKey.GetValue("Left"), Integer)
			intTop = CType(myKey.GetValue("Top"), Integer)
			intWidth = CType(myKey.GetValue("Width"), Integer)
			intHeight = CType(myKey.GetValue("Height"), Integer)

			' Spaltenbreiten im Gitter
			intSpalten(0) = CType(myKey.GetValue("Spalte0w"), Integer)
			intSpalten(1) = CType(myKey.GetValue("Spalte1w"), Integer)
			intSpalten(2) = CType(myKey.GetValue("Spalte2w"), Integer)
			intSpalten(3) = CType(myKey.GetValue("Spalte3w"), Integer)
			intSpalten(4) = CType(myKey.GetValue("Spalte4w"), Integer)
			intSpalten(5) = CType(myKey.GetValue("Spalte5w"), Integer)

			' Missing sort values default to column 0 and "2" (descending), while the fallback
			' branch below uses "1".
			intSortExpression = CType(myKey.GetValue("SortExpression", 0), Short)
			strSortDirection = CStr(myKey.GetValue("SortDirection", "2"))

			myKey.Close()
			myKey = Nothing
		Else
' Reached in two ways: when no stored values exist, and through On Error when any registry read or
' conversion fails. In the second case every value is reset, including those already read; for
' example, a non-numeric Width opens the window at 0,0 with 800 by 600.
LoadDimensionsFehler:
			intLeft = 0
			intTop = 0
			intWidth = 800
			intHeight = 600

			' Spaltenbreiten im Gitter
			intSpalten(0) = 100
			intSpalten(1) = 50
			intSpalten(2) = 100
			intSpalten(3) = 300
			intSpalten(4) = 100
			intSpalten(5) = 100

			intSortExpression = 0
			strSortDirection = "1"
		End If

		' Form formatieren
		Left = intLeft
		Top = intTop
		Width = intWidth
		Height = intHeight
		Me.WindowState = FormWindowState.Normal
		ToolStripStatusLabel1.Text = ""
		ToolStripStatusLabel2.Text = ""
		ToolStripStatusLabel3.Text = ""
		' The four array entries are passed to FromArgb as alpha, red, green and blue.
		BackColor = Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

		' Reset so that the following populate call builds and positions the grid.
		bolFormatDataGridFakturen = False

		' Datagrids füllen
		PopulateDataGridFakturen()
		' Focus setzen auf OK
		BtnOK.Focus()
	End Sub

	''' <summary>
	''' Column widths and sort state are read from the grid first, then stored with the window
	''' geometry.
	''' </summary>
	Private Sub FrmFakturenUeFakturen_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

		Dim myKey As RegistryKey = Nothing
		Dim i As Integer

		Try
			' Top, Left, Width, Height eintragen in die Registry

			' Spaltenbreiten des Gitters speichern
			For i = 0 To 5
				intSpalten(i) = DataGridFakturen.DisplayLayout.Bands(0).Columns(i).Width
			Next

			' Only the first sorted column is kept; with no sorting the state returns to column 0
			' ascending.
			If DataGridFakturen.DisplayLayout.Bands(0).HasSortedColumns Then
				Dim setSorted As SortedColumnsCollection = DataGridFakturen.DisplayLayout.Bands(0).SortedColumns
				If setSorted.Count > 0 Then
					intSortExpression = setSorted.Item(0).Index
					If DataGridFakturen.DisplayLayout.Bands(0).Columns.Item(intSortExpression).SortIndicator =
					   SortIndicator.Ascending Then
						strSortDirection = "1"
					Else
						strSortDirection = "2"
					End If
				End If
			Else
				intSortExpression = 0
				strSortDirection = "1"
			End If

			' Always writes under gPfadReg, even when the values were loaded from the alternate
			' path.
			myKey = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenUeFakturen", True)

			myKey.SetValue("Top", Top)
			myKey.SetValue("Left", Left)
			myKey.SetValue("Width", Width)
			myKey.SetValue("Height", Height)

			myKey.SetValue("Spalte0w", intSpalten(0))
			myKey.SetValue("Spalte1w", intSpalten(1))
			myKey.SetValue("Spalte2w", intSpalten(2))
			myKey.SetValue("Spalte3w", intSpalten(3))
			myKey.SetValue("Spalte4w", intSpalten(4))
			myKey.SetValue("Spalte5w", intSpalten(5))
			myKey.SetValue("SortExpression", intSortExpression)
			myKey.SetValue("SortDirection", strSortDirection)
		Catch ex As NotImplementedException
		Finally
			' The key is closed whether or not the writes succeeded.
			If myKey IsNot Nothing Then myKey.Close()
		End Try
	End Sub

	''' <summary>
	''' On the first call it sizes, places and configures the grid; each call then runs the query,
	''' rebinds the grid and reapplies formatting.
	''' </summary>
	Private Sub PopulateDataGridFakturen()

		' Cursor auf Sanduhr umstellen
		Cursor.Current = Cursors.AppStarting

		If Not bolFormatDataGridFakturen Then
			MyBase.Select()

			Controls.Add(DataGridFakturen)
			' Größe und Platzierung handeln
			DataGridFakturen.Width = Width - 3 * BtnOK.Location.X
			DataGridFakturen.Height = Height - 2 * BtnOK.Location.Y - BtnOK.Height - 2 * StatusStrip1.Height - 10
			DataGridFakturen.Location = New Drawing.Point(BtnOK.Location.X, BtnOK.Location.Y + 30)
			' Eigenschaften des Gitters einstellen
			UltraGridFormatieren(DataGridFakturen, True)

			With DataGridFakturen
				.DisplayLayout.Override.CellClickAction = CellClickAction.Default

				.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
				' Attached inside the once-only block, so repeated populates do not subscribe the
				' handlers twice.
				AddHandler .AfterSelectChange, New AfterSelectChangeEventHandler(AddressOf DataGridFakturen_AfterSelectedChanged)

			End With

			AddHandler DataGridFakturen.AfterSortChange, AddressOf DataGridFakturen_AfterSortChange

			' show the grid with the data in it
			DataGridFakturen.Show()

			' Formatierung des Gitters einstellen
			bolFormatDataGridFakturen = True
			' Clamps values taken from the registry to column 0 to 6 and direction "1" or "2".
			If intSortExpression < 0 Or intSortExpression > 6 Then intSortExpression = 0
			If strSortDirection <> "1" And strSortDirection <> "2" Then strSortDirection = "1"
		End If

		' create a new connection object using the connection string
		Dim myConnection As New SqlConnection With {
			.ConnectionString = myConnectionString
		}
		' open the connection
		myConnection.Open()
		' The Finally below closes the connection even when building or filling fails.
		Try

		Dim da As SqlDataAdapter

		' create the SqlDataAdapter and its associated Command objects
		' in variables to keep things more readable.
		' Select-Command only  f o r  filling!!!!
		SqlString = SqlStringFakturen()
		Dim daCommand As New SqlDataAdapter
		' The adapter's default SELECT is replaced by the text just built; the other commands are
		' unused here.
		da = CreateSqlDataAdapter(myConnection)
		da.SelectCommand.CommandText = SqlString

		'@FirmaId Int
		da.SelectCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

		da.SelectCommand.ExecuteReader()
		da.SelectCommand.Connection.Close()

		' call Fill() to execute the SELECT statement
		' specified by the DataAdapter's SelectCommand property.
		' e.g. build and initialize a new DataSet and fill it.
		' call Fill() returns the number of rows successfully added to the data table.
		'
		Dim dt As New DataTable With {
			.Locale = Globalization.CultureInfo.InvariantCulture
		}
		' The grid is bound before Fill, so it shows the rows as they are loaded into the table.
		DataGridFakturen.DataSource = dt
		Dim introws As Integer = da.Fill(dt)
		' Status text by count: 0 gives "Keine Einträge gefunden", 1 gives the singular and 2 or
		' more the plural, for example "3 Einträge gefunden".
		If introws = 0 Then
			ToolStripStatusLabel2.Text = "Keine Einträge gefunden"
		ElseIf introws > 1 Then
			ToolStripStatusLabel2.Text = introws & " Einträge gefunden"
		Else
			ToolStripStatusLabel2.Text = introws & " Eintrag gefunden"
		End If

		Finally
			' close the connection
			myConnection.Close()
		End Try
		' Ausgabe aufbereiten
		FormatDataGridFakturen()
	End Sub

	' create a data adapter, pass in a connection object, specify
	' its SelectCommand, InsertCommand, UpdateCommand and DeleteCommand
	' and their associated parameters
	'
	Shared Function CreateSqlDataAdapter(ByVal connection As SqlConnection) As SqlDataAdapter

		' Shared factory that wires select, insert, update and delete commands to one connection;
		' AddWithKey makes Fill also load primary-key information into the table schema.
		Dim da As New SqlDataAdapter With {
			.MissingSchemaAction = MissingSchemaAction.AddWithKey,
			.SelectCommand = New SqlCommand("SELECT FakturenId FROM mRechnung", connection),
			.InsertCommand = New SqlCommand("INSERT INTO mRechnung (FakturenNummer, FakturenDatum) VALUES (@FakturenNummer, @FakturenDatum)", connection),
			.UpdateCommand = New SqlCommand("UPDATE mRechnung SET FakturenNummer = @FakturenNummer, FakturenDatum = @FakturenDatum WHERE ID = @oldFakturenId", connection),
			.DeleteCommand = New SqlCommand("DELETE FROM mRechnung WHERE FakturenId = @FakturenId", connection)
		}

		'@FakturenNummer Int, @FakturenDatum smalldatetime
		da.InsertCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer")
		da.InsertCommand.Parameters.Add("@FakturenDatum", SqlDbType.Date, 0, "DakturenDatum")

		' Modify the UpdateCommand and DeleteCommand to use
		' the primary key value from the original row, passed in
		' using the SqlDbType.Int property as @oldFakturenId

		'@FakturenNummer Int, @FakturenDatum smalldatetime
		da.UpdateCommand.Parameters.Add("@FakturenNummer", SqlDbType.Int, 4, "FakturenNummer")
		da.UpdateCommand.Parameters.Add("@FakturenDatum", SqlDbType.Date, 0, "FakturenDatum")

		' Original row version, so an update targets the key as it was loaded even if the row was
		' edited.
		da.UpdateCommand.Parameters.Add("@oldFakturenId", SqlDbType.Int, 4, "FakturenId").SourceVersion = DataRowVersion.Original

		' The delete also uses the originally loaded key.
		da.DeleteCommand.Parameters.Add("@FakturenId", SqlDbType.Int, 4, "FakturenId").SourceVersion = DataRowVersion.Original

		Return da

	End Function

	''' <summary>
	''' The six selected columns have a fixed order that FormatDataGridFakturen and the buttons rely
	''' on by position: number, Transfer as the tick column, date, project code, project number and
	''' amount. Only projects of the company with Gesperrt '0' are included. Invoice mode takes
	''' kinds 1 and 2 not yet booked (BuchungFibu '0'); payment mode takes kinds 3 to 6 with
	''' ZahlungFibu '0'.
	''' </summary>
	Private Function SqlStringFakturen() As String
		Dim strSqlString As String

		' In SQL, DISTINCT applies to the whole select list, not only to the parenthesised
		' FakturenNummer.
		strSqlString = "SELECT distinct(mRechnung.FakturenNummer), mRechnung.Transfer, mRechnung.FakturenDatum, mProjekte.ProjekteCode, mProjekte.ProjekteNummer, mRechnung.FakturenBetrag "
		strSqlString += " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId "
		strSqlString += " where mProjekte.FirmaId=@FirmaId and mProjekte.Gesperrt = '0'"
		If bolRechnungen Then
			strSqlString += " and (mRechnung.FakturenArt = '1' or mRechnung.FakturenArt = '2') "
			strSqlString += " and mRechnung.BuchungFibu = '0' "
		Else
			strSqlString += " and (mRechnung.FakturenArt = '3' or mRechnung.FakturenArt = '4' or mRechnung.FakturenArt = '5' or mRechnung.FakturenArt = '6') "
			strSqlString += " and mRechnung.ZahlungFibu = '0' "
		End If
		strSqlString += " order by FakturenNummer ASC "

		' Rückgabe des Selektionsstatements
		SqlStringFakturen = strSqlString
	End Function

	''' <summary>
	''' Captions, alignment, widths and edit rights are set only when rows exist, and column 1 is
	''' the only editable one; the sort indicator is applied in every case.
	''' </summary>
	Private Sub FormatDataGridFakturen()

		With DataGridFakturen
			' Einstellungen des Datagrids Gesamt
			If DataGridFakturen.Rows.Count > 0 Then
				.DisplayLayout.Bands(0).Columns(0).Header.Caption = "Fakturen-Nr."
				.DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(0).Width = intSpalten(0)
				.DisplayLayout.Bands(0).Columns(0).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

				.DisplayLayout.Bands(0).Columns(1).Header.Caption = "gewählt"
				.DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
				.DisplayLayout.Bands(0).Columns(1).Width = intSpalten(1)
				.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit

				.DisplayLayout.Bands(0).Columns(2).Header.Caption = "Datum"
				.DisplayLayout.Bands(0).Columns(2).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(2).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(2).Width = intSpalten(2)
				.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

				.DisplayLayout.Bands(0).Columns(3).Header.Caption = gProjektBezeichnungEZ
				.DisplayLayout.Bands(0).Columns(3).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(3).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(3).Width = intSpalten(3)
				.DisplayLayout.Bands(0).Columns(3).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

				.DisplayLayout.Bands(0).Columns(4).Header.Caption = gProjektBezeichnungEZ & "-Nr."
				.DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
				.DisplayLayout.Bands(0).Columns(4).Width = intSpalten(4)
				.DisplayLayout.Bands(0).Columns(4).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

				' The project-number column is hidden when project numbers are switched off
				' globally.
				If Not gProjektNrAktiv Then
					.DisplayLayout.Bands(0).Columns(4).Hidden = True
				End If

				.DisplayLayout.Bands(0).Columns(5).Header.Caption = "Betrag"
				.DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
				.DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
				' The amount column is shown with the Double column style, right-aligned.
				.DisplayLayout.Bands(0).Columns(5).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
				.DisplayLayout.Bands(0).Columns(5).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
				.DisplayLayout.Bands(0).Columns(5).Width = intSpalten(5)

			End If


			' Sortierung des Gitters
			If intSortExpression < 0 Then intSortExpression = 0
			If intSortExpression < 0 Then intSortExpression = 0
			' "1" gives an ascending indicator and any other value a descending one on the stored
			' column.
			If strSortDirection = "1" Then
				DataGridFakturen.DisplayLayout.Bands(0).Columns.Item(intSortExpression).SortIndicator = SortIndicator.Ascending
			Else
				DataGridFakturen.DisplayLayout.Bands(0).Columns.Item(intSortExpression).SortIndicator = SortIndicator.Descending
			End If

		End With

	End Sub

	Private Sub DataGridFakturen_AfterSelectedChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim intAnz As Integer
		intAnz = DataGridFakturen.Rows.Count

		If (DataGridFakturen.Selected.Rows.Count > 0 Or sender.Selected.Cells.Count > 0) AndAlso Not IsNothing(DataGridFakturen.ActiveRow) Then
			Dim intAktRowIndex As Integer = DataGridFakturen.ActiveRow.Index
		End If
	End Sub

	''' <summary>
	''' Keeps the sort fields in step with the user's choice so the state can be saved on closing;
	''' only the first sorted column counts.
	''' </summary>
	Private Sub DataGridFakturen_AfterSortChange(ByVal sender As Object, ByVal e As EventArgs)
		If DataGridFakturen.DisplayLayout.Bands(0).HasSortedColumns Then
			Dim setSorted As SortedColumnsCollection = DataGridFakturen.DisplayLayout.Bands(0).SortedColumns
			If setSorted.Count > 0 Then
				intSortExpression = setSorted.Item(0).Index
				If DataGridFakturen.DisplayLayout.Bands(0).Columns.Item(intSortExpression).SortIndicator = SortIndicator.Ascending Then
					strSortDirection = "1"
				Else
					strSortDirection = "2"
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Each resize reapplies the grid layout formula.
	''' </summary>
	Private Sub FrmFakturenUeFakturen_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		GitterFormatieren()
	End Sub

	''' <summary>
	''' Public, so the grid can also be re-laid out from outside the form.
	''' </summary>
	Public Sub GitterFormatieren()
		' Größe und Platzierung handeln
		DataGridFakturen.Width = Width - 3 * BtnOK.Location.X
		DataGridFakturen.Height = Height - 2 * BtnOK.Location.Y - BtnOK.Height - 2 * StatusStrip1.Height - 10
		DataGridFakturen.Location = New Drawing.Point(BtnOK.Location.X, BtnOK.Location.Y + 30)
	End Sub

	''' <summary>
	''' Ticks every row by setting column 1 to 1; DialogResult None keeps the dialog open.
	''' </summary>
	Private Sub BtnAlle_Click(sender As Object, e As EventArgs) Handles BtnAlle.Click
		Dim i As Integer
		Dim intAnz As Integer

		' Cursor auf Sanduhr umstellen
		Cursor.Current = Cursors.AppStarting

		intAnz = DataGridFakturen.Rows.Count
		If intAnz > 0 Then
			For i = 0 To intAnz - 1
				DataGridFakturen.DisplayLayout.Rows(i).Cells(1).Value = 1
			Next
		End If

		DialogResult = DialogResult.None

		Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' Clears the tick in column 1 of every row and keeps the dialog open.
	''' </summary>
	Private Sub BtnKeine_Click(sender As Object, e As EventArgs) Handles btnKeine.Click
		Dim i As Integer
		Dim intAnz As Integer

		' Cursor auf Sanduhr umstellen
		Cursor.Current = Cursors.AppStarting

		intAnz = DataGridFakturen.Rows.Count
		If intAnz > 0 Then
			For i = 0 To intAnz - 1
				DataGridFakturen.DisplayLayout.Rows(i).Cells(1).Value = 0
			Next
		End If

		DialogResult = DialogResult.None

		Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' Collects column 0 of each row whose column 1 equals True, separated by commas, then sets OK
	''' so the dialog closes. For example, ticked rows 101 and 105 give "101,105"; with none ticked
	''' the string stays empty.
	''' </summary>
	Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
		Dim i As Integer
		Dim intAnz As Integer

		' Cursor auf Sanduhr umstellen
		Cursor.Current = Cursors.AppStarting

		' Gewählte Rechnungen herausfinden
		strRechnungenGewaehlt = ""
		intAnz = DataGridFakturen.Rows.Count
		If intAnz > 0 Then
			For i = 0 To intAnz - 1
				If DataGridFakturen.DisplayLayout.Rows(i).Cells(1).Value = True Then
					strRechnungenGewaehlt += CStr(DataGridFakturen.DisplayLayout.Rows(i).Cells(0).Value) & ","
				End If
			Next
			' The last character is removed only when something was added, which drops the
			' trailing comma.
			If strRechnungenGewaehlt.Trim().Length > 0 Then
				strRechnungenGewaehlt = Strings.Left(strRechnungenGewaehlt, strRechnungenGewaehlt.Length - 1)
			End If
		End If

		DialogResult = DialogResult.OK

		Cursor.Current = Cursors.Default
	End Sub


End Class
