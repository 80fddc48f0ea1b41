Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' Detail to invoices (menu Auswertungen - Fakturen - Detail zu Fakturen, and the button Detail of
''' the invoice window): the booked reports of the invoices of a number range, as the invoice
''' window's own detail (FrmFakturenBearbeiten.Detail1Erstellen) builds them for one invoice. The
''' choices are kept under the registry key AuswertungenFakturenDetFak, which that detail reads.
''' </summary>
Public Class FrmAusFakDetZuFak

    ''' <summary>
    ''' Restores the choices saved by the Closing handler and fills the export list. It then sets
    ''' the invoice range either to the one invoice passed from the invoice window or to the lowest
    ''' and highest invoice of the company.
    ''' </summary>
    Private Sub FrmAusFakDetZuFak_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strSoftware As String = gSoftware
        Dim strPfadReg As String = gPfadReg
        Dim strExport As String = ""

        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        RbMandantenliste.Checked = True
        ' When the check for the SIEMI2023 entry fails, the settings are read from the gSoftwareVV
        ' path instead. The Closing handler always writes under gPfadReg.
        If Not FuncRegistry("CurrentUser", "AuswertungenFakturenDetFak", "Liste", "SIEMI2023") Then
            strSoftware = gSoftwareVV
            strPfadReg = gPfadRegVV
        End If
        If FuncRegistry("CurrentUser", "AuswertungenFakturenDetFak", "Liste", strSoftware) Then
            Try
                Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(strPfadReg & "AuswertungenFakturenDetFak", False)
                ' A missing "Liste" value reads as 1. A 1, or any number outside 2 to 6, leaves
                ' the client list checked above.
                Select Case CInt(rk.GetValue("Liste", 1))
                    Case 2 : RbMandMitWae.Checked = True
                    Case 3 : RbMandOhneWae.Checked = True
                    Case 4 : RbMandOhneStdWae.Checked = True
                    Case 5 : RbArbeitsstatistik.Checked = True
                    Case 6 : RbUebersichtMitarbeiter.Checked = True
                End Select
                ' A missing value does not equal 1, so its box stays unchecked; only a stored 1
                ' checks it.
                CbOhne9000.Checked = (rk.GetValue("Ohne9000") = 1)
                CbOhneBar.Checked = (rk.GetValue("OhneBar") = 1)
                CbMitFr.Checked = (rk.GetValue("mitFr") = 1)
                CbRekapMit.Checked = (rk.GetValue("mitRekapMit") = 1)
                CbProMit.Checked = (rk.GetValue("proMit") = 1)
                CbProLst.Checked = (rk.GetValue("proLst") = 1)
                CbProProjekt.Checked = (rk.GetValue("proProjekt") = 1)
                CbMitOff.Checked = (rk.GetValue("mitOffFak") = 1)
                CbZuAb.Checked = (rk.GetValue("mitZuAb") = 1)
                CbDetailQuer.Checked = (rk.GetValue("DetailQuer") = 1)
                CbMitGruppen.Checked = (rk.GetValue("MitGruppen") = 1)
                CbMitBemIntern.Checked = (rk.GetValue("MitBemerkungIntern") = 1)
                strExport = rk.GetValue("Export", "")
            Catch ex As Exception
                ' OpenSubKey returns Nothing when the key is missing, and the resulting exception
                ' lands here. Boxes set before the failure keep their state; only the list choice
                ' falls back to the client list.
                RbMandantenliste.Checked = True
            End Try
        End If

        CmbExport.Items.Clear()
        ' The empty first entry means no export. BtnOK_Click shows the viewer only while this text
        ' is empty and direct output is off.
        CmbExport.Items.Add("")
        For i As Short = 0 To UBound(gaExport) - 1
            CmbExport.Items.Add(gaExport(i))
        Next i
        ' The saved format is put back by its text, so an empty saved value selects no export.
        CmbExport.Text = strExport

        ' From the invoice window both bounds are the invoice shown there; otherwise the range
        ' spans the invoices of the company.
        If gWoher = "FrmFakturenBearbeiten" And gUeFakpNr > 0 Then
            ' Both bounds get the same number, so BtnOK_Click builds the detail of that single
            ' invoice and titles it with one number.
            UneVonFakNr.Value = gUeFakpNr
            UneBisFakNr.Value = gUeFakpNr
            ' Clearing gWoher makes a later opening from the menu take the company range below.
            gWoher = ""
        Else
            Try
                Using cn As New SqlConnection(myConnectionString)
                    cn.Open()
                    ' MIN and MAX look only at invoice rows of types 1 and 2 of the current
                    ' company, the same types DetailLesen reads.
                    Dim cmd As New SqlCommand("SELECT MIN(FakturenNummer), MAX(FakturenNummer) FROM mRechnung INNER JOIN mProjekte ON mRechnung.ProjekteId = mProjekte.ProjekteId " &
                                              "WHERE mProjekte.FirmaId = @FirmaId AND (mRechnung.FakturenArt = '1' OR mRechnung.FakturenArt = '2')", cn)
                    cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        ' Aggregates over no rows still return one row of NULLs. The null test is
                        ' what leaves the bounds at their designer values for a company without
                        ' invoices.
                        If rdr.Read() AndAlso Not rdr.IsDBNull(0) Then
                            UneVonFakNr.Value = rdr.GetInt32(0)
                            UneBisFakNr.Value = rdr.GetInt32(1)
                        End If
                    End Using
                End Using
            Catch ex As SqlException
                ' Only database errors are caught, and the form still opens with its default
                ' bounds.
                MsgBox("Fehler beim Einlesen der Fakturen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every choice is saved on each close, whichever way the form is closed. The Load handler
    ''' reads the same value names back.
    ''' </summary>
    Private Sub FrmAusFakDetZuFak_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        FuncRegistry("CurrentUser", "AuswertungenFakturenDetFak", "Liste", "SIEMI2023")
        Dim rk As RegistryKey = Registry.CurrentUser.CreateSubKey(gPfadReg & "AuswertungenFakturenDetFak")
        ' Stored as the number from Liste, 1 to 6, which the Select Case in Load maps back to the
        ' radio buttons.
        rk.SetValue("Liste", Liste())
        rk.SetValue("Ohne9000", If(CbOhne9000.Checked, 1, 0))
        rk.SetValue("OhneBar", If(CbOhneBar.Checked, 1, 0))
        rk.SetValue("mitFr", If(CbMitFr.Checked, 1, 0))
        rk.SetValue("mitRekapMit", If(CbRekapMit.Checked, 1, 0))
        rk.SetValue("proMit", If(CbProMit.Checked, 1, 0))
        rk.SetValue("proLst", If(CbProLst.Checked, 1, 0))
        rk.SetValue("proProjekt", If(CbProProjekt.Checked, 1, 0))
        rk.SetValue("mitOffFak", If(CbMitOff.Checked, 1, 0))
        rk.SetValue("mitZuAb", If(CbZuAb.Checked, 1, 0))
        rk.SetValue("DetailQuer", If(CbDetailQuer.Checked, 1, 0))
        rk.SetValue("MitGruppen", If(CbMitGruppen.Checked, 1, 0))
        rk.SetValue("MitBemerkungIntern", If(CbMitBemIntern.Checked, 1, 0))
        rk.SetValue("Export", CmbExport.Text)
    End Sub

    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Close()
    End Sub

    ''' <summary>
    ''' The list chosen, numbered as the registry value "Liste": 1 detail, 2 to 4 client lists, 5
    ''' work statistics, 6 overview per employee.
    ''' </summary>
    Private Function Liste() As Integer
        ' The radio buttons are tested in this order and the first checked one wins. With none of
        ' the five checked the result is 1, the client list.
        If RbMandMitWae.Checked Then Return 2
        If RbMandOhneWae.Checked Then Return 3
        If RbMandOhneStdWae.Checked Then Return 4
        If RbArbeitsstatistik.Checked Then Return 5
        If RbUebersichtMitarbeiter.Checked Then Return 6
        Return 1
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Read at the click itself: holding Ctrl opens the layout in the designer instead of the
        ' viewer.
        Dim blnDesign As Boolean = My.Computer.Keyboard.CtrlKeyDown
        Cursor.Current = Cursors.AppStarting
        ' Val and CInt turn the control values into whole invoice numbers for the SQL parameters.
        Dim intVon As Integer = CInt(Val(UneVonFakNr.Value))
        Dim intBis As Integer = CInt(Val(UneBisFakNr.Value))
        Dim strKriterien As String = ""
        ' strKriterien starts as an empty string because DetailLesen reads its Length before
        ' appending each restriction.
        Dim ds As DataSet = DetailLesen(intVon, intBis, Liste(), CbOhne9000.Checked, CbOhneBar.Checked, CbZuAb.Checked, CbProProjekt.Checked, CbMitGruppen.Checked, strKriterien)
        ' DetailLesen has already shown the database error, so nothing more is reported here.
        If ds Is Nothing Then Exit Sub
        If ds.Tables(0).Rows.Count = 0 Then
            MsgBox("Keine Daten vorhanden!")
            Exit Sub
        End If

        Dim strDatei As String
        Dim strTitel As String = "Fakturen - Detail zu Fakturen"
        Dim strProList As String = ""
        ' The list number chooses both the layout file and the title suffix. Only list 1, the
        ' detail, looks at the further check boxes.
        Select Case Liste()
            Case 2
                strDatei = "FakDet_Mandantenliste_mitWae.lst"
                strTitel &= " - Mandantenliste mit " & gLeitWaehrung
            Case 3
                strDatei = "FakDet_Mandantenliste_ohneWae.lst"
                strTitel &= " - Mandantenliste ohne " & gLeitWaehrung
            Case 4
                strDatei = "FakDet_Mandantenliste_ohneStdWae.lst"
                strTitel &= " - Mandantenliste ohne Std./" & gLeitWaehrung
            Case 5
                strDatei = If(CbMitGruppen.Checked, "FakDet_Arbeitsstatistik_mitGruppen.lst", "FakDet_Arbeitsstatistik.lst")
                strTitel &= " - Arbeitsstatistik"
            Case 6
                strDatei = "FakDet_UebersichtMitarbeiter.lst"
                strTitel &= " - Übersicht Mitarbeiter"
            Case Else
                ' With CbMitFr, CbProMit or CbProLst is tested first, then CbProProjekt, then the
                ' plain file; CbDetailQuer picks the Q variant. Example: CbMitFr and CbProLst
                ' checked, CbDetailQuer clear gives FakDet_mitWae_mitGruppe.lst. Without CbMitFr,
                ' neither CbProProjekt nor CbDetailQuer changes the file.
                If CbMitFr.Checked Then
                    If CbProMit.Checked Or CbProLst.Checked Then
                        strDatei = If(CbDetailQuer.Checked, "FakDet_mitWae_mitGruppeQ.lst", "FakDet_mitWae_mitGruppe.lst")
                    ElseIf CbProProjekt.Checked Then
                        strDatei = "FakDet_mitWae_ProProjekt.lst"
                    Else
                        strDatei = If(CbDetailQuer.Checked, "FakDet_mitWaeQ.lst", "FakDet_mitWae.lst")
                    End If
                Else
                    strDatei = If(CbProMit.Checked Or CbProLst.Checked, "FakDet_ohneWae_mitGruppe.lst", "FakDet_ohneWae.lst")
                End If
                ' Fills the field Gruppierung. CbProMit wins when both it and CbProLst are
                ' checked, and the other lists pass an empty text.
                strProList = If(CbProMit.Checked, "Mit", If(CbProLst.Checked, "Lst", ""))
        End Select
        Dim strListe As String = GetAuswertung(strDatei, False)

        Dim dblTotalAnzahl As Double = 0
        Dim dblTotalBetrag As Double = 0
        ' Only the work statistics gets totals. For every other list both stay 0 and reach the
        ' layout as "0".
        If Liste() = 5 Then ArbeitsstatistikTotale(ds.Tables(0), dblTotalAnzahl, dblTotalBetrag)

        Dim strZusatz As String
        ' "Kostenstelle" gives "KST" and "Rapportjahr" gives "Jahr". Any other text is padded with
        ' blanks and cut to five characters, so "AB" becomes "AB   " and "Projekte" becomes
        ' "Proje".
        If gRapportZusatz = "Kostenstelle" Then
            strZusatz = "KST"
        ElseIf gRapportZusatz = "Rapportjahr" Then
            strZusatz = "Jahr"
        Else
            strZusatz = Mid(gRapportZusatz + "     ", 1, 5)
        End If
        ' Names and values are paired by position, so both arrays must keep the same 24 entries in
        ' the same order. A new field needs its value at the same index below.
        Dim field() As String = {"strZeile1", "strZeile2", "strZeile3", "Gruppierung", "mitOffenenRechnungen", "Zusatz", "ZusatzEin",
                                 "Kriterien", "Waehrung", "RekapMit", "RekapMitStd", "mitID", "Proforma", "AdressGruppen", "ProjektGruppen",
                                 "Projekt", "ProjektNummer", "mitProjektNummer", "DetailzuFaktura", "TotalAnzahl", "TotalBetrag", "Name",
                                 "SortProjekte", "mitBemerkungIntern"}
        ' strZeile3 reads "Faktura-Nr.: 1200 - 1210" for a range and "Faktura-Nr.: 1200" when both
        ' bounds are equal. Name is looked up only for a single invoice, and mitOffenenRechnungen
        ' is "1" only for list 1 with CbMitOff checked.
        Dim vvar() As String = {gFirmaName, strTitel, "Faktura-Nr.: " & intVon & If(intBis <> intVon, " - " & intBis, ""), strProList,
                                If(Liste() = 1 And CbMitOff.Checked, "1", "0"), strZusatz, If(gRapportJahr = 0, "0", "1"),
                                strKriterien, gLeitWaehrung, If(CbRekapMit.Checked, "1", "0"), "0", "0", "0", "", "",
                                gProjektBezeichnungEZ, gProjektBezeichnungEW & "-Nr.", CStr(gProjektNrAktiv), "1",
                                CStr(dblTotalAnzahl), CStr(dblTotalBetrag), If(intVon = intBis, LesenProjektZuFakturaNr(CStr(intVon)), ""),
                                If(gProjektNrAktiv, "ProjektNummer", "Projekt"), If(CbMitBemIntern.Checked, "1", "0")}

        ' In design mode the layout goes straight to AuswertungLLGo with the data, without the
        ' viewer form.
        If blnDesign Then
            AuswertungLLGo(strListe, ds, field, vvar, blnDesign, CbDirekt.Checked, "List", Nothing, "", "")
        Else
            gWindowsStateParent = Me.WindowState
            Dim frmView As New FrmViewControlLL(strListe, ds, field, vvar, blnDesign, CbDirekt.Checked,
                                               Me.Text, "", CmbExport.Text, "") With {.MdiParent = Me.MdiParent}
            ' For direct output or a chosen export format the viewer is built with those options
            ' and closed at once, never shown. Otherwise it is shown as an MDI child.
            If CbDirekt.Checked Or CmbExport.Text <> "" Then
                frmView.Close()
            Else
                frmView.Show()
                ' The parent is told about the new window only when it implements IFormAction.
                If TypeOf Me.MdiParent Is IFormAction Then CType(Me.MdiParent, IFormAction).MdiFensterDarstellen(strListe)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The table "Auswertung" of the invoices intVon to intBis: with intListe 5 the services summed
    ''' with their amount by code range (the work statistics), else one row per booked report with
    ''' its invoice. Only invoices and reports of type 1 or 2 count. strKriterien receives the text
    ''' of the chosen restrictions. Nothing after an error message.
    ''' </summary>
    Friend Shared Function DetailLesen(intVon As Integer, intBis As Integer, intListe As Integer, bolOhne9000 As Boolean, bolOhneBar As Boolean, bolOhneZuAb As Boolean,
                                       bolProProjekt As Boolean, bolMitGruppen As Boolean, ByRef strKriterien As String) As DataSet
        ' Shared, so it reads no controls: every choice arrives as a parameter, and other callers
        ' can build the same table.
        Dim strSql As String
        ' The work statistics sums per service. LeistungenCode may appear in the CASE expressions
        ' around the SUMs because it is one of the GROUP BY columns appended below.
        If intListe = 5 Then
            ' Art: 450000 gives 2, 700300 gives 4, 850000 gives 5, while 700600 and 950000 fall
            ' through to 6. Betrag for code 120000 with Anzahl 2, LeistungenFaktor 1, ProAnzahl 1,
            ' Rabatt 10 and AnsatzBetrag 150 is 2 × 1 × 1 × 90 / 100 × 150 = 270. Codes 400000 to
            ' 699999 use that product without AnsatzBetrag, and 700000 to 700199 the plain
            ' quantity. Codes 700200 to 700499 use the negated quantity, 800000 to 899999 the
            ' negated product without rate, and the rest 0.
            strSql = "SELECT mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, " _
                & "CASE WHEN mLeistungen.LeistungenCode < 400000 THEN 1 ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 400000 AND mLeistungen.LeistungenCode < 600000 THEN 2 ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 600000 AND mLeistungen.LeistungenCode < 700000 THEN 3 ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 700000 AND mLeistungen.LeistungenCode < 700500 THEN 4 ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 800000 AND mLeistungen.LeistungenCode < 900000 THEN 5 ELSE 6 END END END END END AS Art, " _
                & "SUM(mRapporte.Anzahl) AS Anzahl, " _
                & "CASE WHEN mLeistungen.LeistungenCode < 400000 OR mLeistungen.LeistungenCode >= 900000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 * mRapporte.AnsatzBetrag) ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 400000 AND mLeistungen.LeistungenCode < 700000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100) ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 700000 AND mLeistungen.LeistungenCode < 700200 THEN SUM(mRapporte.Anzahl) ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 700200 AND mLeistungen.LeistungenCode < 700500 THEN SUM(mRapporte.Anzahl * (-1)) ELSE " _
                & "CASE WHEN mLeistungen.LeistungenCode >= 800000 AND mLeistungen.LeistungenCode < 900000 THEN SUM(mRapporte.Anzahl * mRapporte.LeistungenFaktor * mRapporte.ProAnzahl * (100 - mRapporte.Rabatt) / 100 * (-1)) ELSE 0 END END END END END AS Betrag, " _
                & "mLeistungen.Deutsch " _
                & "FROM mRapporte INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId " _
                & "WHERE (mRapporte.FakturenArt = '1' OR mRapporte.FakturenArt = '2') "
        Else
            ' One row per report. The inner joins drop reports lacking a service, employee,
            ' address, project or invoice row. A report appears once for each mRechnung row of
            ' type 1 or 2 carrying its invoice number.
            strSql = "SELECT mRapporte.FakturenNummer AS FAK_NR, mRapporte.RapporteId AS NR, mRapporte.RapporteDatum AS RAPDAT, " _
                & "mMitarbeiter.Kurzzeichen AS MITCODE, mRapporte.RapporteNummer AS RAPCODE, mRapporte.AnsatzNummer AS ANSATZ_NR, " _
                & "mLeistungen.LeistungenCode AS LSTCODE, mLeistungen.Bezeichnung AS LSTBEZ, mRapporte.Jahr AS RAPJAHR, mLeistungen.Einheit AS LSTEINH, " _
                & "mRapporte.Anzahl AS LSTBETRAG, mRapporte.AnsatzBetrag AS ANSATZ_FR, mRapporte.LeistungenFaktor AS LSTFAK, " _
                & "mRapporte.ProAnzahl, mRapporte.Rabatt, mProjekte.ProjekteCode AS PROCODE, mProjekte.ProjekteNummer AS PRONUMMER, mRapporte.ProjekteId, " _
                & "mProjekte.Bemerkungen1, mProjekte.Bemerkungen2, mRapporte.MitarbeiterId, mLeistungen.LeistungenId, mRapporte.Kommentar, " _
                & "mAdressen.VorName, mAdressen.Name, mRechnung.DatumVon, mRechnung.DatumBis, mRapporte.Bemerkung " _
                & "FROM ((((mRapporte INNER JOIN mLeistungen ON mRapporte.LeistungenId = mLeistungen.LeistungenId) " _
                & "INNER JOIN mMitarbeiter ON mRapporte.MitarbeiterId = mMitarbeiter.MitarbeiterId) " _
                & "INNER JOIN mAdressen ON mMitarbeiter.AdressenId = mAdressen.AdressenId) " _
                & "INNER JOIN mProjekte ON mRapporte.ProjekteId = mProjekte.ProjekteId) " _
                & "INNER JOIN mRechnung ON mRapporte.FakturenNummer = mRechnung.FakturenNummer " _
                & "WHERE (mRapporte.FakturenArt = '1' OR mRapporte.FakturenArt = '2') AND (mRechnung.FakturenArt = '1' OR mRechnung.FakturenArt = '2') "
        End If
        ' Both statements end with a blank so each restriction can be appended with AND. The range
        ' is inclusive, and a lower bound above the upper one yields an empty table.
        strSql &= "AND mRapporte.FakturenNummer >= @vonFakNr AND mRapporte.FakturenNummer <= @bisFakNr "
        If bolOhne9000 Then
            ' Drops every service code from 900000 up.
            strSql &= "AND mLeistungen.LeistungenCode < 900000 "
            ' The first restriction opens the text with "Auswahl: " and later ones follow after a
            ' comma. With the first two both set the text is "Auswahl: Nur verr. Leistungen, ohne
            ' Barauslagen".
            strKriterien = If(strKriterien.Length > 0, strKriterien & ", nur verr. Leistungen", "Auswahl: Nur verr. Leistungen")
        End If
        If bolOhneBar Then
            ' Drops the cash outlays, 400000 to 599999 and 700000 to 700099.
            strSql &= "AND (mLeistungen.LeistungenCode < 400000 OR (mLeistungen.LeistungenCode >= 600000 AND mLeistungen.LeistungenCode < 700000) OR mLeistungen.LeistungenCode > 700099) "
            strKriterien = If(strKriterien.Length > 0, strKriterien & ", ohne Barauslagen", "Auswahl: Ohne Barauslagen")
        End If
        If bolOhneZuAb Then
            ' Drops the surcharges and deductions, 700100 to 700299, as the invoice leaves them out.
            strSql &= "AND (mLeistungen.LeistungenCode < 700100 OR mLeistungen.LeistungenCode > 700299) "
            strKriterien = If(strKriterien.Length > 0, strKriterien & ", ohne Zu-/Abschläge", "Auswahl: Ohne Zu-/Abschläge")
        End If
        ' The grouped statement must name every plain column of its SELECT in GROUP BY. Ordering
        ' by Gruppe first matches the mitGruppen layout chosen in BtnOK_Click.
        If intListe = 5 Then
            strSql &= "GROUP BY mLeistungen.LeistungenCode, mLeistungen.Bezeichnung, mLeistungen.FibuKonto, mLeistungen.Gruppe, mLeistungen.Einheit, mLeistungen.Deutsch "
            strSql &= If(bolMitGruppen, "ORDER BY mLeistungen.Gruppe, mLeistungen.LeistungenCode", "ORDER BY mLeistungen.LeistungenCode")
        Else
            ' The SELECT's column aliases can be used here. With bolProProjekt the reports are
            ' ordered by project code before invoice number.
            strSql &= If(bolProProjekt, "ORDER BY PROCODE, FAK_NR, RAPDAT, MITCODE", "ORDER BY FAK_NR, RAPDAT, MITCODE")
        End If

        Dim ds As New DataSet
        Try
            ' The connection is not opened here because SqlDataAdapter.Fill opens and closes it
            ' itself.
            Using cn As New SqlConnection(myConnectionString)
                Dim cmd As New SqlCommand(strSql, cn)
                cmd.Parameters.Add("@vonFakNr", SqlDbType.Int).Value = intVon
                cmd.Parameters.Add("@bisFakNr", SqlDbType.Int).Value = intBis
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds, "Auswertung")
            End Using
        Catch ex As SqlException
            ' Only database errors are caught. The message replaces the result, so callers test
            ' for Nothing.
            MsgBox("Fehler beim Einlesen des DataSets :" + ex.Message, MsgBoxStyle.Critical, gSoftware)
            Return Nothing
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' The totals of the work statistics as the invoice detail computes them: the quantity of the
    ''' services below 400000 or from 900000 up, and the amount of all services except 800000 to
    ''' 899999 (whose amount the rows show negated but the invoice total leaves out).
    ''' </summary>
    Friend Shared Sub ArbeitsstatistikTotale(dt As DataTable, ByRef dblAnzahl As Double, ByRef dblBetrag As Double)
        ' The ByRef outputs are reset first, so totals never carry over from an earlier call.
        dblAnzahl = 0
        dblBetrag = 0
        For Each dr As DataRow In dt.Rows
            ' A missing code counts as 0, which falls in the quantity range.
            Dim intCode As Integer = If(IsDBNull(dr("LeistungenCode")), 0, CInt(dr("LeistungenCode")))
            ' Rows with code 100000 (Anzahl 3, Betrag 300), 450000 (Anzahl 2, Betrag 40) and
            ' 850000 (Anzahl 1, Betrag -50) give Anzahl 3 and Betrag 340.
            If (intCode < 400000 Or intCode >= 900000) And Not IsDBNull(dr("Anzahl")) Then dblAnzahl += CDbl(dr("Anzahl"))
            If Not (intCode >= 800000 And intCode < 900000) And Not IsDBNull(dr("Betrag")) Then dblBetrag += CDbl(dr("Betrag"))
        Next
    End Sub

End Class
