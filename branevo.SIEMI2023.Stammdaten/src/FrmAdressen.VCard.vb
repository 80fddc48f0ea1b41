' Fills the address form from a vCard file, finds grid rows by search key, builds a data adapter
' for the address table, and manages selection and focus in the form's editors. The vCard handler
' reads the file line by line and writes each recognised property straight into the text boxes. It
' then derives the search key from the name and first name. The Leave, edit-mode and click
' handlers share intLastField, the tab index of the editor last left or entered: the Leave
' handlers set it, and the edit-mode and click handlers compare against it. As a result,
' select-all happens only when the user arrives from a different field. The birth-date handlers
' move the selection between the day, month and year segments of the masked text.
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools
Imports System.Data.SqlClient
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports System.Text
Imports Infragistics.Win.UltraWinEditors
Imports System.Drawing

Partial Public Class FrmAdressen
    Inherits Form
#Region "vCard"
    ''' <summary>
    ''' Reads one user-chosen file and matches each line by its property prefix. It overwrites only
    ''' the form fields for properties it recognises, so fields for absent properties keep their old
    ''' text. When a property occurs several times, the last matching line wins.
    ''' </summary>
    Private Sub BtnvCard_Click(sender As Object, e As EventArgs) Handles BtnvCard.Click
        Dim strSuche As String
        Dim strGelesen() As String
        Dim strAnzahl() As String
        Dim OpenDiagDateien As OpenFileDialog = New OpenFileDialog
        Dim strVorname, strName As String
        Dim strTextgelesen As String
        Cursor.Current = Cursors.AppStarting
        ' CheckFileExists makes the dialog refuse names of files that do not exist, so ReadAllText
        ' below gets an existing path.
        OpenDiagDateien.CheckFileExists = True
        OpenDiagDateien.DefaultExt = "VCF"
        OpenDiagDateien.InitialDirectory = gstrHauptPfad
        OpenDiagDateien.Multiselect = False
        If (OpenDiagDateien.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            strTextgelesen = File.ReadAllText(OpenDiagDateien.FileName, Encoding.Default)
            If strTextgelesen.Length > 0 Then
                ' CRLF is first turned into LF, so one split on LF handles both line-ending styles
                ' without leaving carriage returns at the line ends; folded continuation lines are
                ' not joined, so each physical line is matched on its own.
                strGelesen = Split(strTextgelesen.Replace(vbCrLf, vbLf), Chr(10))
                ' Elements 0 and 1 are skipped, as is the last element; with a trailing newline
                ' that last element is the empty string after the END line, otherwise it is the
                ' END line itself.
                For i As Int16 = 2 To strGelesen.Length - 2
                    If i >= 2 Then
                        If Mid(strGelesen(i), 1, 3) = "URL" Then
                            ' Mid from position 5 drops the four characters "URL:" or "URL;",
                            ' leaving the value.
                            strSuche = Mid(strGelesen(i), 5, strGelesen(i).Length - 4)
                            If InStr(strSuche, "//") <> 0 Then
                                strAnzahl = Split(strSuche, "//")
                                If strAnzahl.Length > 1 Then
                                    If strAnzahl(1).Length > 0 Then
                                        If InStr(strAnzahl(1), "www") <> 0 Then
                                            TxtHomepage.Text = strAnzahl(1)
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Mid(strGelesen(i), 1, 3) = "TEL" Then
                            ' After dropping "TEL" and its separator, a colon is prefixed when
                            ' that separator was the colon, so "TEL:123" becomes ":123" and the
                            ' colon split yields an empty type part and the number in element 1.
                            strSuche = Mid(strGelesen(i), 5, strGelesen(i).Length - 4)
                            If Mid(strGelesen(i), 4, 1) = ":" Then
                                strSuche = ":" & strSuche
                            End If
                            If InStr(strSuche, ":") <> 0 Then
                                ' With a colon, element 0 holds the type parameters and element 1
                                ' the number, e.g. "TEL;TYPE=WORK,FAX:123" gives "TYPE=WORK,FAX"
                                ' and "123"; without any colon the parts are split on semicolons
                                ' instead.
                                strAnzahl = Split(strSuche, ":")
                            Else
                                strAnzahl = Split(strSuche, ";")
                            End If
                            If InStr(strAnzahl(0).ToUpper, "HOME") > 0 Then
                                TxtTel1B.Text = "P"
                            ElseIf InStr(strAnzahl(0).ToUpper, "WORK") > 0 Then
                                If InStr(strAnzahl(0).ToUpper, "FAX") > 0 Then
                                    TxtTel2B.Text = "F"
                                Else
                                    TxtTel1B.Text = "G"
                                End If
                            End If
                            If strAnzahl.Length > 1 Then
                                If InStr(strAnzahl(0).ToUpper, "FAX") > 0 Then
                                    TxtTel2.Text = strAnzahl(1) 'Tel aus vCard
                                Else
                                    TxtTel1.Text = strAnzahl(1) 'Tel aus vCard
                                End If
                            End If
                        ElseIf Mid(strGelesen(i), 1, 5) = "TITLE" Or Mid(strGelesen(i), 1, 4) = "NOTE" Then
                            strSuche = Mid(strGelesen(i), 7, strGelesen(i).Length - 6)
                            If InStr(strSuche, ":") <> 0 Then
                                strAnzahl = Split(strSuche, ":")
                                If strAnzahl.Length > 1 Then
                                    strAnzahl = Split(strAnzahl(1), "\")
                                End If
                            ElseIf InStr(strSuche, "\") <> 0 Then
                                strAnzahl = Split(strSuche, "\")
                            Else
                                strAnzahl = Split(strSuche, ";")
                            End If
                            If strAnzahl.Length > 0 Then
                            End If
                        ElseIf Mid(strGelesen(i), 1, 3) = "ADR" Then
                            Dim strHausnummer As String
                            Dim strStrasse As String
                            ' Mid from position 4 keeps the separator after "ADR"; when a colon is
                            ' present, the part after it is split on semicolons in vCard order: PO
                            ' box, extended address, street, locality, region, postal code,
                            ' country.
                            strSuche = Mid(strGelesen(i), 4, strGelesen(i).Length - 3)
                            If InStr(strSuche, ":") <> 0 Then
                                strAnzahl = Split(strSuche, ":")
                                If strAnzahl.Length > 1 Then
                                    ' For "ADR;TYPE=WORK:;;Hauptstrasse 12;Ort;;1234" the colon
                                    ' split leaves ";;Hauptstrasse 12;Ort;;1234", whose semicolon
                                    ' split puts "" at 0, the street at 2, "Ort" at 3 and "1234"
                                    ' at 5.
                                    strAnzahl = Split(strAnzahl(1), ";")
                                End If
                                If strAnzahl.Length > 0 Then
                                    TxtPostfach.Text = strAnzahl(0) 'Postfach aus vCard
                                End If
                                If strAnzahl.Length > 2 Then
                                    ' The last space-separated word of the street component is
                                    ' taken as the house number and the trimmed text before it as
                                    ' the street, so "Hauptstrasse 12" gives "12" and
                                    ' "Hauptstrasse".
                                    Dim strDummy() = Split(strAnzahl(2).Trim, " ")
                                    strHausnummer = strDummy(strDummy.Count - 1)
                                    strStrasse = Mid(strAnzahl(2), 1, strAnzahl(2).Length - strHausnummer.Length).Trim
                                    ' The split is kept only when ZahleninString returns True for
                                    ' that last word, and the number is then cut to its first five
                                    ' characters; otherwise the whole component goes to the street
                                    ' and the house number is cleared.
                                    If ZahleninString(strHausnummer) Then
                                        If strHausnummer.Length > 5 Then
                                            strHausnummer = Mid(strHausnummer, 1, 5)
                                        End If
                                    Else
                                        strStrasse = strAnzahl(2) 'Strasse mit Hausnummer aus vCard
                                        strHausnummer = ""
                                    End If
                                    TxtStrasse.Text = strStrasse
                                    TxtHausnummer.Text = strHausnummer
                                End If
                                If strAnzahl.Length > 3 Then
                                    TxtOrt.Text = strAnzahl(3) 'Ort aus vCard
                                End If
                                If strAnzahl.Length > 5 Then
                                    TxtPLZ.Text = strAnzahl(5) 'Postleitzahl aus vCard
                                End If
                            Else
                                ' Without a colon the text still begins with the separator, so the
                                ' semicolon split yields an empty element 0 and every component
                                ' one index later: PO box at 1, street at 3, locality at 4, postal
                                ' code at 6; here the street keeps its house number.
                                strAnzahl = Split(strSuche, ";")
                                If strAnzahl.Length > 1 Then
                                    TxtPostfach.Text = strAnzahl(1) 'Postfach aus vCard
                                End If
                                If strAnzahl.Length > 3 Then
                                    TxtStrasse.Text = strAnzahl(3) 'Strasse aus vCard
                                End If
                                If strAnzahl.Length > 4 Then
                                    TxtOrt.Text = strAnzahl(4) 'Ort aus vCard
                                End If
                                If strAnzahl.Length > 6 Then
                                    TxtPLZ.Text = strAnzahl(6) 'Postleitzahl aus vCard
                                End If
                            End If
                        ElseIf Mid(strGelesen(i), 1, 3) = "FN:" Or Mid(strGelesen(i), 1, 3) = "FN;" Then
                            ' Mid from position 3 keeps the separator after "FN". The colon split
                            ' discards everything up to the first colon, parameters included, and
                            ' the rest is split on semicolons. So "FN:Alpha Beta" puts the whole
                            ' formatted name into TxtName and leaves TxtVorName as it was.
                            strSuche = Mid(strGelesen(i), 3, strGelesen(i).Length - 2)
                            If InStr(strSuche, ":") <> 0 Then
                                strAnzahl = Split(strSuche, ":")
                                If strAnzahl.Length > 1 Then
                                    strAnzahl = Split(strAnzahl(1), ";")
                                End If
                            Else
                                strAnzahl = Split(strSuche, ";")
                            End If
                            ' Split always returns at least one element, so index 0 exists; empty
                            ' parts leave the existing field text untouched.
                            If strAnzahl(0).Length > 0 Then
                                strName = strAnzahl(0) 'Name aus vCard
                                TxtName.Text = strName
                            End If
                            If strAnzahl.Length > 1 Then
                                If strAnzahl(1).Length > 0 Then
                                    strVorname = strAnzahl(1) 'Vorname aus vCard
                                    TxtVorName.Text = strVorname
                                End If
                            End If
                        ElseIf Mid(strGelesen(i), 1, 2) = "N:" Or Mid(strGelesen(i), 1, 2) = "N;" Then
                            ' Parsed like FN: "N:Beta;Alpha;;;" gives "Beta" for TxtName and
                            ' "Alpha" for TxtVorName; since FN and N both write TxtName, whichever
                            ' line comes later in the file decides it.
                            strSuche = Mid(strGelesen(i), 3, strGelesen(i).Length - 2)
                            If InStr(strSuche, ":") <> 0 Then
                                strAnzahl = Split(strSuche, ":")
                                If strAnzahl.Length > 1 Then
                                    strAnzahl = Split(strAnzahl(1), ";")
                                End If
                            Else
                                strAnzahl = Split(strSuche, ";")
                            End If
                            If strAnzahl(0).Length > 0 Then
                                strName = strAnzahl(0) 'Name aus vCard
                                TxtName.Text = strName
                            End If
                            If strAnzahl.Length > 1 Then
                                If strAnzahl(1).Length > 0 Then
                                    strVorname = strAnzahl(1) 'Vorname aus vCard
                                    TxtVorName.Text = strVorname
                                End If
                            End If
                        End If
                    End If
                Next
                ' Only trimmed names longer than two characters count. With name "Beta" and first
                ' name "Al", the first name is too short, so only "BETA" is passed to FncText2. If
                ' both are too short, the search key keeps its previous text.
                If TxtVorName.Text.Trim.Length > 2 Then
                    TxtSuchschluessel.Text = FncText2(TxtName.Text.ToUpper + " " + TxtVorName.Text.ToUpper)
                ElseIf TxtName.Text.Trim.Length > 2 Then
                    TxtSuchschluessel.Text = FncText2(TxtName.Text.ToUpper)
                End If
            Else
                ' Only an empty file is reported; text without any recognised property passes
                ' without a message.
                MsgBox("vCard konnte nicht gelesen werden!", MsgBoxStyle.Exclamation, gSoftwareText)
            End If
        End If
    End Sub
#End Region
#Region "Gridfunktionen"
    ''' <summary>
    ''' Scans the grid rows in order for the first row whose cell at index 1, read as a string,
    ''' equals strSuche. gIntRow keeps the matched index, or -1 when nothing matches, and
    ''' gfIntAnzahl keeps the row count.
    ''' </summary>
    Private Sub AdresseWaehlen(strSuche As String)
        gIntRow = -1
        Cursor.Current = Cursors.AppStarting
        gfIntAnzahl = DataGridAdressen.Rows.Count 'Anzahl der Zeilen im Grid
        For i As Int32 = 0 To gfIntAnzahl - 1
            ' Exit For keeps the first match when keys repeat; a key that differs only by
            ' surrounding spaces does not match.
            If CStr(DataGridAdressen.DisplayLayout.Rows(i).Cells(1).Value) = strSuche Then
                gIntRow = i
                Exit For
            End If
        Next
        ' Nothing is scrolled or selected when no row matched.
        If gIntRow >= 0 Then
            ' Zu der betreffenden Zeile scrollen
            DataGridAdressen.ActiveRowScrollRegion.ScrollRowIntoView(DataGridAdressen.Rows(gIntRow))
            ' Und die Zeile selektieren
            DataGridAdressen.Rows(gIntRow).Selected = True
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Builds an adapter limited to the AdressenID and Suchschluessel columns of mAdressen.
    ''' AddWithKey makes Fill also load the primary key, so filled rows can be located by key. The
    ''' connection is only referenced here; Fill and Update open it themselves when it is closed.
    ''' </summary>
    Public Shared Function CreateSqlDataAdapter(connection As SqlConnection) As SqlDataAdapter
        Dim adapter As New SqlDataAdapter()
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        adapter.SelectCommand = New SqlCommand("SELECT AdressenID, Suchschluessel FROM mAdressen", connection)
        adapter.InsertCommand = New SqlCommand("INSERT INTO mAdressen (AdressenID, Suchschluessel) VALUES (@AdressenID, @Suchschluessel)", connection)
        adapter.UpdateCommand = New SqlCommand("UPDATE mAdressen SET AdressenID = @AdressenID, Suchschluessel = @Suchschluessel WHERE AdressenID = @oldAdressenID", connection)
        adapter.DeleteCommand = New SqlCommand("DELETE FROM mAdressen WHERE AdressenID = @AdressenID", connection)
        ' Insert parameters read the current row values, sized 4 for the int column and 50
        ' characters for the varchar column.
        adapter.InsertCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        adapter.InsertCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")
        Dim p As SqlParameter = adapter.UpdateCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        p = adapter.UpdateCommand.Parameters.Add("@Suchschluessel", SqlDbType.VarChar, 50, "Suchschluessel")
        ' @oldAdressenID reads the Original version, so the WHERE clause still finds the stored
        ' row when AdressenID itself was changed in the DataTable, while @AdressenID supplies the
        ' new value.
        p = adapter.UpdateCommand.Parameters.Add("@oldAdressenID", SqlDbType.Int, 4, "AdressenID")
        p.SourceVersion = DataRowVersion.Original
        ' A deleted row has no current version, so the delete key must come from the Original
        ' version.
        p = adapter.DeleteCommand.Parameters.Add("@AdressenID", SqlDbType.Int, 4, "AdressenID")
        p.SourceVersion = DataRowVersion.Original
        Return adapter
    End Function
    Private Sub On_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeGebDatF.Enter,
        UmeGebDat.Enter, TxtLand.Enter, UmeAHVN.Enter, UmeAHV.Enter, UmeAHVFN.Enter, UmeAHVF.Enter
        ' sender is late-bound, so each handled control must offer SelectAll; UmeGebDat and
        ' UmeGebDatF also have their own Enter handlers below that set a two-character selection
        ' on the same event.
        sender.SelectAll()
    End Sub
    Private Sub On1_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSucheOrt.Leave,
    TxtSuchePLZ.Leave, TxtSucheCode.Leave, TxtUID.Leave, TxtTel4.Leave, TxtTel4B.Leave, TxtTel3.Leave,
    TxtTel3B.Leave, TxtTel2.Leave, TxtTel2B.Leave, TxtTel1.Leave, TxtTel1B.Leave, TxtKurzadresse.Leave,
    TxtBriefanrede2.Leave, TxtBriefanrede1.Leave, TxtOrt.Leave, TxtPLZ.Leave, TxtLand.Leave, TxtPostfach.Leave,
    TxtStrasse.Leave, TxtZusatz2.Leave, TxtZusatz1.Leave, TxtVorName.Leave, TxtName.Leave, TxtAnrede.Leave, TxtHausnummer.Leave
        ' Records the tab index of the field being left; the AfterEnterEditMode handlers compare
        ' against it, so re-entering the same field keeps the caret instead of selecting
        ' everything.
        intLastField = sender.tabindex
    End Sub
    Private Sub On2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBemerkung.Leave, TxtFVorname.Leave, TxtFName.Leave, CmbSprache.Leave, TxtBemerkung4.Leave, TxtBemerkung3.Leave, TxtBemerkung2.Leave, TxtBemerkung1.Leave, TxtFAdressId.Leave, TxtHomepage.Leave, TxtEmail4.Leave, TxtEmail3.Leave, TxtEmail2.Leave, TxtEmail1.Leave
        ' Same bookkeeping for the second editor group, so both groups share one intLastField.
        intLastField = sender.tabindex
    End Sub
    Private Sub On_valuechanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtUID.ValueChanged, UmeGebDatF.ValueChanged, UmeGebDat.ValueChanged, TxtTel4.ValueChanged, TxtTel4B.ValueChanged, TxtTel3.ValueChanged, TxtTel3B.ValueChanged, UmeAHVN.ValueChanged, UmeAHV.ValueChanged, UmeAHVFN.ValueChanged, UmeAHVF.ValueChanged
        Seite1Geaendert()
    End Sub
    Private Sub TxtSuchschluessel_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSuchschluessel.Leave
        ' An empty name is filled from the search key only while BtnNeu1 shows "&Speichern". The
        ' key is cut to its first 50 characters, so a 60-character key yields 50. A name that
        ' already has text is left alone.
        If BtnNeu1.Text = "&Speichern" Then
            If TxtName.Text.Trim.Length = 0 Then
                'Eigener Suchschlüssel
                TxtName.Text = Mid(TxtSuchschluessel.Text.Trim, 1, 50)
            End If
        End If
        intLastField = sender.tabindex
    End Sub
    Private Sub FrmAdressen_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' With gWoher set to "AdressenWahl", the same code as a click on BtnNeu runs as soon as
        ' the form first appears.
        If gWoher = "AdressenWahl" Then
            BtnNeu_Click(sender, e)
        End If
    End Sub
    Private Sub On0_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSucheOrt.AfterEnterEditMode, TxtSuchePLZ.AfterEnterEditMode, TxtSucheSuchschluessel.AfterEnterEditMode, TxtSucheEmail.AfterEnterEditMode, TxtSucheTel.AfterEnterEditMode, TxtSucheDiv.AfterEnterEditMode
        ' The search fields always select their whole content on entering edit mode, regardless of
        ' intLastField, and then record themselves as the last field.
        sender.selectAll()
        intLastField = sender.tabindex
    End Sub
    Private Sub On1_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSucheCode.AfterEnterEditMode, TxtUID.AfterEnterEditMode, TxtTel4.AfterEnterEditMode, TxtTel4B.AfterEnterEditMode,
    TxtTel3.AfterEnterEditMode, TxtTel3B.AfterEnterEditMode, TxtTel2.AfterEnterEditMode, TxtTel2B.AfterEnterEditMode, TxtTel1.AfterEnterEditMode, TxtTel1B.AfterEnterEditMode,
    TxtKurzadresse.AfterEnterEditMode, TxtBriefanrede2.AfterEnterEditMode, TxtBriefanrede1.AfterEnterEditMode, TxtOrt.AfterEnterEditMode, TxtPLZ.AfterEnterEditMode,
    TxtLand.AfterEnterEditMode, TxtPostfach.AfterEnterEditMode, TxtStrasse.AfterEnterEditMode, TxtZusatz2.AfterEnterEditMode, TxtZusatz1.AfterEnterEditMode,
    TxtVorName.AfterEnterEditMode, TxtName.AfterEnterEditMode, TxtAnrede.AfterEnterEditMode, TxtSuchschluessel.AfterEnterEditMode, TxtHausnummer.AfterEnterEditMode
        ' Select-all happens only when arriving from another field; re-entering edit mode in the
        ' field last left or entered keeps the current caret and selection.
        If intLastField <> sender.tabindex Then
            sender.selectAll()
            intLastField = sender.tabindex
        End If
    End Sub
    Private Sub On2_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBemerkung.AfterEnterEditMode, TxtFVorname.AfterEnterEditMode, TxtFName.AfterEnterEditMode, CmbSprache.AfterEnterEditMode, TxtBemerkung4.AfterEnterEditMode, TxtBemerkung3.AfterEnterEditMode, TxtBemerkung2.AfterEnterEditMode, TxtBemerkung1.AfterEnterEditMode, TxtFAdressId.AfterEnterEditMode, TxtHomepage.AfterEnterEditMode, TxtEmail4.AfterEnterEditMode, TxtEmail3.AfterEnterEditMode, TxtEmail2.AfterEnterEditMode, TxtEmail1.AfterEnterEditMode
        ' Same rule for the second editor group, sharing intLastField with the first.
        If intLastField <> sender.tabindex Then
            sender.selectAll()
            intLastField = sender.tabindex
        End If
    End Sub
    Private Sub UmeGebDat_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeGebDat.Enter
        ' Selects the two day characters at positions 0 and 1, so typing overwrites the day first.
        UmeGebDat.SelectionStart = 0
        UmeGebDat.SelectionLength = 2
    End Sub
    Private Sub UmeGebDat_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeGebDat.Leave
        ' An incomplete or invalid date is cleared to Nothing on leaving rather than kept as
        ' partial mask text.
        If Not IsDate(UmeGebDat.Value) Then
            UmeGebDat.Value = Nothing
        End If
        intLastField = sender.tabindex
    End Sub
    ''' <summary>
    ''' Keeps the selection on one date segment: day at 0–1, month at 3–4 and year at 6–9, with
    ''' separators at 2 and 5.
    ''' </summary>
    Private Sub UmeGebDat_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UmeGebDat.KeyUp
        If e.KeyCode = Keys.Left Then
            ' Left from the start wraps to the year segment; Right from position 10, past the last
            ' year digit, wraps back to the day.
            If UmeGebDat.SelectionStart = 0 Then ' Tag 
                UmeGebDat.SelectionStart = 6
                UmeGebDat.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If UmeGebDat.SelectionStart = 10 Then
                UmeGebDat.SelectionStart = 0
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart = 3 Then
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart = 6 Then
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionLength = 4
            End If
        Else
            ' For other keys, the caret position after typing decides the segment. After two day
            ' digits the caret stands at 2, and if the first character is a digit the selection
            ' moves to the month: typing 1 and 5 selects positions 3 and 4 next.
            If UmeGebDat.SelectionStart = 0 Then ' Tag 
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart = 2 Then ' Mon                    
                If IsNumeric(Mid(UmeGebDat.Text, 1, 1)) Then
                    UmeGebDat.SelectionStart = 3
                    UmeGebDat.SelectionLength = 2
                End If
            ElseIf UmeGebDat.SelectionStart = 3 Then
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart = 5 Then ' Year
                ' Mid position 4 is the first month digit; if it is a digit, the selection moves
                ' on to the four year characters.
                If IsNumeric(Mid(UmeGebDat.Text, 4, 1)) Then
                    UmeGebDat.SelectionStart = 6
                    UmeGebDat.SelectionLength = 4
                End If
            ElseIf UmeGebDat.SelectionStart = 6 Then
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionStart = 6
                UmeGebDat.SelectionLength = 4
            End If
        End If
    End Sub
    Private Sub UmeGebDat_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UmeGebDat.MouseClick
        ' Only the first click after arriving from another field snaps to a segment: caret 0–2
        ' selects the day, 3–4 the month, 5 or more the year. Recording the tab index afterwards
        ' lets later clicks place the caret freely.
        If intLastField <> UmeGebDat.TabIndex Then
            If UmeGebDat.SelectionStart = 0 Or UmeGebDat.SelectionStart = 1 Or UmeGebDat.SelectionStart = 2 Then ' Tag 
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionStart = 0
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart = 2 Or UmeGebDat.SelectionStart = 3 Or UmeGebDat.SelectionStart = 4 Then ' Mon
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionStart = 3
                UmeGebDat.SelectionLength = 2
            ElseIf UmeGebDat.SelectionStart >= 5 Then ' Year
                ' Markiere den rest des Feldes
                UmeGebDat.SelectionStart = 6
                UmeGebDat.SelectionLength = 4
            End If
            intLastField = UmeGebDat.TabIndex
        End If
    End Sub
    Private Sub UmeGebDatF_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeGebDatF.Enter
        ' Same two-character day selection as UmeGebDat on entering.
        UmeGebDatF.SelectionStart = 0
        UmeGebDatF.SelectionLength = 2
    End Sub
    Private Sub UmeGebDatF_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UmeGebDatF.Leave
        ' As with UmeGebDat, a value that is not a valid date is cleared on leaving, and the field
        ' is recorded as last left.
        If Not IsDate(UmeGebDatF.Value) Then
            UmeGebDatF.Value = Nothing
        End If
        intLastField = sender.tabindex
    End Sub
End Class
