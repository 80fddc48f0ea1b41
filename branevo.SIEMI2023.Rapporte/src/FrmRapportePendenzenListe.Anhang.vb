' Handles the attachment and text helper actions of FrmRapportePendenzenListe: attaching,
' replacing, merging and opening a file for the selected Pendenz, expanding stored text snippets
' into the comment and remark boxes, opening the address form, F1 help and caret movement in the
' completion date. Every attachment action keys on intPendenzenListeId and reads the existing
' attachment through AnhangDatenLesen as a "name;id" string. It then branches on
' gBelegeFileStream. When set, the content lives in the mAnhang/mAnhangDaten tables and moves
' through SqlBlobRead and SqlBlobWrite, with a Temp folder under the user data path as staging
' area. Otherwise it is a file in the folder from LesenPfadBelege with a row in mBelege, copied by
' DateiKopieren. After BtnAnhangNeu_Click, AnzeigeAnhang reads the record again to show or hide
' the open button.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.OleDb
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleVariablen.ColItems
Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

#Region "Button Events"

#Region "Anhang"
    ''' <summary>
    ''' Works in three stages. First it inspects an existing attachment and asks whether to replace
    ''' it, merge into it or only open it. Next it picks a new file while blnCopy is still True.
    ''' Last it stores that file according to blnFragen. blnFragen True means nothing of the old
    ''' attachment is kept; False means the old file is staged in strAusFilePfadNeu as the base for
    ''' a merge. With no existing attachment both flags stay True and the file dialog opens
    ''' directly.
    ''' </summary>
    Private Sub BtnAnhangNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAnhangNeu.Click

        Dim openFileDialog1 As New OpenFileDialog()
        Dim strAusFilePfad As String
        Dim strAusFilePfadNeu As String = ""
        Dim strAusFileName As String
        Dim strAusFileOrig As String
        Dim strAusFileExtension As String
        Dim strFragen As String
        Dim strDelSql As String
        Dim strAnhangDatenDaten() As String
        Dim strImportAnhang As String = ""

        Dim intAnhangDatenId As Integer = 0
        Dim blnCopy As Boolean = True
        Dim blnFragen As Boolean = True

        Dim CnnDel As New SqlConnection
        Dim CmdDel As New SqlCommand
        Dim strTemp() As String
        Dim strTempOrig() As String
        Dim strBelegPfad As String = ""
        Dim strDateiPfad As String

        strBelegPfad = LesenPfadBelege()

        ' Zero means no record is selected, so nothing is read or written.
        If intPendenzenListeId = 0 Then
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        ' A record without an attachment yields ";0" (see AnzeigeAnhang). That is two characters,
        ' so the length test below skips the whole question block.
        strAusFileOrig = AnhangDatenLesen(intPendenzenListeId, "P")

        If strAusFileOrig.Trim.Length > 3 Then
            strAnhangDatenDaten = Split(strAusFileOrig, ";")
            If strAnhangDatenDaten.Length > 0 Then
                strImportAnhang = strAnhangDatenDaten(0)
                ' The second field is converted implicitly to Integer. In FileStream mode it is
                ' the mAnhangDaten key; in folder mode it is used as the mBelege key by the delete
                ' below.
                intAnhangDatenId = strAnhangDatenDaten(1)
            End If

            If gBelegeFileStream Then
                strFragen = "Als Anhang wurde die Datei " & strImportAnhang & " eingelesen." & ControlChars.Cr & _
                            "Soll dieser Anhang ersetzt werden?"
            Else
                strFragen = "Als Beleg wurde die Datei " & strImportAnhang & " eingelesen." & ControlChars.Cr & _
                            "Soll dieser Beleg ersetzt werden?"
            End If

            If MsgBox(strFragen, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then 'Anhang bzw. Beleg duch neue Datei ersetzen

                blnFragen = True
                If gBelegeFileStream Then
                    ' Both tables are cleared in one batch, hence two parameters carrying the same
                    ' id.
                    strDelSql = "DELETE FROM mAnhang Where AnhangDatenId = @AnhangDatenId1 " & _
                                "DELETE FROM mAnhangDaten Where AnhangDatenId = @AnhangDatenId2 "
                Else
                    strDelSql = "DELETE FROM mBelege Where BelegeId = @AnhangDatenId1 "
                    ' In folder mode the physical file is removed first. A failed delete is only
                    ' reported, and the table row is still deleted afterwards.
                    Try
                        System.IO.File.Delete(strBelegPfad & strImportAnhang)
                    Catch ex As Exception
                        MsgBox("Fehler beim Löschen des Beleges " & strImportAnhang & "! " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try
                End If

                ' A SqlException only produces a message. Dispose and Close run afterwards either
                ' way, and the flow still continues to the file dialog.
                Try
                    CnnDel.ConnectionString = myConnectionString
                    CnnDel.Open()
                    CmdDel.Connection = CnnDel
                    CmdDel.CommandText = strDelSql
                    If gBelegeFileStream Then
                        CmdDel.Parameters.Add("@AnhangDatenId1", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                        CmdDel.Parameters.Add("@AnhangDatenId2", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                    Else
                        CmdDel.Parameters.Add("@AnhangDatenId1", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                    End If
                    CmdDel.ExecuteNonQuery()
                Catch Excep As SqlException
                    MsgBox(Excep.Message, MsgBoxStyle.Critical, "SIEMI")
                End Try
                CmdDel.Dispose()
                CnnDel.Close()

            Else 'Anhang oder Beleg anzeigen

                ' Declining the replacement keeps the stored attachment. blnFragen False later
                ' routes the dialog result to the merge-or-open branch.
                blnFragen = False
                If gBelegeFileStream Then 'Anhang in Datei einlesen und anzeigen
                    ' If AnhangFormate rejects the stored file, blnCopy becomes False and no new
                    ' file is requested at all.
                    If AnhangFormate(strImportAnhang, True) Then
                        strFragen = "Soll dieser Anhang an die Datei " & strImportAnhang & " angefügt werden?" & ControlChars.Cr & _
                                    "Bitte beachten, dass nur PDF-Dateien zusammengefügt werden können."
                        If MsgBox(strFragen, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                            ' The stored content is extracted to Temp without opening it (third
                            ' argument False), to serve as the base that the new file is appended
                            ' to.
                            strAusFilePfadNeu = GetUserDataPath()  'GetUserDataPath liefert mit endendem "\" zurück 
                            strAusFilePfadNeu += "Temp\" & strImportAnhang
                            If intAnhangDatenId > 0 Then
                                SqlBlobRead(intAnhangDatenId, strAusFilePfadNeu, False)
                            End If

                            ' The records are deleted right after extraction, so the stored data
                            ' now exists only in the Temp copy until SqlBlobWrite stores it again
                            ' below.
                            strDelSql = "DELETE FROM mAnhang Where AnhangDatenId = @AnhangDatenId1 " & _
                                "DELETE FROM mAnhangDaten Where AnhangDatenId = @AnhangDatenId2 "
                            Try
                                CnnDel.ConnectionString = myConnectionString
                                CnnDel.Open()
                                CmdDel.Connection = CnnDel
                                CmdDel.CommandText = strDelSql
                                CmdDel.Parameters.Add("@AnhangDatenId1", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                                CmdDel.Parameters.Add("@AnhangDatenId2", SqlDbType.Int, 4, "AnhangDatenId").Value = intAnhangDatenId
                                CmdDel.ExecuteNonQuery()
                            Catch Excep As SqlException
                                MsgBox(Excep.Message, MsgBoxStyle.Critical, "SIEMI")
                            End Try
                            CmdDel.Dispose()
                            CnnDel.Close()

                        Else
                            ' Declining the merge only offers to extract and open the stored file
                            ' (third argument True); no new file is picked.
                            strFragen = "Anhang " & strImportAnhang & " öffnen?"
                            If MsgBox(strFragen, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                strAusFilePfadNeu = GetUserDataPath() 'GetUserDataPath liefert mit endendem "\" zurück 
                                strAusFilePfadNeu += "Temp\" & strImportAnhang
                                If intAnhangDatenId > 0 Then
                                    SqlBlobRead(intAnhangDatenId, strAusFilePfadNeu, True)
                                End If
                            End If
                            blnCopy = False
                        End If
                    Else
                        blnCopy = False
                    End If
                Else 'Anhang(Beleg) in Belege-Tabelle einfügen -> Datei im Belege-Verzeichnis wird ersetzt
                    ' In folder mode the merge target is the existing file in the Belege folder
                    ' itself, so nothing is staged or deleted here.
                    If AnhangFormate(strImportAnhang, True) Then
                        strFragen = "Soll dieser Beleg an die Datei " & strImportAnhang & " angefügt werden?" & ControlChars.Cr & _
                                    "Bitte beachten, dass nur PDF-Dateien zusammengefügt werden können."
                        If MsgBox(strFragen, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                            strAusFilePfadNeu = strBelegPfad & strImportAnhang
                        Else
                            strFragen = "Vorhandener Beleg " & strImportAnhang & " öffnen?"
                            If MsgBox(strFragen, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                Process.Start(strBelegPfad & strImportAnhang)
                            End If
                            blnCopy = False
                        End If
                    Else
                        blnCopy = False
                    End If
                End If
            End If
        End If

        If blnCopy Then

            ' The dialog starts in the system temp folder. FileStream mode suggests PDF as the
            ' default extension; folder mode suggests none.
            strAusFilePfad = Path.GetTempPath
            openFileDialog1.CheckFileExists = True
            If gBelegeFileStream Then
                openFileDialog1.DefaultExt = "PDF"
            Else
                openFileDialog1.DefaultExt = ""
            End If
            openFileDialog1.InitialDirectory = strAusFilePfad & "\"
            openFileDialog1.Multiselect = False
            If openFileDialog1.ShowDialog = DialogResult.OK Then
                strAusFilePfad = openFileDialog1.FileName

                ' blnFragen True: the picked file becomes the only attachment of the record.
                If blnFragen Then
                    If File.Exists(strAusFilePfad) Then
                        If gBelegeFileStream Then
                            ' On success the picked file itself is opened, not a copy read back
                            ' from the database.
                            If SqlBlobWrite(strAusFilePfad, intPendenzenListeId, "", "P") Then
                                Process.Start(strAusFilePfad)
                            End If
                        Else
                            ' The extension is taken after the last dot of the last path segment.
                            ' For example, C:\Scan\rechnung.v2.pdf with record 42 becomes <Belege
                            ' path>Pendenz_42.pdf, while a name without a dot gives Pendenz_42
                            ' with no extension.
                            strTemp = Split(strAusFilePfad, "\")
                            If strTemp.Length > 0 Then
                                strAusFileName = strTemp(strTemp.Length - 1)
                            Else
                                strAusFileName = ""
                            End If
                            strTempOrig = Split(strAusFileName, ".")
                            If strTempOrig.Length > 1 Then
                                strAusFileExtension = strTempOrig(strTempOrig.Length - 1)
                            Else
                                strAusFileExtension = ""
                            End If
                            strDateiPfad = strBelegPfad & "Pendenz_" & intPendenzenListeId & If(strAusFileExtension.Length > 0, "." & strAusFileExtension, "")
                            If DateiKopieren(strAusFilePfad, intPendenzenListeId, strDateiPfad, "P") Then
                                Process.Start(strDateiPfad)
                            End If
                        End If
                    End If
                Else
                    ' Merging needs a staged base in strAusFilePfadNeu and a picked file accepted
                    ' by AnhangFormate. Otherwise the else branch falls back to the staged or
                    ' existing file.
                    If strAusFilePfadNeu.Trim.Length > 0 And AnhangFormate(strAusFilePfad, True) Then 'neue Datei an vorhandene anhängen
                        If File.Exists(strAusFilePfad) Then
                            If gBelegeFileStream Then
                                ' The picked file is passed together with the staged base. On
                                ' success the result is opened from Temp\Pendenz_<id>.pdf in the
                                ' user data folder, for example Temp\Pendenz_42.pdf, rather than
                                ' the picked file.
                                If SqlBlobWrite(strAusFilePfad, intPendenzenListeId, strAusFilePfadNeu, "P") Then
                                    If strAusFilePfadNeu.Trim.Length > 0 Then
                                        strAusFilePfad = GetUserDataPath()  'GetUserDataPath liefert mit endendem "\" zurück 
                                        strAusFilePfad += "Temp\Pendenz_" & intPendenzenListeId & ".pdf"
                                    End If
                                    Process.Start(strAusFilePfad)
                                End If
                            Else
                                ' DateiKopieren receives the existing Belege file as its target,
                                ' and that same file is opened afterwards.
                                If DateiKopieren(strAusFilePfad, intPendenzenListeId, strAusFilePfadNeu, "P") Then
                                    Process.Start(strAusFilePfadNeu)
                                End If
                            End If
                        End If
                    Else 'vorhandene Datei(Beleg) öffnen
                        ' The picked file is ignored here. In FileStream mode the staged base is
                        ' written back as the only attachment, because its records were deleted.
                        ' In folder mode the existing file is only opened.
                        If File.Exists(strAusFilePfadNeu) Then
                            If gBelegeFileStream Then
                                If SqlBlobWrite(strAusFilePfadNeu, intPendenzenListeId, "", "P") Then
                                    Process.Start(strAusFilePfadNeu)
                                End If
                            Else
                                Process.Start(strAusFilePfadNeu)
                            End If
                        End If
                    End If
                End If
            ElseIf Not blnFragen AndAlso gBelegeFileStream AndAlso File.Exists(strAusFilePfadNeu) Then
                ' The records were deleted before the dialog, so the extracted file is written back.
                SqlBlobWrite(strAusFilePfadNeu, intPendenzenListeId, "", "P")
            End If
        End If

        ' Reached on every path after the selection check, so the open button matches whether an
        ' attachment record now exists.
        AnzeigeAnhang(intPendenzenListeId)
    End Sub

    ''' <summary>
    ''' Opens the current attachment without changing it. Both modes parse the same "name;id"
    ''' string. FileStream mode needs the id to extract the content to Temp and open it. Folder mode
    ''' needs only the name, and the file must exist in the Belege folder.
    ''' </summary>
    Private Sub BtnAnhang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAnhang.Click

        Dim strAusFilePfad As String
        Dim strAnhangDatenDaten As String
        Dim intAnhangDatenId As Integer
        Dim strOrigFilePfad As String = ""
        Dim strBelegPfad As String = ""

        strBelegPfad = LesenPfadBelege()

        If intPendenzenListeId = 0 Then
            MsgBox("Bitte zuerst eine Pendenz wählen!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub
        End If

        If gBelegeFileStream Then
            'Geändert auf BelegeDaten
            strAnhangDatenDaten = AnhangDatenLesen(intPendenzenListeId, "P")
            If strAnhangDatenDaten.Trim.Length > 0 Then
                Dim anhangDaten() As String = Split(strAnhangDatenDaten, ";")
                strOrigFilePfad = anhangDaten(0)
                intAnhangDatenId = anhangDaten(1)
            End If
            ' A missing name falls back to DateiNeu.PDF so the extracted Temp file still has a
            ' name and an extension. Only the id decides whether anything is read.
            If strOrigFilePfad.Trim.Length = 0 Then
                strOrigFilePfad = "DateiNeu.PDF"
            End If
            ' intAnhangDatenId keeps its default of 0 when the string was empty, so that case ends
            ' in the message.
            If intAnhangDatenId > 0 Then
                strAusFilePfad = GetUserDataPath()  'GetUserDataPath liefert mit endendem "\" zurück 
                strAusFilePfad += "Temp\" & strOrigFilePfad
                SqlBlobRead(intAnhangDatenId, strAusFilePfad, True)
            Else
                MsgBox("Kein Anhang zur Pendenz " & intPendenzenListeId & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
            End If
        Else
            'Geändert auf BelegeDaten
            strAnhangDatenDaten = AnhangDatenLesen(intPendenzenListeId, "P")
            If strAnhangDatenDaten.Trim.Length > 0 Then
                Dim anhangDaten() As String = Split(strAnhangDatenDaten, ";")
                strOrigFilePfad = anhangDaten(0)
            End If
            ' A stored name alone is not enough. A missing file shows the same message as a
            ' missing record.
            If strOrigFilePfad.Trim.Length > 0 Then
                If File.Exists(strBelegPfad & strOrigFilePfad) Then
                    Process.Start(strBelegPfad & strOrigFilePfad)
                Else
                    MsgBox("Kein Beleg zur Pendenz " & intPendenzenListeId & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
                End If
            Else
                MsgBox("Kein Beleg zur Pendenz " & intPendenzenListeId & " vorhanden!", MsgBoxStyle.Information, "SIEMI")
            End If
        End If

    End Sub
#End Region

#Region "TextKonserve"
    ''' <summary>
    ''' Shared by both snippet buttons. The sender's Tag picks the target: "Kom" fills TxtKommentar,
    ''' any other value fills TxtBemerkung.
    ''' </summary>
    Private Sub BtnTextKons_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles BtnTextKonsBem.Click, BtnTextKons.Click
        Dim strTemp As String
        Dim dlgTextKons As Stammdaten.FrmTextKonsWahl

        Cursor.Current = Cursors.AppStarting

        gLstCode = 0 'Initialisieren, da sonst bei nachfolgendem Abbrechen der vorhergehende Datensatz angezeigt wird
        dlgTextKons = New Stammdaten.FrmTextKonsWahl
        dlgTextKons.Refresh()

        Cursor.Current = Cursors.Default

        ' On Cancel nothing is read, and only Dispose runs afterwards.
        If dlgTextKons.ShowDialog(Me) = DialogResult.OK Then

            ' strTextKonserve holds the key chosen in the dialog. An empty result leaves both
            ' boxes unchanged, but Seite1Geaendert is still called.
            strTemp = TextKonserveLesen(dlgTextKons.strTextKonserve)

            If strTemp.Length > 0 Then
                'Datumsangeben einfügen
                strTemp = Replace(strTemp, "<Jahr+2>", Year(Today) + 2)
                ' Year placeholders become numbers relative to the current year. With current year
                ' Y, <Jahr+1> becomes Y+1 and <Jahr-2> becomes Y-2; Replace converts the Integer
                ' to text implicitly.
                strTemp = Replace(strTemp, "<Jahr+1>", Year(Today) + 1)
                strTemp = Replace(strTemp, "<Jahr-1>", Year(Today) - 1)
                strTemp = Replace(strTemp, "<Jahr-2>", Year(Today) - 2)
                ' <Jahr> does not match inside <Jahr+1> or <Jahr-1>, because the character after
                ' Jahr differs. The order of these calls therefore does not change the result.
                strTemp = Replace(strTemp, "<Jahr>", Year(Today))

                If sender.Tag = "Kom" Then
                    TxtKommentar.Clear()
                    TxtKommentar.Text = strTemp
                    TxtKommentar.SelectAll()
                    TxtKommentar.Focus()
                Else
                    TxtBemerkung.Clear()
                    TxtBemerkung.Text = strTemp
                    TxtBemerkung.SelectAll()
                    TxtBemerkung.Focus()
                End If

            End If

            Seite1Geaendert()

        End If

        dlgTextKons.Dispose()

    End Sub

    ''' <summary>
    ''' Ctrl+W replaces the whole box content with the text held in strKommentarLast.
    ''' </summary>
    Private Sub TxtKommentar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtKommentar.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control Then
            TxtKommentar.Clear()
            TxtKommentar.Text = strKommentarLast
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box treats a short entry of 1 to 9 characters after trimming as a snippet key.
    ''' For example, "abc" is looked up with TextKonserveLesen and, if found, replaced by the
    ''' expanded text with its year placeholders resolved. Longer text or an unknown key stays as
    ''' typed.
    ''' </summary>
    Private Sub TxtBemerkung_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBemerkung.Leave
        Dim strKuerzel As String = TxtBemerkung.Text.Trim

        If strKuerzel.Length > 0 And strKuerzel.Length < 10 Then
            Dim strTemp As String = TextKonserveLesen(strKuerzel)
            If strTemp.Length > 0 Then
                'Datumsangeben einfügen
                strTemp = Replace(strTemp, "<Jahr+2>", Year(Today) + 2)
                strTemp = Replace(strTemp, "<Jahr+1>", Year(Today) + 1)
                strTemp = Replace(strTemp, "<Jahr-1>", Year(Today) - 1)
                strTemp = Replace(strTemp, "<Jahr-2>", Year(Today) - 2)
                strTemp = Replace(strTemp, "<Jahr>", Year(Today))

                TxtBemerkung.Clear()
                TxtBemerkung.Text = strTemp
                TxtBemerkung.SelectAll()
                TxtBemerkung.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same expansion as TxtBemerkung_Leave, applied to the comment box.
    ''' </summary>
    Private Sub TxtKommentar_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtKommentar.Leave
        Dim strKuerzel As String = TxtKommentar.Text.Trim

        If strKuerzel.Length > 0 And strKuerzel.Length < 10 Then
            Dim strTemp As String = TextKonserveLesen(strKuerzel)
            If strTemp.Length > 0 Then
                'Datumsangeben einfügen
                strTemp = Replace(strTemp, "<Jahr+2>", Year(Today) + 2)
                strTemp = Replace(strTemp, "<Jahr+1>", Year(Today) + 1)
                strTemp = Replace(strTemp, "<Jahr-1>", Year(Today) - 1)
                strTemp = Replace(strTemp, "<Jahr-2>", Year(Today) - 2)
                strTemp = Replace(strTemp, "<Jahr>", Year(Today))

                TxtKommentar.Clear()
                TxtKommentar.Text = strTemp
                TxtKommentar.SelectAll()
                TxtKommentar.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+W replaces the whole box content with the text held in strBemerkungLast.
    ''' </summary>
    Private Sub TxtBemerkung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBemerkung.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control Then
            TxtBemerkung.Clear()
            TxtBemerkung.Text = strBemerkungLast
        End If
    End Sub

#End Region

#Region "Adresse"
    ''' <summary>
    ''' Opens the address form as another MDI child of the same parent. The shared globals are
    ''' assigned before the form is created. gWoher gets this form's name. gUeSuchschluessel gets
    ''' the address code of the project typed in CmbProjekteCode. gTabNr gets 5 for a sender tagged
    ''' "Verzeichnis" and 2 otherwise.
    ''' </summary>
    Private Sub BtnAdresse_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles BtnAdresse.Click, BtnAdresseVerzeichnis.Click  'Muss bleiben

        Dim myFrmAdressen As Stammdaten.FrmAdressen

        Cursor.Current = Cursors.AppStarting

        gWoher = Me.Name

        If CmbProjekteCode.Text.Trim.Length > 0 Then
            ' The lookup chain runs from project code to project id, from project id to address
            ' id, and from address id to address code.
            gUeSuchschluessel = AdressenCodeLesen(AdressenIdZuProjektIdLesen(ProjekteIdLesen(CmbProjekteCode.Text.Trim, False)))
        Else
            gUeSuchschluessel = ""
        End If

        If sender.Tag = "Verzeichnis" Then
            gTabNr = 5
        Else
            gTabNr = 2
        End If

        myFrmAdressen = New Stammdaten.FrmAdressen
        myFrmAdressen.MdiParent = Me.MdiParent
        myFrmAdressen.Show()

        Try
            ' The MDI parent is asked to arrange its windows. Only NotImplementedException is
            ' caught, and it is shown as information.
            GetMIDParent(Me.Parent).MdiFensterDarstellen("")
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try

    End Sub
#End Region

#End Region

#Region "Spezialfunktionen"
    ''' <summary>
    ''' Scans CmbProjektNummerSuche from index 0 for the first item whose DataValue equals the
    ''' numeric DataValue of the selected CmbProjektCodeSuche item. A non-numeric value selects item
    ''' 0 instead.
    ''' </summary>
    Private Sub SetProjekteNummerSucheItem() 'Kunde wurde gewählt , darauf hin alle Projektnumen dieses Kunden zusammenstellen

        If IsNumeric(CmbProjektCodeSuche.SelectedItem.DataValue) Then
            Dim intKundenId As Integer = CmbProjektCodeSuche.SelectedItem.DataValue
            Dim MyItem As Integer = 0
            While CmbProjektNummerSuche.Items(MyItem).DataValue <> intKundenId
                MyItem = MyItem + 1
            End While
            CmbProjektNummerSuche.SelectedItem = CmbProjektNummerSuche.Items(MyItem)
        Else
            CmbProjektNummerSuche.SelectedItem = CmbProjektNummerSuche.Items(0)

        End If


    End Sub


    ''' <summary>
    ''' Runs on F1. The topic comes from AktivesFensterHilfe using the form name and the selected
    ''' tab index, so the topic can differ per tab of TabControl1.
    ''' </summary>
    Private Sub Hilfe(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim HilfeName As String

        HilfeName = AktivesFensterHilfe(Me.Name, TabControl1.SelectedIndex)

        Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, HilfeName)

    End Sub

    ''' <summary>
    ''' Hides BtnAnhang only when AnhangDatenLesen returns ";0", an empty name with id 0. Any other
    ''' result keeps the button visible.
    ''' </summary>
    Private Sub AnzeigeAnhang(ByVal intPend As Integer)

        If AnhangDatenLesen(intPend, "P").Trim = ";0" Then
            BtnAnhang.Visible = False
        Else
            BtnAnhang.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the selection between the day, month and year parts of the date text. The positions
    ''' imply a dd.mm.yyyy layout: day at 0-1, month at 3-4, year at 6-9.
    ''' </summary>
    Private Sub DtpDatErledigt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDatErledigt.KeyUp

        ' Left from position 0 wraps to the year part starting at 6. Right from position 10, the
        ' end of the text, wraps back to the day.
        If e.KeyCode = Keys.Left Then
            If DtpDatErledigt.SelectionStart = 0 Then
                DtpDatErledigt.SelectionStart = 6
                DtpDatErledigt.SelectionLength = 10
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If DtpDatErledigt.SelectionStart = 10 Then
                DtpDatErledigt.SelectionStart = 0
                DtpDatErledigt.SelectionLength = 2
            ElseIf DtpDatErledigt.SelectionStart = 3 Then
                DtpDatErledigt.SelectionLength = 2
            ElseIf DtpDatErledigt.SelectionStart = 6 Then
                DtpDatErledigt.SelectionLength = 4
            End If
        Else
            ' Other keys, such as typed digits, advance the selection. At position 2 it jumps to
            ' the month if the first character is a digit. At position 5 it jumps to the year if
            ' the first month digit (Mid position 4) is a digit.
            If DtpDatErledigt.SelectionStart = 0 Then
                DtpDatErledigt.SelectionLength = 2
            ElseIf DtpDatErledigt.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpDatErledigt.Text, 1, 1)) Then
                    DtpDatErledigt.SelectionStart = 3
                    DtpDatErledigt.SelectionLength = 2
                End If
            ElseIf DtpDatErledigt.SelectionStart = 3 Then
                DtpDatErledigt.SelectionLength = 2
            ElseIf DtpDatErledigt.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpDatErledigt.Text, 4, 1)) Then
                    DtpDatErledigt.SelectionStart = 6
                    DtpDatErledigt.SelectionLength = 4
                End If
            ElseIf DtpDatErledigt.SelectionStart = 6 Then
                DtpDatErledigt.SelectionStart = 6
                DtpDatErledigt.SelectionLength = 4
            End If
        End If

    End Sub

#End Region


End Class
