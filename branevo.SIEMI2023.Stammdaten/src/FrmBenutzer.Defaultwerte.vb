' Resets the per-status menu permissions of the current firm to a fixed default pattern, but only
' after the user confirms. The handler first deletes the mStatusFunktion2 rows of firm gFirma for
' StatusId 3 through 11. It then walks every row of DataGridStatus, reads the menu id in column 0,
' turns it into a name with LesenMenuName, and writes True or False into grid columns 5 through
' 13. Most defaults are cut-offs: a menu is allowed up to a given status value and denied above
' it. BtnSave2_Click is called last, so the grid it receives is the one filled here.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler for BtnDefault. Nothing changes unless the user answers Yes; on No, both the
    ''' database and the grid are left untouched.
    ''' </summary>
    Private Sub BtnDefault_Click(sender As Object, e As EventArgs) Handles BtnDefault.Click
        ' c has two jobs. In the delete loop it is the StatusId, and later it is reassigned to the
        ' grid's row count.
        Dim c As Integer
        Dim r As Integer
        ' Holds the column-0 cell of the row being processed, which carries the menu id.
        Dim curCollumn As DataGridViewCell
        ' One connection and one command object are reused for all nine delete passes instead of
        ' being created per pass.
        Dim conn As New SqlConnection
        Dim oCmd As New SqlCommand

        ' Only a Yes answer enters the block, so every database and grid change below depends on
        ' the user's confirmation.
        If MsgBox("Sollen alle Einstellungen auf die Defaultwerte zurückgesetzt werden?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.AppStarting

            ' Daten nullen
            For c = 3 To 11
                ' The SQL text is rebuilt on every pass, and its placeholder names end in the
                ' current c; pass 3 yields @StatusId3 and @FirmaId3, pass 11 yields @StatusId11
                ' and @FirmaId11. Because oCmd is reused across passes, the suffix keeps the names
                ' added in each pass distinct from those added earlier. sqlString is assigned here
                ' but is not declared in this method.
                sqlString = "DELETE FROM mStatusFunktion2 Where StatusId = @StatusId" & c & " AND FirmaId = @FirmaId" & c
                Try
                    ' SqlConnection accepts a new ConnectionString only while closed. The Finally
                    ' close keeps the connection closed before the next pass reassigns it, even
                    ' after an error.
                    conn.ConnectionString = myConnectionString
                    conn.Open()
                    oCmd.Connection = conn
                    oCmd.CommandText = sqlString
                    ' The Value c decides which status's rows are deleted. The size 4 and source
                    ' column "StatusId" are parameter metadata; the delete itself relies on the
                    ' Value.
                    oCmd.Parameters.Add("@StatusId" & c, SqlDbType.Int, 4, "StatusId").Value = c
                    ' Filtering on gFirma limits the delete to the current firm, so other firms'
                    ' settings for the same status are kept.
                    oCmd.Parameters.Add("@FirmaId" & c, SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    ' A delete that matches no rows is not an error, so a status that has no
                    ' stored settings passes without any message.
                    oCmd.ExecuteNonQuery()
                    oCmd.Dispose()
                    conn.Close()
                Catch exp As SqlException
                    ' An SqlException in one pass is shown to the user and the loop continues with
                    ' the next status. Exceptions of other types are not caught here and leave the
                    ' handler.
                    MsgBox(exp.Message, MsgBoxStyle.Critical, "SIEMI")
                Finally
                    conn.Close()
                End Try
            Next

            ' From here on only the grid is changed. The rows deleted above are not written back
            ' in this method itself; the closing BtnSave2_Click call receives the grid as it is
            ' set here.
            With DataGridStatus
                ' collumns
                c = .Rows.Count
                ' i runs over the same 3 to 11 range as the deleted StatusIds, and each value
                ' writes grid column i + 2. So i = 3 fills column 5 and i = 11 fills column 13,
                ' while columns 1 to 4 are never written.
                For i = 3 To 11
                    ' rows
                    For r = 0 To c - 1
                        ' Column 0 of each row is expected to hold the menu id that the permission
                        ' cells of that row belong to.
                        curCollumn = .Item(0, r)

                        ' Rows without a menu id are skipped, and their permission cells keep
                        ' whatever they held before.
                        If curCollumn.Value = Nothing Then

                        Else
                            ' CInt throws if the cell value cannot be turned into an Integer, and
                            ' nothing in this handler catches that. The returned name is matched
                            ' against the Case labels. There is no Case Else, so a name with no
                            ' matching label leaves that row's cells unchanged.
                            Dim txt As String = LesenMenuName(CInt(curCollumn.Value))

                            Select Case txt
                                Case "mnuDatei"                                     'Datei
                                    ' Unconditional cases like this one write True into all nine
                                    ' columns, 5 through 13.
                                    DataGridStatus.Item(i + 2, r).Value = True      'default = true

                                Case "mnuFirmaBearbeiten"                           'Firma bearbeiten
                                    ' Since i starts at 3, i <= 3 holds only when i = 3. That
                                    ' gives True in column 5 and False in columns 6 to 13.
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False
                                    End If

                                ' Opening a firm is allowed for every status, while editing it
                                ' (above) is limited to status 3.
                                Case "mnuFirmaOeffnen"                              'Firma öffnen
                                    DataGridStatus.Item(i + 2, r).Value = True

                                ' Denied in every status column. Together with the delete above,
                                ' this means no status keeps an allowance for this menu.
                                Case "mnuFirmaSichern"
                                    DataGridStatus.Item(i + 2, r).Value = False

                                Case "mnuBeenden"                                   'Beenden
                                    DataGridStatus.Item(i + 2, r).Value = True      'All True

                                Case "mnuStammdaten"                                'Stammdaten
                                    ' i <= 6 covers i = 3, 4, 5 and 6. Columns 5 to 8 therefore
                                    ' get True and columns 9 to 13 get False.
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False 'All False
                                    End If

                                Case "mnuAdressen"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuMitarbeiter"
                                    ' Same single-status rule as mnuFirmaBearbeiten: only column 5
                                    ' is True.
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuProjekte"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuLeistungen"
                                    ' i <= 4 covers i = 3 and 4, so columns 5 and 6 get True and
                                    ' columns 7 to 13 get False.
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuAbteilungen"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuOrte"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuLaender"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuBanken"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuBenutzer"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    ' All False
                                    End If
                                Case "mnuPendenzarten"
                                    ' i <= 5 covers i = 3 to 5, which gives True in columns 5 to 7
                                    ' and False in columns 8 to 13.
                                    If i <= 5 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' Both the parent entry and mnuRapporteBearbeiten below are set to
                                ' True for every status, independent of the sub-entries' cut-offs.
                                Case "mnuRapporte"      ' Rapporte > Alle True
                                    DataGridStatus.Item(i + 2, r).Value = True      'All True

                                Case "mnuRapporteBearbeiten"
                                    DataGridStatus.Item(i + 2, r).Value = True      'All True

                                Case "mnuRapporteKopieren"
                                    If i <= 5 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuRapporteStdAnp"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False
                                    End If

                                Case "mnuRapporteLstAnp"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False
                                    End If

                                Case "mnuRapporteLstCodeAnp"
                                    ' Because i is never below 3, i <= 2 never holds. Every column
                                    ' 5 to 13 therefore gets False, the same result as the
                                    ' unconditional False cases.
                                    If i <= 2 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuRapporteProAnp"
                                    ' As with mnuRapporteLstCodeAnp, the i <= 2 test is never met
                                    ' in the range 3 to 11, so all nine columns end up False.
                                    If i <= 2 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuRapportePendenzenliste is True for every status, unlike most
                                ' other Rapporte entries.
                                Case "mnuRapportePendenzenliste"
                                    DataGridStatus.Item(i + 2, r).Value = True ' All True

                                Case "mnuRapporteKostenverteilung"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuFakturen and each Fak entry through mnuFakZur use the same i
                                ' <= 4 cut-off, so columns 5 and 6 are True. Each entry has its
                                ' own Case, so one can be changed without affecting the others.
                                Case "mnuFakturen"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakFak"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakAko"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakBea"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakZah"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakZahBea"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakZahESR"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakExp"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakExpFibu"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakExpDebi"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakExpFibuZah"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                Case "mnuFakZur"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If
                                ' The only Fak entry denied for every status, including status 3.
                                Case "mnuFakDel"
                                    DataGridStatus.Item(i + 2, r).Value = False    'All False

                                ' The Auswertungen parent is True everywhere, while several of its
                                ' entries below are limited by cut-offs.
                                Case "mnuAuswertungen"
                                    DataGridStatus.Item(i + 2, r).Value = True

                                ' A Case with several names applies the same rule to each name.
                                ' Here both names get True only in column 5.
                                Case "mnuAusDat", "mnuAusDatFirma"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If


                                Case "mnuAusSta", "mnuAusStaAdr"
                                    ' i <= 7 covers i = 3 to 7, so columns 5 to 9 get True and
                                    ' columns 10 to 13 get False. 7 is the highest cut-off used
                                    ' anywhere in the table.
                                    If i <= 7 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaAdrGru"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaBenutzer"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaDok"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaFirmen"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' Both names share the i <= 6 rule: columns 5 to 8 are True and 9
                                ' to 13 are False.
                                Case "mnuAusStaLeistung", "mnuAusStaLstGruppen"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaMit"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaMWST"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaPro"
                                    If i <= 7 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaProGru", "mnuAusStaSoll"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStaText"
                                    If i <= 7 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' Three names share one rule here. Any of them that LesenMenuName
                                ' returns is handled identically.
                                Case "mnuAusStaWaehrung", "mnuAusStaZugriff", "mnuAusStaPendenzArten"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' Both names are True in all nine columns.
                                Case "mnuAusRap", "mnuAusRapMit"
                                    DataGridStatus.Item(i + 2, r).Value = True

                                ' Four Rapporte evaluations share i <= 6, which allows status 3 to
                                ' 6.
                                Case "mnuAusRapPro", "mnuAusRapLei", "mnuAusRapArbU", "mnuAusRapArbD"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuAusRapSpesen reaches status 7, one status further than the
                                ' other Rapporte evaluations above.
                                Case "mnuAusRapSpesen"
                                    If i <= 7 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusPendenzenListe"     'Alles True
                                    DataGridStatus.Item(i + 2, r).Value = True

                                Case "mnuAusFak", "mnuAusFakUeO"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuAusFakDetO reaches i = 5 (columns 5 to 7), one status beyond
                                ' the i <= 4 used by the neighbouring Fak evaluations.
                                Case "mnuAusFakDetO"
                                    If i <= 5 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusFakUeF", "mnuAusFakDetF", "mnuAusFakMahn"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' Four Arbeits entries share i <= 4: columns 5 and 6 are True and
                                ' columns 7 to 13 are False.
                                Case "mnuAusArb", "mnuAusArbMit", "mnuAusArbPro", "mnuAusArbGesamt"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusStu", "mnuAusStuMit", "mnuAusStuPro"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusUms"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuAusSollIst"
                                    If i <= 4 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuAusLogin is allowed for status 3 to 6.
                                Case "mnuAusLogin"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' The Extras parent allows status 3 to 6, while mnuExtAdrImp,
                                ' mnuExtOutSync and mnuExtAdmin below allow only status 3.
                                Case "mnuExtras"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuExtAdrExp"
                                    If i <= 6 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuExtAdrImp"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuExtOutSync"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuExtAdmin"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                ' mnuHilfe, mnuHilfeStarten and mnuInfo are True in all nine
                                ' columns.
                                Case "mnuHilfe"     ' ist immer True
                                    DataGridStatus.Item(i + 2, r).Value = True

                                Case "mnuHilfeStarten" ' ist immer True
                                    DataGridStatus.Item(i + 2, r).Value = True

                                ' Unlike the other Hilfe entries, mnuOnlineHilfe is True only in
                                ' column 5 (i = 3).
                                Case "mnuOnlineHilfe"
                                    If i <= 3 Then
                                        DataGridStatus.Item(i + 2, r).Value = True
                                    Else
                                        DataGridStatus.Item(i + 2, r).Value = False    'All False
                                    End If

                                Case "mnuInfo"  ' ist immer True
                                    DataGridStatus.Item(i + 2, r).Value = True

                            End Select
                        End If
                    Next
                Next
            End With

            ' Save data
            Call BtnSave2_Click(sender, e)
        End If
    End Sub
End Class
