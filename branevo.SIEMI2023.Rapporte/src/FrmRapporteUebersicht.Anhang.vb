' Attaches a document to the currently selected service entry (ModuleVariablen.gRapporteId). When
' gBelegeFileStream is set it is stored as a database blob; otherwise it is copied as a "Beleg_"
' file into the receipts folder. BtnAnhangNeu_Click reads the existing attachment through
' AnhangDatenLesen as a "name;id" string, lets the user replace, merge or just open it, then
' writes the chosen file through SqlBlobWrite or DateiKopieren, and AnzeigeAnhang finally updates
' the attachment button. The remaining members are small form helpers: grid-column menu toggles,
' keeping the two project combo boxes in step, help lookup by tab, clipboard copy, day-of-week
' refresh and rich-text font sizing. They share module-level globals such as gRapporteId,
' gBelegeFileStream and the connection string, plus the form's bolChange flag.
Imports System.IO
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flow control rests on two flags: bolAnhang stays True when the new file simply replaces the
    ''' old one and becomes False when it is to be merged with it, while bolAnhangOK becomes False
    ''' to skip the file dialog altogether (open-only, declined or non-mergeable cases).
    ''' </summary>
    Private Sub BtnAnhangNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BtnAnhangNeu.Click
        Dim fdiDialog As New OpenFileDialog
        Dim strTmp, strPathBelege, strPathBeleg, strSQL, strFrage As String
        Dim strDateiname As String = ""
        Dim strArray As String()
        Dim strExtension As String
        Dim strDateipfadTempOldBeleg As String = ""
        Dim intAnhangDatenId As Integer = 0
        Dim bolAnhang As Boolean = True
        Dim bolAnhangOK As Boolean = True
        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand
        Dim strCut As String()
        Dim strCutExt As String()
        '
        Const NL As String = vbCr
        '
        strPathBelege = ModuleTools.LesenPfadBelege()
        ' Without a selected entry there is no id to attach to, so the handler stops before
        ' touching files or the database.
        If ModuleVariablen.gRapporteId = 0 Then
            MsgBox("Bitte zuerst eine Leistung wählen!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        '' Existiert schon ein Beleg
        strTmp = AnhangDatenLesen(ModuleVariablen.gRapporteId, "R")
        ' AnhangDatenLesen returns "name;id". More than three characters is taken as an existing
        ' attachment; the empty result ";0" (2 characters) counts as none, the same marker
        ' AnzeigeAnhang tests for.
        If strTmp.Trim.Length > 3 Then  '' Es gibt also schon einen Beleg
            strArray = Split(strTmp, ";")
            If strArray.Length > 0 Then
                strDateiname = strArray(0)
                ' The id part is still text here and is converted implicitly to Integer; it is
                ' used below both as AnhangDatenId (database mode) and as BelegeId (file mode).
                intAnhangDatenId = strArray(1)
            End If
            ' Only the wording differs: database storage is called attachment ("Anhang"), file
            ' storage receipt ("Beleg").
            If gBelegeFileStream Then
                strFrage = "Als Anhang wurde die Datei " & strDateiname & " eingelesen." + _
                    NL & "Soll dieser Anhang ersetzt werden?"
            Else
                strFrage = "Als Beleg wurde die Datei " & strDateiname & " eingelesen." + _
                    NL & "Soll dieser Beleg ersetzt werden?"
            End If

            ' Yes means replace: the old attachment is removed now, before the user has picked a
            ' new file.
            If MsgBox(strFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                '   Der Anhang bzw. der Beleg wird gelöscht

                bolAnhang = True
                If gBelegeFileStream Then   '   Datenbank
                    ' Both DELETE statements run as one batch: the mAnhang row first, then its
                    ' mAnhangDaten row, each with its own parameter name bound to the same id.
                    strSQL = "DELETE FROM mAnhang Where AnhangDatenId = @AnhangDatenId1 "
                    strSQL &= "DELETE FROM mAnhangDaten Where AnhangDatenId = @AnhangDatenId2 "
                Else     '   Demodatei

                    '' dazu muss später noch der Name gebildet werden
                    strSQL = "DELETE FROM mBelege Where BelegeId = @AnhangDatenId1 "
                    '
                    '' nun wird die Beleg- oder Anhangdatei gelöscht
                    Try
                        ' The receipt file is deleted before its database row; a failure here is
                        ' only reported, and the row is still deleted afterwards.
                        File.Delete(strPathBelege & strDateiname)
                    Catch ex As Exception
                        MsgBox("Fehler beim Löschen des Beleges " & strDateiname & "! " _
                                   & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "SIEMI")
                    End Try
                End If
                '
                '' Jetzt wird entsprechend aus der Datenbank gelöscht
                '
                Try    '' Datenbankzugriff
                    ' Only SqlException is caught. Dispose and Close sit after the Try block, so
                    ' they also run once such an error has been shown.
                    myConnection.ConnectionString = ModuleVariablen.myConnectionString
                    myConnection.Open()
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQL
                    If gBelegeFileStream Then
                        myCommand.Parameters.Add("@AnhangDatenId1", SqlDbType.Int,
                                                    4, "AnhangDatenId").Value = intAnhangDatenId

                        myCommand.Parameters.Add("@AnhangDatenId2", SqlDbType.Int,
                                                    4, "AnhangDatenId").Value = intAnhangDatenId
                    Else
                        myCommand.Parameters.Add("@AnhangDatenId1", SqlDbType.Int,
                                                    4, "AnhangDatenId").Value = intAnhangDatenId
                    End If
                    myCommand.ExecuteNonQuery()
                Catch exp As SqlException '  Add Error-Handler for database specific errors.
                    MsgBox(exp.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try  '' Datenbankzugriff
                myCommand.Dispose()     '' Datenbankzugriff
                myConnection.Close()    '' Datenbankzugriff
            Else    '' Der Anhang soll nicht ersetzt werden
                ' No means keep the existing attachment; a merge is then offered only when
                ' AnhangFormate accepts the existing file name, because the prompt says only PDFs
                ' can be merged.
                bolAnhang = False
                If gBelegeFileStream Then   '   Datenbank
                    If AnhangFormate(strDateiname, True) = True Then
                        strFrage = "Soll dieser Anhang an die Datei " & _
                            strDateiname & " angefügt werden?" & NL & _
                            "Bitte beachten, dass nur PDF-Dateien zusammengefügt werden können."
                        '   Ab hier die Anhang-Thematik

                        If MsgBox(strFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                            ' The old blob is first downloaded to <user data path>Temp\<old name>
                            ' so it survives the delete below and can later be passed to
                            ' SqlBlobWrite as the file to merge with.
                            strDateipfadTempOldBeleg = ModuleTools.GetUserDataPath()
                            strDateipfadTempOldBeleg &= "Temp\" & strDateiname
                            If intAnhangDatenId > 0 Then
                                SqlBlobRead(intAnhangDatenId, strDateipfadTempOldBeleg, False)
                            End If
                            '' Der aktuelle Anhang soll gelöscht werden, weil
                            '' um den neuen gezippten Anhang zu speichern
                            strSQL = "DELETE FROM mAnhang Where AnhangDatenId = @AnhangDatenId3 "
                            ' The old records are removed before a new file has been chosen. If
                            ' the dialog is then cancelled, the ElseIf at the end of the handler
                            ' writes the downloaded copy back.
                            strSQL &= "DELETE FROM mAnhangDaten Where AnhangDatenId = @AnhangDatenId4 "
                            '
                            Try    '' Datenbankzugriff
                                ' Connection and command are fresh in this branch, because the
                                ' replace branch above is mutually exclusive with this one.
                                myConnection.ConnectionString = ModuleVariablen.myConnectionString
                                myConnection.Open()
                                myCommand.Connection = myConnection
                                myCommand.CommandText = strSQL
                                myCommand.Parameters.Add("@AnhangDatenId3", SqlDbType.Int,
                                                    4, "AnhangDatenId").Value = intAnhangDatenId

                                myCommand.Parameters.Add("@AnhangDatenId4", SqlDbType.Int,
                                                    4, "AnhangDatenId").Value = intAnhangDatenId

                                myCommand.ExecuteNonQuery()
                            Catch exp As SqlException '  Add Error-Handler for database specific errors.
                                MsgBox(exp.Message, MsgBoxStyle.Critical, "SIEMI")
                            End Try  '' Datenbankzugriff
                            myCommand.Dispose()     '' Datenbankzugriff
                            myConnection.Close()    '' Datenbankzugriff
                        Else
                            ''   die Datei soll lediglich angezeigt werden
                            strFrage = "Anhang " & strDateiname & " öffnen?"
                            If MsgBox(strFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                strDateipfadTempOldBeleg = ModuleTools.GetUserDataPath()
                                strDateipfadTempOldBeleg &= "Temp\" & strDateiname
                                If intAnhangDatenId > 0 Then
                                    ' Same download as for merging, but with True as the last
                                    ' argument and only after the user agreed to open the
                                    ' attachment; nothing is deleted on this path.
                                    SqlBlobRead(intAnhangDatenId, strDateipfadTempOldBeleg, True)
                                End If
                            End If
                            ' After viewing or declining, no new file is chosen.
                            bolAnhangOK = False
                        End If
                    Else        '' der Anhang ... nur PDF zusammenfügbar
                        bolAnhangOK = False
                    End If
                Else        '' Demodatei
                    If AnhangFormate(strDateiname, True) = True Then
                        strFrage = "Soll dieser Beleg an die Datei " & _
                            strDateiname & " angefügt werden?" & NL & _
                            "Bitte beachten, dass nur PDF-Dateien zusammengefügt werden können."
                        If MsgBox(strFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                            ' In file mode the merge target is the existing receipt in the
                            ' receipts folder itself, not a temporary copy.
                            strDateipfadTempOldBeleg = strPathBelege & strDateiname
                        Else
                            strFrage = "Vorhandener Beleg " & strDateiname & " öffnen?"
                            If MsgBox(strFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                ' Process.Start opens the receipt with the program associated with
                                ' its extension.
                                Process.Start(strPathBelege & strDateiname)
                            End If
                            bolAnhangOK = False
                        End If
                    Else        '' der Anhang ... nur PDF zusammenfügbar
                        bolAnhangOK = False
                    End If

                End If
            End If
        End If
        '
        If bolAnhangOK = True Then
            ' The file dialog starts in the system temp folder; strPathBeleg is reused further
            ' down as the target receipt path.
            strPathBeleg = System.IO.Path.GetTempPath()

            fdiDialog.CheckFileExists = True
            If gBelegeFileStream Then   '   Datenbank
                ' Database mode suggests PDF as the default extension; file mode accepts any type.
                fdiDialog.DefaultExt = "PDF"
            Else
                fdiDialog.DefaultExt = ""
            End If
            fdiDialog.InitialDirectory = strPathBeleg & "\"
            fdiDialog.Multiselect = False
            If fdiDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                strDateiname = fdiDialog.FileName
                ' Replace or first attachment: the chosen file becomes the only attachment.
                If bolAnhang = True Then
                    If File.Exists(strDateiname) Then
                        ' An empty third argument to SqlBlobWrite means there is no old file to
                        ' merge with; on success the selected source file is opened for checking.
                        If gBelegeFileStream Then       '   Datenbank
                            '   Es ist möglich, den alten Blob/Anhang wieder aufzurufen.
                            '   Er muss aber der einzige sein!
                            If ModuleTools.SqlBlobWrite(strDateiname, ModuleVariablen.gRapporteId,
                                                 "", "R") = True Then
                                Process.Start(strDateiname)
                            End If
                        Else
                            ' belegeId wird mit Beleg_ + RapporteId angegeben
                            strCut = Split(strDateiname, "\")
                            ' The last path segment is the bare file name, which is needed to
                            ' recover the extension.
                            If strCut.Length > 0 Then
                                strExtension = strCut(strCut.Length - 1)
                            Else
                                strExtension = ""
                            End If
                            '' Neuen Namen ermitteln
                            strCutExt = Split(strExtension, ".")
                            ' Only the text after the last dot is kept as the extension. Example:
                            ' "C:\Temp\scan.2023.pdf" gives ".pdf", so for entry 42 the target is
                            ' <receipts folder>Beleg_42.pdf; a name without a dot gives plain
                            ' "Beleg_42".
                            If strCutExt.Length > 1 Then
                                strTmp = "." & strCutExt(strCutExt.Length - 1)
                            Else
                                strTmp = ""
                            End If
                            '
                            strPathBeleg = strPathBelege & "Beleg_" & gRapporteId & strTmp
                            '' jetzt wird kopiert
                            If ModuleTools.DateiKopieren(strDateiname, ModuleVariablen.gRapporteId, strPathBeleg, "R") Then
                                Process.Start(strPathBeleg)
                            End If

                        End If
                    End If
                Else
                    '' Die Prüfung auf Fileformat erfolgt
                    If strDateipfadTempOldBeleg.Trim.Length > 0 And _
                        AnhangFormate(strDateiname, True) = True Then
                        ' This is the merge case: an old file path was prepared above and the new
                        ' file also passed AnhangFormate.
                        If File.Exists(strDateiname) Then
                            If gBelegeFileStream Then       '   Datenbank
                                ' Here the old temp copy goes in as the third argument, so the
                                ' stored blob combines both files. The result is then opened as
                                ' <user data path>Temp\Beleg_<id>.pdf, for example
                                ' Temp\Beleg_42.pdf for entry 42.
                                If ModuleTools.SqlBlobWrite(strDateiname, ModuleVariablen.gRapporteId,
                                                 strDateipfadTempOldBeleg, "R") = True Then
                                    If strDateipfadTempOldBeleg.Trim.Length > 0 Then
                                        strDateipfadTempOldBeleg = ModuleTools.GetUserDataPath()
                                        strDateipfadTempOldBeleg &= "Temp\Beleg_" & ModuleVariablen.gRapporteId & ".pdf"
                                    End If
                                    Process.Start(strDateipfadTempOldBeleg)
                                End If
                            Else
                                ' In file mode the existing receipt path is the copy target, and
                                ' that path is what gets opened.
                                If ModuleTools.DateiKopieren(strDateiname, ModuleVariablen.gRapporteId, strDateipfadTempOldBeleg, "R") Then
                                    Process.Start(strDateipfadTempOldBeleg)
                                End If
                            End If
                        End If
                    Else
                        ' Merging was not possible (the new file was rejected by AnhangFormate).
                        ' In database mode the downloaded old copy is stored again as the sole
                        ' attachment, restoring what was deleted earlier; in file mode the
                        ' untouched receipt is just opened.
                        If File.Exists(strDateipfadTempOldBeleg) = True Then
                            If gBelegeFileStream Then       '   Datenbank
                                If ModuleTools.SqlBlobWrite(strDateipfadTempOldBeleg, ModuleVariablen.gRapporteId,
                                                 "", "R") = True Then
                                    Process.Start(strDateipfadTempOldBeleg)
                                End If
                            Else
                                Process.Start(strDateipfadTempOldBeleg)
                            End If
                        End If
                    End If
                End If
            ElseIf bolAnhang = False AndAlso gBelegeFileStream AndAlso File.Exists(strDateipfadTempOldBeleg) Then
                ModuleTools.SqlBlobWrite(strDateipfadTempOldBeleg, ModuleVariablen.gRapporteId, "", "R")
            End If
        End If

        '' Die Anzeige des aktuellen Anhangs /Beleges aktualisieren
        AnzeigeAnhang(ModuleVariablen.gRapporteId)
        '
    End Sub

    ''' <summary>
    ''' Selects in CmbProjekteCode the item whose DataValue equals that of the item selected in
    ''' CmbProjekteNummer, so both combos show the same project.
    ''' </summary>
    Private Sub SetProjekteCodeItem()
        '------------------------------------------------------------------------------------------------
        '   Die Projektcodes werden als Nummer + Eintrag in CmbProjNr eingetragen
        '   Hier erfolgt die Anzeige nun beider; die Einträge im CmbProjNr können gleich bleiben
        '------------------------------------------------------------------------------------------------
        '
        If IsNothing(CmbProjekteNummer.SelectedItem) = False Then
            ' A non-numeric value falls back to the first code item.
            If IsNumeric(CmbProjekteNummer.SelectedItem.DataValue) Then
                '   Eigentlich kann sode_Id nur als integer in der Datenbank laut schema.sql eingetragen werden
                Dim iSoId As Integer = CmbProjekteNummer.SelectedItem.DataValue
                Dim iIndex As Integer = 0
                '
                Do Until CmbProjekteCode.Items(iIndex).DataValue = iSoId
                    ' Linear search from index 0. It expects a matching item to exist; without one
                    ' the index runs past the end of Items.
                    iIndex += 1
                Loop
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(iIndex)
            Else
                CmbProjekteCode.SelectedItem = CmbProjekteCode.Items(0)
            End If
        Else
            ' With nothing selected in the number combo, the code combo is cleared as well.
            CmbProjekteCode.SelectedIndex = -1
        End If
    End Sub


    ''' <summary>
    ''' Each column menu flips its own Checked state and then re-runs FormatDataGrid; the handlers
    ''' down to MnuZeitAusGrid_Click follow the same pattern.
    ''' </summary>
    Private Sub MnuRapporteId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuRapporteId.Click
        MnuRapporteId.Checked = Not MnuRapporteId.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuAnsatzNummer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuAnsatzNummer.Click
        MnuAnsatzNummer.Checked = Not MnuAnsatzNummer.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuLeistungenFaktor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuLeistungenFaktor.Click
        MnuLeistungenFaktor.Checked = Not MnuLeistungenFaktor.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuBetrag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuBetrag.Click
        MnuBetrag.Checked = Not MnuBetrag.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuFakturenNummer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuFakturenNummer.Click
        MnuFakturenNummer.Checked = Not MnuFakturenNummer.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuRabatt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuRabatt.Click
        MnuRabatt.Checked = Not MnuRabatt.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuProAnzahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuProAnzahl.Click
        MnuProAnzahl.Checked = Not MnuProAnzahl.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuZeitEinGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuZeitEinGrid.Click
        MnuZeitEinGrid.Checked = Not MnuZeitEinGrid.Checked
        FormatDataGrid()
    End Sub

    Private Sub MnuZeitAusGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MnuZeitAusGrid.Click
        MnuZeitAusGrid.Checked = Not MnuZeitAusGrid.Checked
        FormatDataGrid()
    End Sub

    Private Sub CmbLeistungsbezeichnung_SelectionChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles CmbLeistungsbezeichnung.SelectionChanged

        ' A new service description selection is handed straight to SeiteGeaendert.
        SeiteGeaendert()

    End Sub

    Private Sub DtpBisDat_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles DtpBisDat.ValueChanged

        ' A new end date is handled exactly like leaving the field, by forwarding the same sender
        ' and arguments to On_leave_Ue.
        On_leave_Ue(sender, e)

    End Sub

    Private Sub FrmRapporteUebersicht_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' On closing, the form's window title is reported to the parent found by GetMIDParent;
            ' only NotImplementedException from that call is caught and shown.
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of SetProjekteCodeItem: it selects the CmbProjekteNummer item whose DataValue matches
    ''' the selected CmbProjekteCode item, with the same search and fallbacks.
    ''' </summary>
    Private Sub SetProjekteNummerItem()
        '------------------------------------------------------------------------------------------------
        '   Die Projektcodes werden als Nummer + Eintrag in CmbProjNr eingetragen
        '   Hier erfolgt die Anzeige nun beider; die Einträge im CmbProjNr können gleich bleiben
        '------------------------------------------------------------------------------------------------
        '
        If IsNothing(CmbProjekteCode.SelectedItem) = False Then
            If IsNumeric(CmbProjekteCode.SelectedItem.DataValue) Then
                '   Eigentlich kann sode_Id nur als integer in der Datenbank laut schema.sql eingetragen werden
                Dim iSoId As Integer = CmbProjekteCode.SelectedItem.DataValue
                Dim iIndex As Integer = 0
                '
                Do Until CmbProjekteNummer.Items(iIndex).DataValue = iSoId
                    iIndex += 1
                Loop
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(iIndex)
            Else
                CmbProjekteNummer.SelectedItem = CmbProjekteNummer.Items(0)
            End If
        Else
            CmbProjekteNummer.SelectedIndex = -1
        End If
    End Sub

    Private Sub FrmRapporteUebersicht_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        '-------------------------------------------------------------------------------------------------
        '   Aufruf der chm-Datei an der richtigen Stelle; die aktuelle Tab-Nr. wird als
        '   Index dazu gegeben
        '-------------------------------------------------------------------------------------------------

        Dim strHlp As String
        ' The help topic depends on the form's Name together with the selected tab index, so each
        ' tab can have its own page.
        strHlp = AktivesFensterHilfe(Name, TabControl1.SelectedIndex)
        ' HelpNavigator.Topic opens the help file directly at the returned topic.
        Help.ShowHelp(Parent, ModuleVariablen.HilfeDatei, HelpNavigator.Topic, strHlp)

    End Sub


    ''' <summary>
    ''' Uses the same "name;id" string as BtnAnhangNeu_Click; only the exact empty result ";0" hides
    ''' BtnAnhang.
    ''' </summary>
    Private Sub AnzeigeAnhang(ByVal intRap As Integer)
        Dim strTmp As String = AnhangDatenLesen(intRap, "R")

        '-------------------------------------------------------------------------------------
        '  der Beleg wird ggf. deaktiviert
        '   Steuerung der Anzeige
        '-------------------------------------------------------------------------------------
        If strTmp.Trim = ";0" Then '' kein Anhang nur Beleg
            BtnAnhang.Visible = False
        Else
            BtnAnhang.Visible = True
        End If

    End Sub

#Region "Kopieren in die Zwischenablage; dafür ein Button"

    Private Sub BtnKopieren1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKopieren1.Click

        ' Passing True keeps the copied text on the clipboard even after the application exits.
        System.Windows.Forms.Clipboard.SetDataObject(TxtKommentar.Text, True)

    End Sub

    Private Sub BtnKopieren2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKopieren2.Click

        System.Windows.Forms.Clipboard.SetDataObject(TxtBemerkung.Text, True)

    End Sub
#End Region

    ''' <summary>
    ''' Climbs the Parent chain recursively. Because each recursive result overwrites the local one,
    ''' only the control at the top of the chain (the one without a Parent) is tested, and it is
    ''' returned if it implements IFormAction, otherwise Nothing. An MDI parent form normally has no
    ''' Parent, so it is tested directly.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        '------------------------------------------------------------------------------------
        '   Suche die Parent-Form und returne das Interface
        '   Der Übersichtlichkeit wegen wird die Suche nach dem Parent
        '   noch einmal gekapselt; dafür wird die (rekursive) Funktion erstellt
        '------------------------------------------------------------------------------------

        Dim intCtrl As Common.IFormAction = Nothing
        '
        '   Gibts die Parent-Form (nicht zwangsweise die Parent)
        '   Liefert ggf. die 1. Parent-Form
        '
        If TypeOf (ctrl) Is Common.IFormAction Then
            '   sofort zurücklesen
            intCtrl = CType(ctrl, Common.IFormAction)
        End If
        '
        '   Gibts weitere Parents
        '
        If ctrl.Parent IsNot Nothing Then
            ' This assignment replaces any match found on the current control, so deeper levels
            ' decide the result.
            intCtrl = Me.GetMIDParent(ctrl.Parent)
        End If
        '
        Return intCtrl
    End Function
    '
    '---------------------------------------------------------------------------
    '   Das Tagesdatum wird nur in Verbindung mit dem Datum aktualisiert
    '---------------------------------------------------------------------------
    '
    Private Sub TagZuDatumAktualisieren()
        '
        Try
            '' variante 1 : nur das NICHT- Vorhandensein prüfen
            If IsNothing(DtpRapDat.Value) = False Then
                ' dtpTag mirrors the picker's date; gdtpLeer serves as the "no date" value.
                dtpTag = DtpRapDat.Value
            Else
                dtpTag = gdtpLeer
            End If
        Catch ex As DataException
            ' If reading the picker raises a DataException, dtpTag falls back to the no-date value
            ' instead of keeping the previous day.
            dtpTag = gdtpLeer
        End Try
        '
        If dtpTag > gdtpLeer Then
            ' Only a date later than gdtpLeer refreshes the daily balance and the weekday label;
            ' WochenTag receives DayOfWeek, which runs from Sunday = 0 to Saturday = 6.
            AnzeigeTagessaldo()
            LblTag.Text = ModuleTools.WochenTag(dtpTag.DayOfWeek)
        End If
        '
    End Sub


    Private Sub TxtKommentar_Bemerkung_Enter(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles TxtKommentar.Enter, TxtBemerkung.Enter

        ' bolChange is saved, cleared during the font reset and then restored, so code that checks
        ' it while the formatting is applied sees False.
        Dim bolMerk As Boolean = bolChange
        bolChange = False
        Schrift_RTF_Setzen()
        bolChange = bolMerk

    End Sub

    Private Sub PopulateAnsatzNr()

        ' Clearing first prevents duplicate entries when the list is filled again.
        CmbAnsatzNr.Items.Clear()
        '
        Dim iH As Short
        ' The extended option offers rate numbers 1 to 999, otherwise 1 to 9, all as strings;
        ' Short easily holds 999.
        If gErweiterungAnsaetze = True Then
            For iH = 1 To 999
                CmbAnsatzNr.Items.Add(CStr(iH))
            Next iH
        Else
            For iH = 1 To 9
                CmbAnsatzNr.Items.Add(CStr(iH))
            Next iH
        End If

    End Sub

    ''' <summary>
    ''' Maps the stored size setting 1, 2 or 3 to 10, 11 or 12 pt Microsoft Sans Serif in both rich
    ''' text boxes; 0 and any other value leave the fonts as they are.
    ''' </summary>
    Private Sub Schrift_RTF_Setzen()
        '------------------------------------------------
        '    Schrift in Rich Text Fields anpassen
        '------------------------------------------------

        Dim sI As Short = LesenSchriftGroesse()
        '
        TxtKommentar.SelectAll()
        ' Everything is selected first so that SelectionFont applies to the whole text; the
        ' selection stays on the full text afterwards.
        TxtBemerkung.SelectAll()
        '
        Select Case sI
            Case 1
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular)
            Case 2
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular)
            Case 3
                TxtKommentar.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular)
                TxtBemerkung.SelectionFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular)
                TxtKommentar.Refresh()
            Case 0
        End Select
        '
        TxtKommentar.ResumeLayout()
        TxtBemerkung.ResumeLayout()

    End Sub
End Class
