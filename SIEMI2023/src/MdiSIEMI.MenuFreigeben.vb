' Enables or disables menu and toolbar items of the main MDI window, one at a time, from a menu
' key string. MenuFreigeben makes the key's first letter upper case. A Select Case then maps the
' key to one or more controls and decides from shared module-level state: the database version
' gVersionDB, the station flag gSIEMIStation, the level gSIEMI_Linie, and, for the invoice
' exports, gDebiOderFibu, gSchnittstelle and gStatus. Some keys switch a menu entry and its
' toolbar button together, some also hide separator lines, and a few write a Tag or a global flag.
' Several keys share one toolbar button and many branches only ever enable, so the final state
' depends on which keys are passed and in what order.
Imports combit.ListLabel31
Imports TSAPI_Zugriff
Imports Infragistics.Win.UltraWinToolbars
Imports SIEMI_Update
Imports Infragistics.Win.UltraWinTree
Imports branevo.SIEMI2023
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Rapporte
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.SqlClient


Partial Public Class MdiSIEMI
    Inherits System.Windows.Forms.Form
    Implements Common.IFormAction

#Region " Menüs"


    ''' <summary>
    ''' Takes one menu key per call and updates only the controls tied to that key. A key that
    ''' matches no Case is ignored because there is no Case Else. Most branches with no Else only
    ''' set Enabled to True, so they never undo an earlier enable.
    ''' </summary>
    Private Sub MenuFreigeben(ByVal strMenu As String)


        ' Upper-cases only the first character, so "mnuDatei" becomes "MnuDatei" and matches. The
        ' rest of the key is kept as given, so "mnudatei" becomes "Mnudatei" and matches nothing.
        strMenu = Mid(strMenu, 1, 1).ToUpper + Mid(strMenu, 2, strMenu.Length - 1)

        Select Case strMenu

            Case "MnuDatei"
                Me.MnuDatei.Enabled = True

            Case "MnuFirmaBearbeiten"
                Me.MnuFirmaBearbeiten.Enabled = True

            Case "MnuFirmaOeffnen"
                Me.MnuFirmaOeffnen.Enabled = True
                Me.TblOeffnen.Enabled = True

            Case "MnuFirmaSichern"
                Me.MnuFirmaSichern.Enabled = True

            Case "MnuBeenden"
                Me.MnuBeenden.Enabled = True
                Me.TblQuit.Enabled = True

            Case "MnuStammdaten"
                ' The Stammdaten top menu is enabled only when the database version equals 2023;
                ' any other version actively disables it.
                If Common.ModuleVariablen.gVersionDB = 2023 Then
                    Me.MnuStammdaten.Enabled = True
                Else
                    Me.MnuStammdaten.Enabled = False
                End If

            Case "MnuAdressen"
                If Common.ModuleVariablen.gVersionDB = 2023 Then
                    Me.MnuAdressen.Enabled = True
                    Me.TblAdressen.Enabled = True
                    ' Besides the menu and toolbar button, writes the outcome into the global
                    ' gmnuAdressen so other code can check whether addresses are available.
                    Common.ModuleVariablen.gmnuAdressen = True
                Else
                    Me.MnuAdressen.Enabled = False
                    Me.TblAdressen.Enabled = False
                    Common.ModuleVariablen.gmnuAdressen = False
                End If

            Case "MnuMitarbeiter"
                ' Staff needs two conditions at once: the program must not run as a station
                ' (gSIEMIStation False), and the database version must be 2023. Failing either
                ' disables both the menu entry and the toolbar button.
                If gSIEMIStation = False And gVersionDB = "2023" Then
                    Me.MnuMitarbeiter.Enabled = True
                    Me.TblMitarbeiter.Enabled = True
                Else
                    Me.MnuMitarbeiter.Enabled = False
                    Me.TblMitarbeiter.Enabled = False
                End If

            Case "MnuProjekte"
                If gVersionDB = "2023" Then
                    Me.MnuProjekte.Enabled = True
                    Me.TblProjekte.Enabled = True
                Else
                    Me.MnuProjekte.Enabled = False
                    Me.TblProjekte.Enabled = False
                End If

            Case "MnuLeistungen"
                If gVersionDB = "2023" Then
                    Me.MnuLeistungen.Enabled = True
                    Me.TblLeistungen.Enabled = True
                Else
                    Me.MnuLeistungen.Enabled = False
                    Me.TblLeistungen.Enabled = False
                End If

            Case "MnuAbteilungen"
                ' Departments are only ever enabled, and only when not on a station; on a station
                ' the current state of the item is left unchanged.
                If Not Common.ModuleVariablen.gSIEMIStation Then
                    Me.MnuAbteilungen.Enabled = True
                End If

            Case "MnuOrte"
                Me.MnuOrte.Enabled = True

            Case "MnuLaender"
                Me.MnuLaender.Enabled = True

            Case "MnuBanken"
                If Not Common.ModuleVariablen.gSIEMIStation Then
                    Me.MnuBanken.Enabled = True
                End If

            Case "MnuBenutzer"
                Me.MnuBenutzer.Enabled = True

            Case "MnuPendenzarten"
                ' At level 1 or below, the item is hidden rather than disabled, and its separator
                ' MnuLinieS1 is hidden with it so no empty divider remains.
                If Common.ModuleVariablen.gSIEMI_Linie > 1 Then
                    Me.MnuPendenzarten.Enabled = True
                Else
                    Me.MnuPendenzarten.Visible = False
                    Me.MnuLinieS1.Visible = False
                End If

            Case "MnuRapporte"
                ' This and the five report sub-items after it use the same rule: enabled only for
                ' database version 2023, otherwise disabled.
                If gVersionDB = 2023 Then
                    Me.MnuRapporte.Enabled = True
                Else
                    Me.MnuRapporte.Enabled = False
                End If

            Case "MnuRapporteBearbeiten"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteBearbeiten.Enabled = True
                    Me.TblRapport.Enabled = True
                Else
                    Me.MnuRapporteBearbeiten.Enabled = False
                    Me.TblRapport.Enabled = False
                End If

            Case "MnuRapporteKopieren"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteKopieren.Enabled = True
                Else
                    Me.MnuRapporteKopieren.Enabled = False
                End If

            Case "MnuRapporteStdAnp"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteStdAnp.Enabled = True
                Else
                    Me.MnuRapporteStdAnp.Enabled = False
                End If

            Case "MnuRapporteLstAnp"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteLstAnp.Enabled = True
                Else
                    Me.MnuRapporteLstAnp.Enabled = False
                End If

            Case "MnuRapporteLstCodeAnp"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteLstCodeAnp.Enabled = True
                Else
                    Me.MnuRapporteLstCodeAnp.Enabled = False
                End If

            Case "MnuRapporteProAnp"
                If gVersionDB = 2023 Then
                    Me.MnuRapporteProAnp.Enabled = True
                Else
                    Me.MnuRapporteProAnp.Enabled = False
                End If

            Case "MnuRapportePendenzenliste"
                ' Pending lists need level 2 or higher. The menu entry, toolbar button and
                ' separator MnuLinieR1 are shown or hidden together, and TblPendenzen.Tag records
                ' the result as 1 or 0 for code that reads the button's state.
                If gSIEMI_Linie > 1 Then
                    Me.MnuRapportePendenzenliste.Enabled = True
                    Me.TblPendenzen.Enabled = True
                    Me.TblPendenzen.Tag = 1
                    Me.MnuRapportePendenzenliste.Visible = True
                    Me.TblPendenzen.Visible = True
                    Me.MnuLinieR1.Visible = True
                Else
                    Me.MnuRapportePendenzenliste.Enabled = False
                    Me.MnuRapportePendenzenliste.Visible = False
                    Me.TblPendenzen.Enabled = False
                    Me.TblPendenzen.Visible = False
                    Me.TblPendenzen.Tag = 0
                    Me.MnuLinieR1.Visible = False
                End If

            Case "MnuRapporteExportLohn"
                ' The wage export needs exactly level 3. Level 2, for example, hides the entry and
                ' its separator MnuLinieR2.
                If gSIEMI_Linie = 3 Then
                    Me.MnuRapporteExportLohn.Enabled = True
                    Me.MnuRapporteExportLohn.Visible = True
                    Me.MnuLinieR2.Visible = True
                Else
                    Me.MnuRapporteExportLohn.Enabled = False
                    Me.MnuRapporteExportLohn.Visible = False
                    Me.MnuLinieR2.Visible = False
                End If

            Case "MnuRapporteKostenverteilung"
                ' Cost distribution is shown only when gFirmaName exactly equals one of two fixed
                ' company names; every other company gets the item hidden and disabled.
                If gFirmaName = "Nordstern Treuhand SA" Or gFirmaName = "Muster GmbH 2023" Then
                    Me.MnuRapporteKostenverteilung.Enabled = True
                    Me.MnuRapporteKostenverteilung.Visible = True
                Else
                    Me.MnuRapporteKostenverteilung.Enabled = False
                    Me.MnuRapporteKostenverteilung.Visible = False
                End If

            Case "MnuFakturen"
                ' Invoices need all three conditions. For example, a non-station with version 2023
                ' and level 1 gets the menu and toolbar button shown, and Tag set to 1. The same
                ' setup at level 0 hides both and sets Tag to 0.
                If gSIEMIStation = False And gVersionDB = 2023 And gSIEMI_Linie > 0 Then
                    Me.MnuFakturen.Enabled = True
                    Me.TblFakturen.Enabled = True
                    Me.TblFakturen.Visible = True
                    Me.MnuFakturen.Visible = True
                    Me.TblFakturen.Tag = 1
                Else
                    Me.MnuFakturen.Enabled = False
                    Me.TblFakturen.Enabled = False
                    Me.MnuFakturen.Visible = False
                    Me.TblFakturen.Visible = False
                    Me.TblFakturen.Tag = 0
                End If

            Case "MnuFakFak"
                If gVersionDB = 2023 And gSIEMI_Linie > 0 Then
                    Me.MnuFakFak.Enabled = True
                    ' The invoicing toolbar button is touched only when not on a station. On a
                    ' station only the menu entry changes, and TblFakturieren keeps whatever state
                    ' it had.
                    If Not Common.ModuleVariablen.gSIEMIStation Then
                        Me.TblFakturieren.Enabled = True
                        Me.TblFakturieren.Visible = True
                    End If
                Else
                    Me.MnuFakFak.Enabled = False
                    If Not Common.ModuleVariablen.gSIEMIStation Then
                        Me.TblFakturieren.Enabled = False
                        Me.TblFakturieren.Visible = False
                    End If
                End If

            Case "MnuFakAko"
                ' Only enables; when version or level do not qualify, the entry keeps its previous
                ' state.
                If gVersionDB = 2023 And gSIEMI_Linie > 0 Then
                    Me.MnuFakAko.Enabled = True
                End If

            Case "MnuFakBea"
                ' Uses the same condition as MnuFakturen and also sets TblFakturen's Enabled and
                ' Visible, but not its Tag. Whichever of the two keys runs last decides the
                ' button's state.
                If gSIEMIStation = False And gVersionDB = "2023" And gSIEMI_Linie > 0 Then
                    Me.MnuFakBea.Enabled = True
                    Me.TblFakturen.Enabled = True
                    Me.TblFakturen.Visible = True
                Else
                    Me.MnuFakBea.Enabled = False
                    Me.TblFakturen.Enabled = False
                    Me.TblFakturen.Visible = False
                End If

            Case "MnuFakZah"
                If gSIEMI_Linie > 0 Then
                    Me.MnuFakZah.Enabled = True
                End If

            Case "MnuFakZahBea"
                ' Enables the parent MnuFakZah with no level check, unlike the MnuFakZah case
                ' above, which requires gSIEMI_Linie > 0. The payments toolbar button still uses
                ' the full station, version and level test.
                Me.MnuFakZah.Enabled = True
                If gSIEMIStation = False And gVersionDB = "2023" And gSIEMI_Linie > 0 Then
                    Me.TblZahlungen.Enabled = True
                    Me.TblZahlungen.Visible = True
                Else
                    Me.TblZahlungen.Enabled = False
                    Me.TblZahlungen.Visible = False
                End If

            Case "MnuFakZahESR"
                If gSIEMI_Linie > 0 Then
                    Me.MnuFakZahESR.Enabled = True
                End If

            Case "MnuFakExp"
                If gSIEMI_Linie > 0 Then
                    Me.MnuFakExp.Enabled = True
                End If

            Case "MnuFakExpFibu"
                If gSIEMI_Linie > 0 Then
                    ' At level 1 or higher, the financial export is enabled when gDebiOderFibu is
                    ' 1 or gSchnittstelle is 4. For example, gDebiOderFibu 0 with gSchnittstelle 7
                    ' leaves it unchanged.
                    If gDebiOderFibu = 1 Or gSchnittstelle = 4 Then
                        Me.MnuFakExpFibu.Enabled = True
                    End If
                End If

            Case "MnuFakExpDebi"
                ' Only branch in this group with no level check: enabled whenever gDebiOderFibu is
                ' 0, whatever gSIEMI_Linie is.
                If gDebiOderFibu = 0 Then
                    Me.MnuFakExpDebi.Enabled = True
                End If

            Case "MnuFakExpFibuZah"
                If gSIEMI_Linie > 0 Then
                    ' Accepts one more interface value than MnuFakExpFibu. With gDebiOderFibu 0
                    ' and gSchnittstelle 7, this payment export is enabled while the plain
                    ' financial export is not.
                    If gDebiOderFibu = 1 Or gSchnittstelle = 7 Or gSchnittstelle = 4 Then
                        Me.MnuFakExpFibuZah.Enabled = True
                    End If
                End If

            Case "MnuFakZur"
                If gSIEMI_Linie > 0 Then
                    Me.MnuFakZur.Enabled = True
                End If

            Case "MnuFakDel"
                ' Deleting invoices needs gStatus below 3 as well as level 1 or higher; a status
                ' of 3 or more leaves the entry unchanged.
                If gStatus < 3 And gSIEMI_Linie > 0 Then
                    Me.MnuFakDel.Enabled = True
                End If

            Case "MnuAuswertungen"
                ' Like the other top-level menus, evaluations are enabled only for version 2023.
                ' The sub-items that follow are enabled without any check.
                If gVersionDB = 2023 Then
                    Me.MnuAuswertungen.Enabled = True
                Else
                    Me.MnuAuswertungen.Enabled = False
                End If

            Case "MnuAusDat"
                Me.MnuAusDat.Enabled = True

            Case "MnuAusDatFirma"
                Me.MnuAusDatFirma.Enabled = True

            Case "MnuAusSta"
                Me.MnuAusSta.Enabled = True

            Case "MnuAusStaAdr"
                Me.MnuAusStaAdr.Enabled = True

            Case "MnuAusStaAdrGru"
                Me.MnuAusStaAdrGru.Enabled = True

            Case "MnuAusStaBenutzer"
                ' The key "MnuAusStaBenutzer" enables the control MnuAusStaBen, so callers must
                ' pass the key string, not the control name.
                Me.MnuAusStaBen.Enabled = True

            Case "MnuAusStaDok"
                Me.MnuAusStaDok.Enabled = True

            Case "MnuAusStaLeistung"
                ' Here too the key "MnuAusStaLeistung" and the control MnuAusStaLei differ.
                Me.MnuAusStaLei.Enabled = True

            Case "MnuAusStaMit"
                Me.MnuAusStaMit.Enabled = True

            Case "MnuAusStaMWST"
                Me.MnuAusStaMWST.Enabled = True

            Case "MnuAusStaPro"
                Me.MnuAusStaPro.Enabled = True

            Case "MnuAusStaProGru"
                Me.MnuAusStaProGru.Enabled = True

            Case "MnuAusStaSoll"
                Me.MnuAusStaSoll.Enabled = True

            Case "MnuAusStaText"
                Me.MnuAusStaText.Enabled = True

            Case "MnuAusStaWaehrung"
                Me.MnuAusStaWaehrung.Enabled = True

            Case "MnuAusStaZugriff"
                Me.MnuAusStaZugriff.Enabled = True

            Case "MnuAusStaPendenzArten"
                ' Pending-item types in evaluations follow the same level-2 rule as
                ' MnuPendenzarten. Below level 2 the item is only hidden, and Enabled is not
                ' touched.
                If gSIEMI_Linie > 1 Then
                    Me.MnuAusStaPendenzArten.Enabled = True
                    Me.MnuAusStaPendenzArten.Visible = True
                Else
                    Me.MnuAusStaPendenzArten.Visible = False
                End If

            Case "MnuAusRap"
                Me.MnuAusRap.Enabled = True

            Case "MnuAusRapMit"
                Me.MnuAusRapMit.Enabled = True

            Case "MnuAusRapPro"
                Me.MnuAusRapPro.Enabled = True

            Case "MnuAusRapLei"
                Me.MnuAusRapLei.Enabled = True

            Case "MnuAusRapArbU"
                Me.MnuAusRapArbU.Enabled = True

            Case "MnuAusRapArbD"
                Me.MnuAusRapArbD.Enabled = True

            Case "MnuAusRapSpesen"
                Me.MnuAusRapSpesen.Enabled = True

            Case "MnuAusPendenzenListe"
                ' Below level 2 the pending list is hidden together with its separator
                ' MnuLinieAusRap1. At level 2 or higher both are shown again.
                If gSIEMI_Linie > 1 Then
                    Me.MnuAusPendenzenListe.Enabled = True
                    Me.MnuAusPendenzenListe.Visible = True
                    Me.MnuLinieAusRap1.Visible = True
                Else
                    Me.MnuAusPendenzenListe.Visible = False
                    Me.MnuLinieAusRap1.Visible = False
                End If

            Case "MnuAusFak"
                ' Invoice evaluations are shown only when not on a station and at level 1 or
                ' higher. Their sub-items below are enabled without any check, so visibility
                ' depends on this parent.
                If gSIEMIStation = False And gSIEMI_Linie > 0 Then
                    Me.MnuAusFak.Enabled = True
                    Me.MnuAusFak.Visible = True
                Else
                    Me.MnuAusFak.Enabled = False
                    Me.MnuAusFak.Visible = False
                End If

            Case "MnuAusFakUeO"
                Me.MnuAusFakUeO.Enabled = True

            Case "MnuAusFakDetO"
                Me.MnuAusFakDetO.Enabled = True

            Case "MnuAusFakUeF"
                Me.MnuAusFakUeF.Enabled = True

            Case "MnuAusFakDetF"
                Me.MnuAusFakDetF.Enabled = True

            Case "MnuAusFakMahn"
                Me.MnuAusFakMahn.Enabled = True

            Case "MnuAusArb"
                Me.MnuAusArb.Enabled = True

            Case "MnuAusArbMit"
                Me.MnuAusArbMit.Enabled = True

            Case "MnuAusArbPro"
                Me.MnuAusArbPro.Enabled = True

            Case "MnuAusArbGesamt"
                Me.MnuAusArbGesamt.Enabled = True

            Case "MnuAusStu"
                Me.MnuAusStu.Enabled = True

            Case "MnuAusStuMit"
                ' The key "MnuAusStuMit" is mapped to the control MMnuAusStuMit.
                Me.MMnuAusStuMit.Enabled = True

            Case "MnuAusStuPro"
                Me.MnuAusStuPro.Enabled = True

            Case "MnuAusUms"
                Me.MnuAusUms.Enabled = True

            Case "MnuAusSollIst"
                Me.MnuAusSollIst.Enabled = True

            Case "MnuAusLogin"
                Me.MnuAusLogin.Enabled = True

            Case "MnuExtras"
                Me.MnuExtras.Enabled = True

            Case "MnuExtAdrExp"
                ' Address export needs only level 1 or higher; import and sync below also require
                ' that the program is not a station.
                If gSIEMI_Linie > 0 Then
                    Me.MnuExtAdrExp.Enabled = True
                    Me.MnuExtAdrExp.Visible = True
                Else
                    Me.MnuExtAdrExp.Enabled = False
                    Me.MnuExtAdrExp.Visible = False
                End If

            Case "MnuExtAdrImp"
                ' Address import is both hidden and disabled when either condition fails, so a
                ' station never sees it.
                If gSIEMIStation = False And gSIEMI_Linie > 0 Then
                    Me.MnuExtAdrImp.Enabled = True
                    Me.MnuExtAdrImp.Visible = True
                Else
                    Me.MnuExtAdrImp.Enabled = False
                    Me.MnuExtAdrImp.Visible = False
                End If

            Case "MnuExtOutSync"
                If gSIEMIStation = False And gSIEMI_Linie > 0 Then
                    Me.MnuExtOutSync.Enabled = True
                    Me.MnuExtOutSync.Visible = True
                Else
                    Me.MnuExtOutSync.Enabled = False
                    Me.MnuExtOutSync.Visible = False
                End If

            Case "MnuExtAdmin"
                ' The admin entry is always enabled. At level 0 only the separator MnuLinieE1 is
                ' hidden, and it is never made visible again here.
                If gSIEMI_Linie = 0 Then Me.MnuLinieE1.Visible = False
                Me.MnuExtAdmin.Enabled = True

            Case "MnuHilfe"
                Me.MnuHilfe.Enabled = True

            Case "MnuHilfeStarten"
                Me.MnuHilfeStarten.Enabled = True

            Case "MnuOnlineHilfe"
                Me.MnuOnlineHilfe.Enabled = True

            Case "MnuInfo"
                Me.MnuInfo.Enabled = True

        End Select


    End Sub


#End Region


End Class
