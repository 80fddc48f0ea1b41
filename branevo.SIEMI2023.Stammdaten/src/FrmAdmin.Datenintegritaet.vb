' Runs a database consistency pass from an admin button. It fills nulls in rarely used columns
' with defaults and sets the lead currency on projects that have none. It then removes report
' entries with repeated links, passes every contact-person and sub-address code to
' CodeCheck_Insert, and checks attachment or voucher rows against their files and owning records.
' Each stage appends a progress line to TxtInfo, and one SqlConnection and one SqlCommand are
' reused throughout, so each stage sets Connection and CommandText again before executing. The
' global gBelegeFileStream chooses between mAnhang, whose data rows sit in mAnhangDaten, and
' mBelege, whose rows name files in a directory.
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common
Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

#Region "Datenintegrität, Indexkontrolle usw..."


    ''' <summary>
    ''' The stages run in a fixed order: default filling, currency, report cleanup, code
    ''' registration, then the attachment check. A SqlException in the first three stages, or any
    ''' exception in the attachment scan, ends the handler at once. A failure in the code stages or
    ''' in the final deletes only shows a message box, and the run continues.
    ''' </summary>
    Private Sub BtnDBrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDBrefresh.Click
        'Datenkonsistenz auf Datenbank prüfen

        Dim myCMD As New SqlCommand
        Dim cSql As String
        Dim myConnection As New SqlConnection
        Dim myDatareader, myDatareader1, myDatareader2 As SqlDataReader

        Dim lWaehrungId As Integer
        Dim mReportsId As Integer
        Dim mReportLink, mReportLinkAlt As String
        Dim mReportsIdLoesch As String
        Dim lCodeAP, lCodeAPAlt As String
        Dim lCodeUA, lCodeUAAlt As String
        Dim lAnzahlCodes As Integer
        Dim lBelegeRapporteId, lBelegePendenzenListeId As Integer
        Dim mFakturenNummer As Integer
        Dim lBelegeDateiname As String
        Dim mBelegPfad As String
        Dim lFakturenVerlust As String
        Dim lRapporteVerlust As String
        Dim lPendenzenVerlust As String
        Dim lAnhangId As Integer
        Dim lAnhangIdVerlustAll As String
        Dim lSqlLoesch As String


        Cursor.Current = Cursors.AppStarting
        ' Assignment rather than appending, so each run starts with an empty log.
        TxtInfo.Text = "Start Prüfung Datenintegrität" & vbCrLf

        TxtInfo.Text &= " " & vbCrLf

        myConnection.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
        myConnection.Open()

        'Überprüfungen Stammdaten auf leeren Werten in selten Felder von alten SIEMI-Version
        cSql = "Update mRapporte set Rabatt=0 where Rabatt is null "
        cSql &= "Update mRapporte set ProAnzahl=1 where ProAnzahl is null "
        cSql &= "Update mRapporte set Visum1=0 where Visum1 is null "
        cSql &= "Update mRapporte set Visum2=0 where Visum2 is null "
        cSql &= "Update mProjekte set PersonenKonto=0 where PersonenKonto is Null "
        cSql &= "Update mProjekte set FibuKonto=0 where FibuKonto is Null "
        cSql &= "update mAdressen set FAdressenId='' where FAdressenId is Null "
        cSql &= "Update mPendenzenliste set Dauer=0 where Dauer is Null "
        cSql &= "Update mProjekte set Versandart=0 where Versandart is Null "
        Try
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myCMD.CommandType = CommandType.Text
            myCMD.ExecuteNonQuery()
            myCMD.Dispose()
            TxtInfo.Text &= "- Adressen überprüft/angepasst " & vbCrLf
            TxtInfo.Text &= "- Projekte überprüft/angepasst " & vbCrLf
            TxtInfo.Text &= "- Rapporte überprüft/angepasst " & vbCrLf
        Catch ex As SqlException
            TxtInfo.Text &= "> Fehler beim Updaten der Rapporte (Rabatt, ProAnzahl), Projekte oder Adressen: " & ex.Message & vbCrLf
            TxtInfo.Text &= vbCrLf
            TxtInfo.Text &= "Überprüfung der Datenintegrität mit Fehler abgebrochen!" & vbCrLf
            MsgBox("Fehler beim Update der Rapporte (Rabatt, ProAnzahl): " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            myConnection.Close()
            Exit Sub
        End Try

        'Leitwährung in alle Projekte eintragen, die noch keine haben, z.B. alte Version übernommen
        lWaehrungId = branevo.SIEMI2023.Common.ModuleTools.WaehrungIdLesen(branevo.SIEMI2023.Common.ModuleVariablen.gLeitWaehrung)
        cSql = "update mProjekte set WaehrungId = " & lWaehrungId
        cSql &= " where WaehrungId is null "
        cSql &= " update mProjekte set ProjekteNummer ='' where ProjekteNummer is null "
        Try
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myCMD.CommandType = CommandType.Text
            myCMD.ExecuteNonQuery()
            myCMD.Dispose()
            TxtInfo.Text &= "- Leitwährung Projekte überprüft/angepasst " & vbCrLf
        Catch ex As SqlException
            TxtInfo.Text &= "> Fehler beim Updaten der Projekte (Leitwährung): " & ex.Message & vbCrLf
            TxtInfo.Text &= vbCrLf
            TxtInfo.Text &= "Überprüfung der Datenintegrität mit Fehler abgebrochen!" & vbCrLf
            MsgBox("Fehler beim Update der Projekte (Leitwährung): " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            myConnection.Close()
            Exit Sub
        End Try

        'Überprüfungen Transaktionen auf leeren Werten in selten Felder von alten SIEMI-Version
        cSql = "Update mPendenzenListe set gelesen=0 where gelesen is null "
        Try
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myCMD.CommandType = CommandType.Text
            myCMD.ExecuteNonQuery()
            myCMD.Dispose()
            TxtInfo.Text &= "- Pendenzen überprüft " & vbCrLf
        Catch ex As SqlException
            TxtInfo.Text &= "> Fehler beim Updaten der Pendenzen (gelesen): " & ex.Message & vbCrLf
            TxtInfo.Text &= vbCrLf
            TxtInfo.Text &= "Überprüfung der Datenintegrität mit Fehler abgebrochen!" & vbCrLf
            MsgBox("Fehler beim Update der Pendenzen (gelesen): " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            myConnection.Close()
            Exit Sub
        End Try
        ' Refresh repaints the log right away, because this handler runs on the UI thread and the
        ' text box would otherwise not redraw until the handler returns.
        TxtInfo.Refresh()

        'Überprüfung Reportseinträge, alte Version spielt's integrieren
        mReportLinkAlt = ""
        mReportsIdLoesch = ""
        cSql = "select ReportsId, ReportLink from mReports order by ReportLink"
        Try
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myDatareader = myCMD.ExecuteReader()
            While myDatareader.Read
                If myDatareader.IsDBNull(0) Then
                    mReportsId = 0
                Else
                    mReportsId = CType(myDatareader.GetValue(0), Integer)
                End If
                If myDatareader.IsDBNull(1) Then
                    mReportLink = ""
                Else
                    mReportLink = myDatareader.GetString(1)
                End If
                If mReportLink = mReportLinkAlt Or mReportLink Is "" Then
                    mReportsIdLoesch &= mReportsId & ","
                Else
                    mReportLinkAlt = mReportLink
                End If
            End While
            myDatareader.Close()
            myCMD.Dispose()
        Catch ex As SqlException
            TxtInfo.Text &= "> Fehler beim Prüfen der Reportseinträge: " & ex.Message & vbCrLf
            TxtInfo.Text &= vbCrLf
            MsgBox("Fehler beim Prüfen der Reportseinträge: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            myConnection.Close()
            Exit Sub
        End Try
        ' The trailing comma is cut off before the list goes into the IN clause, so "9,12,"
        ' becomes "9,12". The command still holds the open connection from the read above, which
        ' is why Connection is not set here.
        If mReportsIdLoesch.Trim.Length > 0 Then
            mReportsIdLoesch = Strings.Left(mReportsIdLoesch, mReportsIdLoesch.Length - 1)
            'Reportseinträge bereinigen
            cSql = "Delete from mReports where ReportsId in (" & mReportsIdLoesch & ")"
            Try
                myCMD.CommandText = cSql
                myCMD.CommandType = System.Data.CommandType.Text
                myCMD.ExecuteNonQuery()
                myCMD.Dispose()
                TxtInfo.Text &= "- Reportseinträge bereinigt!" & vbCrLf
            Catch ex As SqlException
                TxtInfo.Text &= "> Fehler beim Korrigieren der Reportseinträge: " & ex.Message & vbCrLf
                TxtInfo.Text &= vbCrLf
                MsgBox("Fehler beim Korrigieren der Reportseinträge: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                myConnection.Close()
                Exit Sub
            End Try
        End If


        ' From here on, each stage opens and closes the connection itself.
        myConnection.Close()

        'Überprüfung Codes Ansprechpersonen einfügen, alte Version spielt's integrieren
        TxtInfo.Refresh()

        'Code neu einfügen, neu einfügen behebt auch Lücken in der Codenummerierung
        cSql = "select Distinct(Code) from mAdressenAnsprechpersonen order by Code"
        lAnzahlCodes = 0
        Try
            myConnection.Open()
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            ' CommandTimeout is given in seconds, so this query may run for up to 3000 seconds
            ' before it fails.
            myCMD.CommandTimeout = 3000
            myDatareader1 = myCMD.ExecuteReader
            lCodeAPAlt = ""
            While myDatareader1.Read
                If Not myDatareader1.IsDBNull(0) Then
                    lCodeAP = myDatareader1.GetString(0)
                    If lCodeAP.Trim.Length > 0 And lCodeAP <> lCodeAPAlt Then
                        CodeCheck_Insert(lCodeAP, "AP")
                        lCodeAPAlt = lCodeAP
                        lAnzahlCodes += 1
                    End If
                End If
            End While
            myDatareader1.Close()
            myCMD.Dispose()
            myConnection.Close()
            TxtInfo.Text &= "- Code von Ansprechpersonen überprüfen, alles i.O." & vbCrLf
            TxtInfo.Refresh()
        Catch myExcept As SqlException
            MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
            myConnection.Close()
        End Try

        'Code Unteradressen überprüfen und einfügen, wo noch nicht vorhanden
        'Code wo gelöscht ist, spielt es nicht weiter aus, lässt ihn einfach bestehen
        cSql = "select Distinct(UnterAdressenCode) from mAdressenUnterAdressen order by UnterAdressenCode"
        Try
            myConnection.Open()
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myCMD.CommandTimeout = 3000
            myDatareader2 = myCMD.ExecuteReader
            lCodeUAAlt = ""
            While myDatareader2.Read
                If Not myDatareader2.IsDBNull(0) Then
                    lCodeUA = myDatareader2.GetString(0)
                    If lCodeUA.Trim.Length > 0 And lCodeUA <> lCodeUAAlt Then
                        CodeCheck_Insert(lCodeUA, "UA")
                        lCodeUAAlt = lCodeUA
                        lAnzahlCodes += 1
                    End If
                End If
            End While
            myDatareader2.Close()
            myCMD.Dispose()
            myConnection.Close()
            TxtInfo.Text &= "- Code von Unteradressen überprüfen, alles i.O." & vbCrLf
            TxtInfo.Refresh()
        Catch myExcept As SqlException
            MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
            myConnection.Close()
        End Try
        ' This line is written even when one of the two code stages failed.
        TxtInfo.Text &= "- Code überprüft und eingefügt, wo noch nicht vorhanden, Total (" & lAnzahlCodes & ")" & vbCrLf

        'Überprüfen ob Beleg zu den Einträge vorhanden sind, alte Version spielt's integrieren
        lAnzahlCodes = 0
        lFakturenVerlust = ""
        lRapporteVerlust = ""
        lAnhangIdVerlustAll = ""
        lPendenzenVerlust = ""
        lSqlLoesch = ""

        ' Column 0 is AnhangId or BelegeId, depending on the mode. Both end up in lAnhangId, so
        ' every id list collected below refers to the table that was queried, and the later
        ' deletes use that same table.
        If gBelegeFileStream Then
            cSql = "select AnhangId, DateiName, RapporteId, PendenzenListeId, FakturenNummer from mAnhang"
        Else
            cSql = "select BelegeId, DateiName, RapporteId, PendenzenListeId, FakturenNummer from mBelege"
        End If

        Try
            myConnection.Open()
            myCMD.CommandText = cSql
            myCMD.Connection = myConnection
            myDatareader = myCMD.ExecuteReader()
            TxtInfo.Text &= "- Belege/Anhang überprüfen" & vbCrLf
            lAnzahlCodes = 0
            ' Each NULL integer column is read as 0 and a null file name as an empty string. A 0
            ' owner id means the row is not checked against that owner.
            While myDatareader.Read
                If myDatareader.IsDBNull(0) Then
                    lAnhangId = 0
                Else
                    lAnhangId = CType(myDatareader.GetValue(0), Integer)
                End If
                If myDatareader.IsDBNull(1) Then
                    lBelegeDateiname = ""
                Else
                    lBelegeDateiname = myDatareader.GetString(1)
                End If
                If myDatareader.IsDBNull(2) Then
                    lBelegeRapporteId = 0
                Else
                    lBelegeRapporteId = CType(myDatareader.GetValue(2), Integer)
                End If
                If myDatareader.IsDBNull(3) Then
                    lBelegePendenzenListeId = 0
                Else
                    lBelegePendenzenListeId = CType(myDatareader.GetValue(3), Integer)
                End If
                If myDatareader.IsDBNull(4) Then
                    mFakturenNummer = 0
                Else
                    mFakturenNummer = CType(myDatareader.GetValue(4), Integer)
                End If
                'prüfen ob Belegedateinamen vorhanden sind
                If Not gBelegeFileStream Then
                    mBelegPfad = LesenPfadBelege()
                    If Not System.IO.Directory.Exists(mBelegPfad) Then
                        MsgBox("Belegeverzeichnis " & mBelegPfad & " existiert nicht! Bitte zuerst kontrollieren/bereinigen.", MsgBoxStyle.Critical, "SIEMI")
                        Exit While
                    End If
                    mBelegPfad &= lBelegeDateiname
                    If Not System.IO.File.Exists(mBelegPfad) Then
                        lFakturenVerlust &= lAnhangId & ","
                    End If
                End If
                'prüfen ob Beleg-Fakturen, Rapporte oder Pendenzen zugehörig sind
                If lBelegeRapporteId > 0 Then
                    If Not LesenRapporteIdVorhanden(lBelegeRapporteId) Then
                        lRapporteVerlust &= lAnhangId & ","
                    End If
                ElseIf lBelegePendenzenListeId > 0 Then
                    If Not LesenPendenzenIdVorhanden(lBelegePendenzenListeId) Then
                        lPendenzenVerlust &= lAnhangId & ","
                    End If
                ElseIf mFakturenNummer > 0 Then
                    If Not LesenFakturaVorhanden(mFakturenNummer) Then
                        lAnhangIdVerlustAll &= lAnhangId & ","
                    End If
                End If
                ' Every row read is counted, whether or not it was checked.
                lAnzahlCodes = lAnzahlCodes + 1
            End While

            myDatareader.Close()
            myCMD.Dispose()
            myConnection.Close()
            TxtInfo.Text &= "  Total " & lAnzahlCodes & " Belege vorhanden" & vbCrLf

            'Liste von Codes zu löschen, falls vorhanden
            If Not gBelegeFileStream Then
                If lFakturenVerlust.Trim.Length > 0 Then
                    lFakturenVerlust = Mid(lFakturenVerlust, 1, lFakturenVerlust.Length - 1)
                    If MsgBox("Sollen die Einträge zu den nicht vorhandenen Belegen " & lFakturenVerlust & " wirklich gelöscht werden? Dieser Vorgang kann nicht mehr rückgängig gemacht werden!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        lSqlLoesch = "DELETE FROM mBelege Where BelegeId in (" & lFakturenVerlust & ") "
                        Try
                            ' The connection string is set again before reopening, to the same
                            ' global value used at the start.
                            myConnection.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                            myConnection.Open()
                            myCMD.Connection = myConnection
                            myCMD.CommandText = lSqlLoesch
                            myCMD.ExecuteNonQuery()
                            TxtInfo.Text &= "  >> Belegeinträge ohne Belegdatei gelöscht!" & vbCrLf
                        Catch myExcept As SqlException
                            MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
                        End Try
                        myCMD.Dispose()
                        myConnection.Close()
                    Else
                        TxtInfo.Text &= "  >> Belegeinträge ohne Belegdatei vorhanden aber nicht gelöscht!" & vbCrLf
                    End If
                Else
                    TxtInfo.Text &= "  Belege zu Belegeeinträge überprüft, alles i.O." & vbCrLf
                End If
            End If

        Catch ex As Exception
            TxtInfo.Text &= "> Fehler beim Prüfen ob Belege zu den  vorhanden sind! " & ex.Message & vbCrLf
            TxtInfo.Text &= vbCrLf
            MsgBox("Fehler beim Prüfen ob Belege zu den Einträgen vorhanden sind! " & ex.Message, MsgBoxStyle.Critical, gSoftware)
            myConnection.Close()
            Exit Sub
        End Try

        'Liste zu löschen, falls keine Beleg-Faktura vorhanden ist
        If lAnhangIdVerlustAll.Trim.Length > 0 Then
            lAnhangIdVerlustAll = Mid(lAnhangIdVerlustAll, 1, lAnhangIdVerlustAll.Length - 1)
            If gBelegeFileStream Then
                ' Both statements run as one batch. The data rows are deleted first, while the
                ' attachment rows still name them.
                lSqlLoesch = "DELETE FROM mAnhangDaten Where AnhangDatenId in (SELECT AnhangDatenId FROM mAnhang Where AnhangId in (" & lAnhangIdVerlustAll & ")) "
                lSqlLoesch &= "DELETE FROM mAnhang Where AnhangId in (" & lAnhangIdVerlustAll & ")"
            Else
                DelBelegDateien(lAnhangIdVerlustAll)
                lSqlLoesch = "DELETE FROM mBelege Where BelegeId in (" & lAnhangIdVerlustAll & ")"
            End If
            ' A failed delete only shows a message. The reports and pending-items deletes below
            ' still run.
            Try
                myConnection.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                myConnection.Open()
                myCMD.Connection = myConnection
                myCMD.CommandText = lSqlLoesch
                myCMD.ExecuteNonQuery()
                TxtInfo.Text &= "  >> Belege zu nicht vorhandene Fakturen gelöscht!" & vbCrLf
            Catch myExcept As SqlException
                MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            myCMD.Dispose()
            myConnection.Close()
        End If

        'Liste zu löschen, falls keine Beleg-Rapporte vorhanden ist
        If lRapporteVerlust.Trim.Length > 0 Then
            lRapporteVerlust = Mid(lRapporteVerlust, 1, lRapporteVerlust.Length - 1)
            If gBelegeFileStream Then
                lSqlLoesch = "DELETE FROM mAnhangDaten Where AnhangDatenId in (SELECT AnhangDatenId FROM mAnhang Where AnhangId in (" & lRapporteVerlust & ")) "
                lSqlLoesch &= "DELETE FROM mAnhang Where AnhangId in (" & lRapporteVerlust & ")"
            Else
                DelBelegDateien(lRapporteVerlust)
                lSqlLoesch = "DELETE FROM mBelege Where BelegeId in (" & lRapporteVerlust & ")"
            End If
            Try
                myConnection.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                myConnection.Open()
                myCMD.Connection = myConnection
                myCMD.CommandText = lSqlLoesch
                myCMD.ExecuteNonQuery()
                TxtInfo.Text &= "  >> Belege zu nicht vorhandenen Rapporte gelöscht!" & vbCrLf
            Catch myExcept As SqlException
                MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            myCMD.Dispose()
            myConnection.Close()
        End If

        'Liste zu löschen, falls keine Beleg-Pendenzen vorhanden ist
        If lPendenzenVerlust.Trim.Length > 0 Then
            lPendenzenVerlust = Mid(lPendenzenVerlust, 1, lPendenzenVerlust.Length - 1)
            If gBelegeFileStream Then
                lSqlLoesch = "DELETE FROM mAnhangDaten Where AnhangDatenId in (SELECT AnhangDatenId FROM mAnhang Where AnhangId in (" & lPendenzenVerlust & ")) "
                lSqlLoesch &= "DELETE FROM mAnhang Where AnhangId in (" & lPendenzenVerlust & ")"
            Else
                DelBelegDateien(lPendenzenVerlust)
                lSqlLoesch = "DELETE FROM mBelege Where BelegeId in (" & lPendenzenVerlust & ")"
            End If
            Try
                myConnection.ConnectionString = branevo.SIEMI2023.Common.ModuleVariablen.myConnectionString
                myConnection.Open()
                myCMD.Connection = myConnection
                myCMD.CommandText = lSqlLoesch
                myCMD.ExecuteNonQuery()
                TxtInfo.Text &= "  >> Belege zu nicht vorhandenen Pendenzen gelöscht!" & vbCrLf
            Catch myExcept As SqlException
                MsgBox(myExcept.Message, MsgBoxStyle.Critical, "SIEMI")
            End Try
            myCMD.Dispose()
            myConnection.Close()
        End If
        TxtInfo.Refresh()
        TxtInfo.Text &= vbCrLf
        ' This success line is appended even after a code stage or a final delete reported an
        ' error in a message box. Only the stages that exit the handler early prevent it.
        TxtInfo.Text &= "Überprüfung erfolgreich abgeschlossen!" & vbCrLf

    End Sub
#End Region

End Class
