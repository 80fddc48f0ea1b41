' Drives the layout of the Outlook synchronisation form and its group selections. Sichtbar shows
' or hides controls according to the chosen direction (import or export) and, for export, the item
' type. The reminder checkbox then enables whichever reminder input that layout shows. Address and
' project groups round-trip between a fixed-length marker string and list-box entries: the list is
' packed into the string and handed to a selection dialog, and on OK the returned string is
' reloaded from the database into the list. BtnNeu creates a named subfolder under the default
' Outlook contacts folder unless one with that name exists, then reloads the subfolder combo.
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Microsoft.Office.Interop

Partial Public Class FrmOutlookSync
    Inherits Form

#Region "Sichtbarkeit"

    ''' <summary>
    ''' Rebuilds the layout from the radio buttons, so call it whenever RbImport, RbExport or an
    ''' export type changes. Each branch sets every control it touches explicitly, so the result
    ''' does not depend on the previous layout. If neither RbImport nor RbExport is checked, nothing
    ''' changes. If export is checked but no type is selected, only the project-group controls and
    ''' the LblUO caption are updated.
    ''' </summary>
    Private Sub Sichtbar()

        '=============================================================================================
        If RbImport.Checked = True Then 'Sichtbarkeit für Import

            ' Import only needs the target subfolder and the address groups; all range, date,
            ' reminder and folder-creation controls are hidden.
            LblUO.Visible = True
            LblUO.Text = "Import von Unterordner"
            CmbSubfolder.Visible = True
            LblvA.Visible = False
            Lblba.Visible = False
            Me.CmbVonAdr.Visible = False
            Me.CmbBisAdr.Visible = False
            LblAdrGru.Visible = True
            Me.LbAdressgruppen.Visible = True
            Me.BtnAdresse.Visible = True
            LblVonProjekt.Visible = False
            Me.LblBisProjekt.Visible = False
            Me.CmbVonPro.Visible = False
            Me.CmbBisPro.Visible = False
            Me.LblVonProNr.Visible = False
            Me.LblBispronr.Visible = False
            Me.CmbVonProNr.Visible = False
            Me.CmbBisProNr.Visible = False
            Me.Lblzeit.Visible = False
            Me.LblBis.Visible = False
            Me.DtpVonDat.Visible = False
            Me.DtpBisDat.Visible = False
            Me.CbErinnerung.Visible = False
            Me.CmbErinnerungsZeit.Visible = False
            Me.UneErrMinuten.Visible = False
            Me.LblErrMinuten.Visible = False
            Me.Lblrappjahr.Visible = False
            Me.TxtJahr.Visible = False
            Me.LblKurzz.Visible = False
            Me.LblKurzz2.Visible = False
            Me.CmbVonMit.Visible = False
            Me.CmbBisMit.Visible = False
            Me.Lblabt.Visible = False
            Me.CmbAbteilung.Visible = False
            GroupBox2.Visible = False
            LblProGru.Visible = False
            Me.LbProjektGruppen.Visible = False
            Me.BtnProGru.Visible = False
            BtnNeu.Visible = False
            LblOrdner.Visible = False
            TxtOrdner.Visible = False
            CbmitGeburi.Visible = False
            CbmitFax.Visible = False
            CbMitGesp.Visible = False

        '=============================================================================================
        ElseIf RbExport.Checked = True Then 'Sichtbarkeit für Export

            ' Project groups are offered for every export type, so they are set once before the
            ' per-type branches. The caption is set even for types that then hide LblUO.
            GroupBox2.Visible = True
            LblProGru.Visible = True
            Me.LbProjektGruppen.Visible = True
            Me.BtnProGru.Visible = True
            LblUO.Text = "Export in Unterordner"

            '---------------------------------------------------------------------------------------------
            If RbVerteilerliste.Checked = True Then

                ' Distribution lists show the address range and address groups but offer no
                ' subfolder choice.
                LblUO.Visible = False
                CmbSubfolder.Visible = False
                LblvA.Visible = True
                Lblba.Visible = True
                CmbVonAdr.Visible = True
                CmbBisAdr.Visible = True
                LblAdrGru.Visible = True
                Me.LbAdressgruppen.Visible = True
                Me.BtnAdresse.Visible = True
                LblVonProjekt.Visible = False
                Me.LblBisProjekt.Visible = False
                Me.CmbVonPro.Visible = False
                Me.CmbBisPro.Visible = False
                Me.LblVonProNr.Visible = False
                Me.LblBispronr.Visible = False
                Me.CmbVonProNr.Visible = False
                Me.CmbBisProNr.Visible = False
                Me.Lblzeit.Visible = False
                Me.LblBis.Visible = False
                Me.DtpVonDat.Visible = False
                Me.DtpBisDat.Visible = False
                Me.CbErinnerung.Visible = False
                Me.CmbErinnerungsZeit.Visible = False
                Me.UneErrMinuten.Visible = False
                Me.LblErrMinuten.Visible = False
                Me.Lblrappjahr.Visible = False
                Me.TxtJahr.Visible = False
                Me.LblKurzz.Visible = False
                Me.LblKurzz2.Visible = False
                Me.CmbVonMit.Visible = False
                Me.CmbBisMit.Visible = False
                Me.Lblabt.Visible = False
                Me.CmbAbteilung.Visible = False
                BtnNeu.Visible = False
                LblOrdner.Visible = False
                TxtOrdner.Visible = False
                CbmitGeburi.Visible = False
                CbmitFax.Visible = False
                CbMitGesp.Visible = False

            '---------------------------------------------------------------------------------------------
            ElseIf RbKontakte.Checked = True Then

                ' Contacts export is the only layout that shows the subfolder combo together with
                ' the new-folder controls (BtnNeu, TxtOrdner) and the three contact-content
                ' checkboxes.
                LblUO.Visible = True
                CmbSubfolder.Visible = True
                LblvA.Visible = True
                Lblba.Visible = True
                CmbVonAdr.Visible = True
                CmbBisAdr.Visible = True
                LblAdrGru.Visible = True
                Me.LbAdressgruppen.Visible = True
                Me.BtnAdresse.Visible = True
                LblVonProjekt.Visible = False
                Me.LblBisProjekt.Visible = False
                Me.CmbVonPro.Visible = False
                Me.CmbBisPro.Visible = False
                Me.LblVonProNr.Visible = False
                Me.LblBispronr.Visible = False
                Me.CmbVonProNr.Visible = False
                Me.CmbBisProNr.Visible = False
                Me.Lblzeit.Visible = False
                Me.LblBis.Visible = False
                Me.DtpVonDat.Visible = False
                Me.DtpBisDat.Visible = False
                Me.CbErinnerung.Visible = False
                Me.CmbErinnerungsZeit.Visible = False
                Me.UneErrMinuten.Visible = False
                Me.LblErrMinuten.Visible = False
                Me.Lblrappjahr.Visible = False
                Me.TxtJahr.Visible = False
                Me.LblKurzz.Visible = False
                Me.LblKurzz2.Visible = False
                Me.CmbVonMit.Visible = False
                Me.CmbBisMit.Visible = False
                Me.Lblabt.Visible = False
                Me.CmbAbteilung.Visible = False
                CbmitGeburi.Visible = True
                CbmitFax.Visible = True
                CbMitGesp.Visible = True
                BtnNeu.Visible = True
                LblOrdner.Visible = True
                TxtOrdner.Visible = True

            '---------------------------------------------------------------------------------------------
            ElseIf RbAufgaben.Checked = True Then

                ' Tasks hide the address selection and show the project, project number, date,
                ' year, staff and department ranges. The reminder uses the time combo, hence the
                ' caption ending in "um "; the minutes editor stays hidden.
                LblUO.Visible = False
                CmbSubfolder.Visible = False
                LblvA.Visible = False
                Lblba.Visible = False
                CmbVonAdr.Visible = False
                CmbBisAdr.Visible = False
                LblAdrGru.Visible = False
                Me.LbAdressgruppen.Visible = False
                Me.BtnAdresse.Visible = False
                LblVonProjekt.Visible = True
                Me.LblBisProjekt.Visible = True
                Me.CmbVonPro.Visible = True
                Me.CmbBisPro.Visible = True
                Me.LblVonProNr.Visible = True
                Me.LblBispronr.Visible = True
                Me.CmbVonProNr.Visible = True
                Me.CmbBisProNr.Visible = True
                Me.Lblzeit.Visible = True
                Me.LblBis.Visible = True
                Me.DtpVonDat.Visible = True
                Me.DtpBisDat.Visible = True
                Me.CbErinnerung.Visible = True
                Me.CbErinnerung.Text = "mit Erinnerung um "
                Me.CmbErinnerungsZeit.Visible = True
                Me.UneErrMinuten.Visible = False
                Me.LblErrMinuten.Visible = False
                Me.Lblrappjahr.Visible = True
                Me.TxtJahr.Visible = True
                Me.LblKurzz.Visible = True
                Me.LblKurzz2.Visible = True
                Me.CmbVonMit.Visible = True
                Me.CmbBisMit.Visible = True
                Me.Lblabt.Visible = True
                Me.CmbAbteilung.Visible = True
                BtnNeu.Visible = False
                LblOrdner.Visible = False
                TxtOrdner.Visible = False
                CbmitGeburi.Visible = False
                CbmitFax.Visible = False
                CbMitGesp.Visible = False

            '---------------------------------------------------------------------------------------------
            ElseIf RbTermine.Checked = True Then

                ' Appointments use the same filters as tasks but swap the reminder input. The
                ' minutes editor and its label replace the time combo, and the caption has no
                ' "um".
                LblUO.Visible = False
                CmbSubfolder.Visible = False
                LblvA.Visible = False
                Lblba.Visible = False
                CmbVonAdr.Visible = False
                CmbBisAdr.Visible = False
                LblAdrGru.Visible = False
                Me.LbAdressgruppen.Visible = False
                Me.BtnAdresse.Visible = False
                LblVonProjekt.Visible = True
                Me.LblBisProjekt.Visible = True
                Me.CmbVonPro.Visible = True
                Me.CmbBisPro.Visible = True
                Me.LblVonProNr.Visible = True
                Me.LblBispronr.Visible = True
                Me.CmbVonProNr.Visible = True
                Me.CmbBisProNr.Visible = True
                Me.Lblzeit.Visible = True
                Me.LblBis.Visible = True
                Me.DtpVonDat.Visible = True
                Me.DtpBisDat.Visible = True
                Me.CbErinnerung.Visible = True
                Me.CbErinnerung.Text = "mit Erinnerung"
                Me.CmbErinnerungsZeit.Visible = False
                Me.UneErrMinuten.Visible = True
                Me.LblErrMinuten.Visible = True
                Me.Lblrappjahr.Visible = True
                Me.TxtJahr.Visible = True
                Me.LblKurzz.Visible = True
                Me.LblKurzz2.Visible = True
                Me.CmbVonMit.Visible = True
                Me.CmbBisMit.Visible = True
                Me.Lblabt.Visible = True
                Me.CmbAbteilung.Visible = True
                BtnNeu.Visible = False
                LblOrdner.Visible = False
                TxtOrdner.Visible = False
                CbmitGeburi.Visible = False
                CbmitFax.Visible = False
                CbMitGesp.Visible = False

            End If

        End If

    End Sub

    Private Sub CmbVonMit_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Mirrors the "from" selection into the "to" combo so that a single staff member is
        ' selected by default. This relies on both combos listing the same entries in the same
        ' order. Without a Handles clause, it runs only if attached elsewhere with AddHandler.
        CmbBisMit.SelectedIndex = CmbVonMit.SelectedIndex

    End Sub

    Private Sub CbErinnerung_CheckedChanged(sender As Object, e As EventArgs) Handles CbErinnerung.CheckedChanged

        ' Only enables or disables the two reminder inputs. Sichtbar decides which of them is
        ' visible, so both are toggled regardless of the current layout.
        If CbErinnerung.Checked = True Then

            CmbErinnerungsZeit.Enabled = True
            UneErrMinuten.Enabled = True

        ElseIf CbErinnerung.Checked = False Then

            CmbErinnerungsZeit.Enabled = False
            UneErrMinuten.Enabled = False

        End If

    End Sub

#End Region

#Region "Adressgruppen"

    Private Sub BtnAdresse_Click(sender As Object, e As EventArgs) Handles BtnAdresse.Click

        Dim FrmAdrGruppenDialog As branevo.SIEMI2023.Common.FrmAdressgruppen

        ' The current list is packed into the marker string before the dialog opens, so the dialog
        ' starts with the groups already shown here. strAdressGruppen changes only on OK; on
        ' cancel the list box stays as it was.
        Cursor.Current = Cursors.AppStarting
        strAdressGruppen = AdressGruppenZuString()
        FrmAdrGruppenDialog = New branevo.SIEMI2023.Common.FrmAdressgruppen
        FrmAdrGruppenDialog.strPAdrgru = strAdressGruppen
        FrmAdrGruppenDialog.strPSuchschluessel = ""
        Cursor.Current = Cursors.Default
        If FrmAdrGruppenDialog.ShowDialog(Me) = DialogResult.OK Then
            strAdressGruppen = FrmAdrGruppenDialog.strPAdrgru
            AdressenGruppenLesen(strAdressGruppen)
            LbAdressgruppen.Refresh()
        End If
        ' Forms shown with ShowDialog are hidden, not disposed, when closed, so the dialog is
        ' disposed explicitly after its result has been read.
        FrmAdrGruppenDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Fills LbAdressgruppen from a marker string; an empty string is first replaced by the blank
    ''' template. AdressGruppenReturn's result is spliced into the IN clause, so it must be a valid
    ''' SQL value list. An empty result just clears the list box.
    ''' </summary>
    Private Sub AdressenGruppenLesen(strAdressGruppen As String)

        Dim cnLesen As New SqlClient.SqlConnection
        Dim cmdLesen As New SqlClient.SqlCommand
        Dim drLesen As SqlClient.SqlDataReader
        Dim strGeladeneAdressGruppen As String = ""

        If strAdressGruppen = "" Then
            strAdressGruppen = LeereAdressgruppe()
        End If

        If strAdressGruppen <> "" Then
            strGeladeneAdressGruppen = AdressGruppenReturn(strAdressGruppen.Trim)
        End If

        If strGeladeneAdressGruppen <> "" Then

            SQLString = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            ' Only FirmaID is passed as a parameter; the code list is concatenated into the SQL
            ' text.
            SQLString = SQLString & "FirmaID = @FirmaID and Code In (" & strGeladeneAdressGruppen & ") Order By Code"
            cnLesen.ConnectionString = myConnectionString
            cnLesen.Open()
            Try
                cmdLesen.Connection = cnLesen
                cmdLesen.CommandText = SQLString
                cmdLesen.Parameters.AddWithValue("@FirmaID", gFirma)
                drLesen = cmdLesen.ExecuteReader
                ' The list is cleared only after the reader has opened, so a failing query leaves
                ' the previous entries in place.
                LbAdressgruppen.Items.Clear()
                Do While drLesen.Read
                    Dim strEintrag As String = ""
                    ' Each entry has the form "Code<Tab>Beschreibung". AdressGruppenZuString later
                    ' reads the position and marker back from the first three characters of Code.
                    strEintrag = drLesen.GetString(1)
                    strEintrag = strEintrag & vbTab
                    strEintrag = strEintrag & drLesen.GetString(2)
                    LbAdressgruppen.Items.Add(strEintrag)
                Loop
                drLesen.Close()
            Catch
                ' Any exception in the read is reduced to this message. The connection is still
                ' closed below because the Catch does not rethrow.
                MsgBox("Fehler beim AdressGruppen lesen")
            End Try
            cnLesen.Close()

        Else

            LbAdressgruppen.Items.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Inverse of AdressenGruppenLesen: starts from the blank template and writes each entry's
    ''' marker into it. The first two characters are converted to an Integer as a 1-based position,
    ''' and the third is the character placed there. Example: an entry "05A" &amp; Tab &amp; text
    ''' gives Left(template,4) &amp; "A" &amp; Right(template,55), a 60-character string with "A" at
    ''' position 5.
    ''' </summary>
    Private Function AdressGruppenZuString() As String

        Dim B_LeereAdressgruppe As String = LeereAdressgruppe()
        Dim B_WertInStringUmwandeln As Integer
        Dim B_ZeichenInAbfrage As String = ""

        For i = 0 To LbAdressgruppen.Items.Count - 1

            If Not LbAdressgruppen.Items(i) = ("") Then
                B_WertInStringUmwandeln = Strings.Left(LbAdressgruppen.Items(i), 2)
                B_ZeichenInAbfrage = Mid(LbAdressgruppen.Items(i), 3, 1)

            End If

            ' Taking 60 minus the position from the right keeps exactly the characters after the
            ' replaced one. For positions 1 to 60 and a 60-character template, the length
            ' therefore stays 60.
            B_LeereAdressgruppe = Strings.Left(B_LeereAdressgruppe, B_WertInStringUmwandeln - 1) & B_ZeichenInAbfrage & Strings.Right(B_LeereAdressgruppe, 60 - B_WertInStringUmwandeln)

        Next i

        Return B_LeereAdressgruppe

    End Function

#End Region

#Region "Projektgruppen"

    Private Sub BtnProGru_Click(sender As Object, e As EventArgs) Handles BtnProGru.Click

        Dim FrmProjektGruppen As FrmProjektGruppen

        Cursor.Current = Cursors.AppStarting
        ' Same round trip as for address groups, using the project-group template and dialog;
        ' strProGru changes only when the dialog returns OK.
        strProGru = ProjektGruppenZuString()
        FrmProjektGruppen = New FrmProjektGruppen
        FrmProjektGruppen.strPProGru = strProGru
        Cursor.Current = Cursors.Default
        If FrmProjektGruppen.ShowDialog(Me) = DialogResult.OK Then
            strProGru = FrmProjektGruppen.strPProGru
            ProjektGruppenLesen(strProGru)
            LbProjektGruppen.Refresh()
        End If
        FrmProjektGruppen.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a one-line caption from the listed project groups: a "Projektgruppe(n): " prefix
    ''' followed by the groups joined with " / ", or an empty string if the list is empty. Mid from
    ''' position 5 drops the first four characters of each entry; for "12X" &amp; Tab &amp; "Nord"
    ''' that leaves "Nord".
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String

        Dim B_String As String
        Dim B_Gruppenname As String

        B_String = ""

        If LbProjektGruppen.Items.Count > 0 Then

            For i = 0 To LbProjektGruppen.Items.Count - 1
                B_Gruppenname = CType(LbProjektGruppen.Items.Item(i), String)
                If Not B_String.Length > 0 Then
                    B_String = B_String & "Projektgruppe(n): " & Mid(B_Gruppenname, 5, B_Gruppenname.Length - 4)
                Else
                    B_String = B_String & " / " & Mid(B_Gruppenname, 5, B_Gruppenname.Length - 4)
                End If
            Next i

        End If

        Return B_String

    End Function

    ''' <summary>
    ''' Same flow as AdressenGruppenLesen, but against mProjekteGruppen, using the project-group
    ''' template and ProjektGruppenReturn.
    ''' </summary>
    Private Sub ProjektGruppenLesen(strProjektGruppen As String)

        Dim cnLesen As New SqlClient.SqlConnection
        Dim cmdLesen As New SqlClient.SqlCommand
        Dim drLesen As SqlClient.SqlDataReader
        Dim strGeladeneProjektGruppen As String = ""

        If strProjektGruppen = "" Then
            strProjektGruppen = LeereProjektgruppe()
        End If

        If strProjektGruppen <> "" Then
            strGeladeneProjektGruppen = ProjektGruppenReturn(strProjektGruppen.Trim)
        End If

        If strGeladeneProjektGruppen <> "" Then

            SQLString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
            SQLString = SQLString & "FirmaID = @FirmaID and Code In (" & strGeladeneProjektGruppen & ") Order By Code"
            cnLesen.ConnectionString = myConnectionString
            cnLesen.Open()
            Try
                cmdLesen.Connection = cnLesen
                cmdLesen.CommandText = SQLString
                cmdLesen.Parameters.AddWithValue("@FirmaID", gFirma)
                drLesen = cmdLesen.ExecuteReader
                LbProjektGruppen.Items.Clear()
                Do While drLesen.Read
                    Dim strEintrag As String = ""
                    strEintrag = drLesen.GetString(1)
                    strEintrag = strEintrag & vbTab
                    strEintrag = strEintrag & drLesen.GetString(2)
                    LbProjektGruppen.Items.Add(strEintrag)
                Loop
                drLesen.Close()
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            Finally
                cnLesen.Close()
            End Try

        Else

            LbProjektGruppen.Items.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Packs the project-group list in the same way as AdressGruppenZuString, but into a template
    ''' treated as 40 characters. Example: position 3 with marker "B" gives Left(template,2) &amp;
    ''' "B" &amp; Right(template,37).
    ''' </summary>
    Private Function ProjektGruppenZuString() As String

        Dim B_LeereProjektgruppe As String = LeereProjektgruppe()
        Dim B_WertInStringUmwandeln As Integer
        Dim B_ZeichenInAbfrage As String = ""

        For i = 0 To LbProjektGruppen.Items.Count - 1

            If Not LbProjektGruppen.Items(i) = ("") Then
                B_WertInStringUmwandeln = Strings.Left(LbProjektGruppen.Items(i), 2)
                B_ZeichenInAbfrage = Mid(LbProjektGruppen.Items(i), 3, 1)

            End If

            B_LeereProjektgruppe = Strings.Left(B_LeereProjektgruppe, B_WertInStringUmwandeln - 1) & B_ZeichenInAbfrage & Strings.Right(B_LeereProjektgruppe, 40 - B_WertInStringUmwandeln)

        Next i

        Return B_LeereProjektgruppe

    End Function

#End Region

#Region "Unterordner erstellen"

    Private Sub BtnNeu_Click(sender As Object, e As EventArgs) Handles BtnNeu.Click

        ' Checked before Outlook is started, so an empty or blank name never reaches Folders.Add.
        If TxtOrdner.Text.Trim = "" Then

            MsgBox("Bitte Ordnername eingeben!", MsgBoxStyle.Critical, "SIEMI Fehler")
            Exit Sub

        End If

        ' Erstellung Outlook-Unterordner
        Dim mapi As Object
        Dim MainFolder As Object
        Dim ItemCount As Integer
        Dim mail As Object
        Dim tot As Integer

        ' Late-bound Outlook automation through the MAPI namespace. The new folder is always
        ' created under the default contacts folder, which matches the contacts export layout that
        ' shows BtnNeu.
        mapi = CreateObject("Outlook.Application").GetNamespace("MAPI")
        MainFolder = mapi.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)

        ' Count goes through ToString and back to Integer by implicit conversion. Outlook folder
        ' collections are 1-based, hence the loop from 1 to Count.
        ItemCount = MainFolder.Folders.Count.ToString
        For tot = 1 To ItemCount
            mail = MainFolder.Folders.Item(tot)

            ' The name comparison ignores case and surrounding spaces, so "Kunden " matches an
            ' existing "kunden".
            If mail.Name.ToUpper.Trim = TxtOrdner.Text.ToUpper.Trim Then
                MsgBox("Ordner " & TxtOrdner.Text.Trim & " bereits vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehler")

                ' Markierung des vorhandenen Ordners in Combo
                For i = 0 To CmbSubfolder.Items.Count - 1
                    ' Combo entries are compared by DataValue with the same normalisation, so the
                    ' existing folder becomes the selected target instead of a duplicate being
                    ' created.
                    If CStr(CmbSubfolder.Items(i).DataValue).ToUpper.Trim = TxtOrdner.Text.ToUpper.Trim Then

                        CmbSubfolder.SelectedIndex = i

                        Exit For

                    End If
                Next
                ' Returning here skips Add, the combo reload and Logoff.
                Exit Sub

            End If
            MainFolder.Folders.GetNext()

        Next

        ' The folder is created from the trimmed name, the same one the check above used.
        MainFolder.Folders.Add(TxtOrdner.Text.Trim)

        'Ladevorgang Outlook-Unterordner
        UnterOrdner()

        ' The name is cleared after the reload, so another click on BtnNeu stops at the empty-name
        ' check until a new name is typed.
        TxtOrdner.Text = ""

        ' Ends the MAPI session opened above on the path that created the folder.
        mapi.Logoff()

    End Sub

#End Region

End Class
