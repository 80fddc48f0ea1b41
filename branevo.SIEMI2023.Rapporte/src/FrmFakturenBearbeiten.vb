' Loads the user's invoice printing options from the registry into the form's check boxes and
' radio buttons when the form opens, and writes them back when it closes. It also fills the
' language, project, invoice-number and template combos from the database and the file system.
' Load reads the options first, then sets the layout, then fills the combos in a fixed order:
' projects before invoice numbers, and invoice numbers before the stored template is reapplied.
' Choosing a project by hand refills the invoice numbers through PopulateFakNr. That call updates
' the form fields dblBetragEZ, dblBetragEZFW, intAdressenIdDB and bolReAdrSelChange, which the
' amount and address displays use.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common.ModuleConst
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores the saved options, or resets them to defaults. Then it fills every combo and
    ''' preselects an invoice number and a template.
    ''' </summary>
    Private Sub FrmFakturenBearbeiten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strVorlage As String = ""
        Dim reg As RegistryKey = Nothing

        'gleich zu Beginn alle festen Werte aus der Registry holen und in die Controls übertragen
        Dim mySoftware As String = gSoftware
        Dim myPfad As String = gPfadReg

        ' The handler stays in effect to the end of Load, so an error raised by any later
        ' statement also jumps to lblZuruecksetzen.
        On Error GoTo lblZuruecksetzen
        '------------- fix ab hier für MCF Projekte ----------------------------
        If Not FuncRegistry("CurrentUser", "FakturenBearbeiten", "mitKommentar", "SIEMI2023") Then
            mySoftware = gSoftwareVV
            myPfad = gPfadRegVV
        End If
        '---------------------------------------------------------------------
        If FuncRegistry("CurrentUser", "FakturenBearbeiten", "mitKommentar", mySoftware) Then
            ' The key is opened writable under whichever path was chosen above.
            reg = Registry.CurrentUser.OpenSubKey(myPfad & "FakturenBearbeiten", True)

            On Error GoTo lblZuruecksetzen

            ' Each flag counts as set only when it is stored as 1. Any other stored value leaves
            ' the box unchecked.
            If reg.GetValue("mitKommentar") = 1 Then
                Me.CbMitKommentar.Checked = True
            Else
                Me.CbMitKommentar.Checked = False
            End If

            If reg.GetValue("HonorarSpesen") = 1 Then
                Me.CbHonorarSpesen.Checked = True
            Else
                Me.CbHonorarSpesen.Checked = False
            End If

            If reg.GetValue("mitLstProTag") = 1 Then
                Me.CbMitLstProTag.Checked = True
            Else
                Me.CbMitLstProTag.Checked = False
            End If

            If reg.GetValue("MitNichtVerrLst") = 1 Then
                Me.CbMitNichtVerrLst.Checked = True
            Else
                Me.CbMitNichtVerrLst.Checked = False
            End If
            If reg.GetValue("ZuAbAusweisen") = 1 Then
                Me.CbZuAb.Checked = True
            Else
                Me.CbZuAb.Checked = False
            End If

            If reg.GetValue("ohneLst") = 1 Then
                Me.CbOhneLst.Checked = True
            Else
                Me.CbOhneLst.Checked = False
            End If

            If reg.GetValue("DruckReportDirekt") = 1 Then
                Me.CbDirektReport.Checked = True
            Else
                Me.CbDirektReport.Checked = False
            End If

            If reg.GetValue("Detail1") = 1 Then
                Me.CbDetail1.Checked = True
            Else
                Me.CbDetail1.Checked = False
            End If

            If reg.GetValue("DetailWord") = 1 Then
                Me.CbDetailWord.Checked = True
            Else
                Me.CbDetailWord.Checked = False
            End If

            If reg.GetValue("EZ") = 1 Then
                Me.CbEZ.Checked = True
            Else
                Me.CbEZ.Checked = False
            End If

            If reg.GetValue("EZdirektDrucken") = 1 Then
                Me.CbEZDirekt.Checked = True
            Else
                Me.CbEZDirekt.Checked = False
            End If

            If reg.GetValue("EZohne") = 1 Then
                Me.CbEZOhne.Checked = True
            Else
                Me.CbEZOhne.Checked = False
            End If

            ' A stored 1 selects report output. Anything else selects the Word radio button.
            If reg.GetValue("Rechnungsart") = 1 Then
                Me.URbReport.Checked = True
            Else
                Me.URbWord.Checked = True
            End If

            ' The replace option is never restored from the registry. It is switched on further
            ' down only when direct report printing is checked.
            Me.CbReplace.Checked = False

            ' The template name is kept in a local until PopulateVorlagen has filled the combo,
            ' because only then can it be matched.
            If Not IsNothing(reg.GetValue("Vorlage")) Then
                strVorlage = reg.GetValue("Vorlage")
            End If

            ' strDruckerEZ is a form field, so the printer chosen here stays available after Load
            ' and is saved again on closing.
            If Not IsNothing(reg.GetValue("DruckerEZ")) Then
                strDruckerEZ = reg.GetValue("DruckerEZ")
            End If
            reg.Close()
            reg = Nothing
        Else

' Two paths reach this label: a failed registry check, and the error jump. It closes the key if it
' was opened, clears all options, and makes Word output the default.
lblZuruecksetzen:
            If reg IsNot Nothing Then
                reg.Close()
                reg = Nothing
            End If
            Me.CbMitKommentar.Checked = False
            Me.CbHonorarSpesen.Checked = False
            Me.CbMitLstProTag.Checked = False
            Me.CbReplace.Checked = False
            Me.CbZuAb.Checked = False
            Me.CbMitNichtVerrLst.Checked = False
            Me.CbOhneLst.Checked = False
            Me.CbDetail1.Checked = False
            Me.CbDetailWord.Checked = False
            Me.CbEZ.Checked = False
            Me.CbEZDirekt.Checked = False
            Me.CbEZOhne.Checked = False
            Me.URbWord.Checked = True
            strVorlage = ""
            strDruckerEZ = ""
        End If
        ' The documents path must be read before PopulateVorlagen, which builds its search folder
        ' from gstrHauptPfad.
        gstrHauptPfad = LesenPfadDokumente()

        'Liste aller gemeldeten Drucker einfügen
        PopulateInstalledPrintersCombo()

        ' For one specific company name in gFirmaName, the fee-and-expenses option is always
        ' forced off, whatever was stored.
        If gFirmaName = "SIEMI Branevo AG" Then
            Me.CbHonorarSpesen.Checked = False
        End If

        Me.LbProjekt.Text = gProjektBezeichnungEZ
        Me.LblProjektNr.Text = gProjektBezeichnungEW & "-Nr."

        ' When project numbers are not in use, the number combo is hidden and moved to tab index
        ' 101, out of the normal tab order. The project label takes the highlight colour instead.
        If Not gProjektNrAktiv Then
            Me.CmbProjekteNummer.TabIndex = 101
            Me.LblProjektNr.Visible = False
            Me.CmbProjekteNummer.Visible = False
            Me.LbProjekt.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        Else
            Me.CmbProjekteNummer.TabIndex = 1
            Me.LblProjektNr.Visible = True
            Me.CmbProjekteNummer.Visible = True
            Me.LblProjektNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))
        End If

        AnzeigeAnpassen()

        ' Direct report printing implies replacing, so this check must come after the registry
        ' values are loaded.
        If Me.CbDirektReport.Checked Then
            Me.CbReplace.Checked = True
        End If

        Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

        'UneSprache-Combo füllen
        PopulateSprache()
        'ProjekteCode-Combo füllen
        PopulateProjekte()

        'die Projekteselection treibt Aktionen in den ComboboxenUneVonFak und UneVonFak, also zuerst füllen
        Me.CmbProjekteCode.SelectedIndex = -1
        ' Both project combos are cleared after PopulateProjekte selected the first row. If the
        ' code combo's text is empty, PopulateFakNr skips its project filter and lists invoices
        ' across all projects of gFirma.
        Me.CmbProjekteNummer.SelectedIndex = -1

        'Combo-Boxen für die FakturenNummern füllen
        PopulateFakNr()

        'falls aufruf von einer einzelnen Fakturaübersicht mit FakturenRechnungsnummer
        If gFakturenNummer > 0 Then
            ' When a single invoice number was passed in, both range ends are set to it. The Leave
            ' handlers are then called directly, because setting Value does not raise Leave.
            Me.UneVonFakNr.Focus()
            Me.UneVonFakNr.Value = gFakturenNummer
            Me.UneBisFakNr.Value = gFakturenNummer
            UneVonFakNr_Leave(sender, e)
            UneBisFakNr_Leave(sender, e)
        End If

        Me.UneAnzahl.Value = 1
        Me.dblBetragEZ = 0

        '--- Vorlagen Combo einlesen -----
        PopulateVorlagen()

        'in der Registry abgespeicherte Vorlage holen und setzen
        If strVorlage.Trim.Length > 0 Then

            ' Matches the stored name against each item's DataValue. The loop stops at the first
            ' hit.
            For i As Short = 0 To Me.UneVorlage.Items.Count - 1
                If Me.UneVorlage.Items(i).DataValue = (strVorlage.Trim) Then
                    Me.UneVorlage.SelectedIndex = i
                    Exit For
                End If
            Next
            ' If the stored name is no longer present, the first entry is used. PopulateVorlagen
            ' always appends an empty item, so the list has at least one entry.
            If Me.UneVorlage.SelectedIndex < 0 And Me.UneVorlage.Items.Count > 0 Then
                Me.UneVorlage.SelectedIndex = 0
            End If
        Else
            If Me.UneVorlage.Items.Count > 0 Then
                'mind. ein Item in der LIste, also die erste Vorlage aufgreifen
                Me.UneVorlage.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes every option back as 1 or 0 under the same value names that Load reads. The replace
    ''' option is not saved, and Load clears it on every start.
    ''' </summary>
    Private Sub FrmFakturenBearbeiten_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim reg As RegistryKey
        ' The key is always opened under gPfadReg, the standard path, even if Load read the
        ' options from the VV path.
        reg = Registry.CurrentUser.OpenSubKey(gPfadReg & "FakturenBearbeiten", True)
        If Me.CbMitKommentar.Checked Then
            reg.SetValue("mitKommentar", 1)
        Else
            reg.SetValue("mitKommentar", 0)
        End If

        If Me.CbHonorarSpesen.Checked Then
            reg.SetValue("HonorarSpesen", 1)
        Else
            reg.SetValue("HonorarSpesen", 0)
        End If

        If Me.CbMitLstProTag.Checked Then
            reg.SetValue("mitLstProTag", 1)
        Else
            reg.SetValue("mitLstProTag", 0)
        End If
        If Me.CbZuAb.Checked Then
            reg.SetValue("ZuAbAusweisen", 1)
        Else
            reg.SetValue("ZuAbAusweisen", 0)
        End If

        If Me.CbOhneLst.Checked Then
            reg.SetValue("ohneLst", 1)
        Else
            reg.SetValue("ohneLst", 0)
        End If

        If Me.CbMitNichtVerrLst.Checked Then
            reg.SetValue("MitNichtVerrLst", 1)
        Else
            reg.SetValue("MitNichtVerrLst", 0)
        End If

        If Me.CbDirektReport.Checked Then
            reg.SetValue("DruckReportDirekt", 1)
        Else
            reg.SetValue("DruckReportDirekt", 0)
        End If

        If Me.CbDetail1.Checked Then
            reg.SetValue("Detail1", 1)
        Else
            reg.SetValue("Detail1", 0)
        End If

        If Me.CbDetailWord.Checked Then
            reg.SetValue("DetailWord", 1)
        Else
            reg.SetValue("DetailWord", 0)
        End If
        If Me.CbEZ.Checked Then
            reg.SetValue("EZ", 1)
        Else
            reg.SetValue("EZ", 0)
        End If
        If Me.CbEZDirekt.Checked Then
            reg.SetValue("EZdirektDrucken", 1)
        Else
            reg.SetValue("EZdirektDrucken", 0)
        End If
        If Me.CbEZOhne.Checked Then
            reg.SetValue("EZohne", 1)
        Else
            reg.SetValue("EZohne", 0)
        End If
        If Me.URbReport.Checked Then
            reg.SetValue("Rechnungsart", 1)
        Else
            reg.SetValue("Rechnungsart", 0)
        End If

        ' The trimmed combo text is saved. On the next start, Load compares it against each item's
        ' DataValue.
        reg.SetValue("Vorlage", Me.UneVorlage.Text.Trim)
        reg.SetValue("DruckerEZ", strDruckerEZ)
        reg.Close()
    End Sub
    ''' <summary>
    ''' Fills the dataset for the current company and binds it to both project combos.
    ''' </summary>
    Private Sub PopulateProjekte()
        Dim strSQL As String
        Try
            strSQL = "SELECT ProjekteCode, ProjekteNummer, ProjekteId, FirmaId FROM mProjekte WHERE"
            strSQL = strSQL & " FirmaId= " & gFirma

            If Me.SqlConnection1.State = ConnectionState.Closed Then
                Me.SqlConnection1.ConnectionString = myConnectionString
                Me.SqlConnection1.Open()
            End If

            Me.SqlDataAdapter1.SelectCommand.CommandText = strSQL
            Me.SqlDataAdapter1.SelectCommand.Connection = Me.SqlConnection1
            ' This reader is left unread. The adapter's Fill below runs its own query.
            Me.SqlDataAdapter1.SelectCommand.ExecuteReader()

            Me.DsProjekte1.Clear()

            ' Fill opens a closed connection itself and closes it again, so the connection ends up
            ' closed after loading.
            Me.SqlDataAdapter1.SelectCommand.Connection.Close()
            Me.SqlDataAdapter1.Fill(Me.DsProjekte1)

            ' Both combos are bound to the same dataset, so equal indexes mean the same project.
            ' The code combo's selection handler relies on this when it copies SelectedIndex
            ' across.
            Me.CmbProjekteCode.DataSource = Me.DsProjekte1
            Me.CmbProjekteNummer.DataSource = Me.DsProjekte1
            If Me.CmbProjekteCode.Items.Count > 0 Then
                Me.CmbProjekteCode.SelectedIndex = 0    'die erste Position wählen
                Me.CmbProjekteNummer.SelectedIndex = 0    'die erste Position wählen
            End If
        Catch selExcp As SqlException
            MsgBox("Fehler beim Einlesen der Projekte: " & selExcp.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
        End Try
    End Sub
    ''' <summary>
    ''' Refills both invoice-number combos from a two-step query and selects the newest invoice. It
    ''' then updates the project label, comment, shipping method, amounts, currency, attachments and
    ''' billing address for that invoice.
    ''' </summary>
    Private Sub PopulateFakNr()

        'Combobox mit leeren Einträgen starten
        Me.UneVonFakNr.Items.Clear()
        Me.UneVonFakNr.Text = ""
        Me.UneVonFakNr.Items.Add("")

        Me.UneBisFakNr.Items.Clear()
        Me.UneBisFakNr.Text = ""
        Me.UneBisFakNr.Items.Add("")

        Dim strSQL As String
        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand
        Dim mySqlCommand2 As New SqlCommand
        Dim myDataReader As SqlDataReader
        Dim intProjektId As Integer
        Dim intFakNr As Integer

        'zuerst die erste gefundene Projekte ID ermitteln
        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL = strSQL & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSQL = strSQL & " mProjekte.FirmaId=" & gFirma

        If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
            ' The project code goes in as a parameter. The company id is concatenated into the
            ' text.
            strSQL = strSQL & " AND mProjekte.ProjekteCode = @ProjekteCode"
            mySqlCommand.Parameters.AddWithValue("@ProjekteCode", Me.CmbProjekteCode.Text)
        End If

        'die grösste FakNr ist die letzte, da die PHP Scripts alle auf die höchste Nummer abstellen
        strSQL = strSQL & " order by FakturenNummer DESC "

        ' Both commands share this connection, which is opened outside the Try blocks.
        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = strSQL
            myDataReader = mySqlCommand.ExecuteReader()

            ' Because the query sorts descending, the first row with a non-null project id belongs
            ' to the highest invoice number. Reading stops there.
            While myDataReader.Read()
                If Not myDataReader.IsDBNull(2) Then
                    intProjektId = myDataReader.GetInt32(2)
                    Exit While
                End If
            End While
            ' The reader must be closed before the second command runs on the same connection.
            myDataReader.Close()
        Catch mySqlExcp As SqlException
            MsgBox(mySqlExcp.Message)
        End Try

        strSQL = "SELECT distinct(mRechnung.FakturenNummer), mProjekte.ProjekteNummer, mProjekte.ProjekteId "
        strSQL = strSQL & " FROM mProjekte INNER JOIN mRechnung ON mProjekte.ProjekteId = mRechnung.ProjekteId Where "
        strSQL = strSQL & " mProjekte.FirmaId=" & gFirma

        If Me.CmbProjekteCode.Text.Trim.Length > 0 Then
            ' The second query filters by the id found above, not by the code. If a code is
            ' selected but has no invoices, intProjektId stays 0 and the second query returns no
            ' rows.
            strSQL = strSQL & " AND mProjekte.ProjekteId = " & intProjektId
        End If

        strSQL = strSQL & " order by mRechnung.FakturenNummer DESC "

        Try
            mySqlCommand2.Connection = mySqlConnection
            mySqlCommand2.CommandText = strSQL
            myDataReader = mySqlCommand2.ExecuteReader()

            ' Rows come highest number first. For example, invoices 105, 103 and 101 give the
            ' items "", "105", "103", "101".
            While myDataReader.Read()
                If Not myDataReader.IsDBNull(0) Then
                    Me.UneVonFakNr.Items.Add(CStr(myDataReader.GetInt32(0)))
                    Me.UneBisFakNr.Items.Add(CStr(myDataReader.GetInt32(0)))
                End If
            End While
            myDataReader.Close()
        Catch mySqlExcp As SqlException
            MsgBox(mySqlExcp.Message)
        End Try

        mySqlConnection.Close()

        ' Index 1 selects the highest invoice number, 105 in the example above.
        If Me.UneVonFakNr.Items.Count > 1 Then
            Me.UneVonFakNr.SelectedIndex = 1
        End If
        If Me.UneBisFakNr.Items.Count > 1 Then
            Me.UneBisFakNr.SelectedIndex = 1
        End If

        ' The labels are filled only when a project id was found. Without one they are cleared,
        ' and the shipping method falls back to "Post".
        If intProjektId > 0 Then
            Me.LblProjekt.Text = ProjekteCodeLesenVonId(intProjektId)

            'Kommentar und Versandart zuordnen
            If IsNumeric(Me.UneVonFakNr.Value) Then
                Me.LblProjektKomm.Text = LesenKommentarZuFakNr(Me.UneVonFakNr.Value)
            Else
                Me.LblProjektKomm.Text = ""
            End If
            Me.LblVersandart.Text = LesenProjektVersandart(intProjektId)
        Else
            Me.LblProjekt.Text = ""
            Me.LblProjektKomm.Text = ""
            Me.LblVersandart.Text = "Post"
        End If

        ' More than one item means at least one real invoice number sits behind the empty entry.
        If Me.UneVonFakNr.Items.Count > 1 Then
            Try
                intFakNr = CInt(Me.UneVonFakNr.Text)
                'Betrag EZ des ersten Zahlenden bei einer Sammelfaktura
                Me.dblBetragEZ = FakturenBetragLesen(intFakNr)

                'Betrag EZ in FW des ersten Zahlenden bei einer Sammelfaktura in FW
                Me.dblBetragEZFW = FakturenBetragFWLesen(intFakNr)
                Dim strWaehrung As String
                ' A non-zero foreign-currency amount switches the labels to the invoice's own
                ' currency. Otherwise the lead currency is shown.
                If Math.Abs(Me.dblBetragEZFW) > 0 Then
                    strWaehrung = WaehrungFakturaLesen(Me.UneVonFakNr.Text)
                Else
                    strWaehrung = gLeitWaehrung
                End If

                Me.LblEZaCHF.Text = "à " & strWaehrung
                Me.LbEZ99.Text = "letzter Betrag " & strWaehrung

                'Anhänge einlesen
                AnzeigeAnhang(intFakNr)

            Catch myDataExcp As DataException
                ' On a DataException the invoice number is reset to 0, so the address and split
                ' steps below are skipped.
                intFakNr = 0
            End Try
        Else
            intFakNr = 0
            Me.dblBetragEZ = 0
            dblBetragEZFW = 0
        End If

        'Einzugszahlscheine nur anzeigen, wenn autom. Sammelrechnung
        bolReAdrSelChange = False
        If intFakNr > 0 Then
            'Adresse anzeigen
            ReAdresseAktualisieren(intFakNr)

            ' An address id of 0 or less is shown as "offen".
            intAdressenIdDB = LesenFakturenAdressenIdDB(intFakNr)
            If intAdressenIdDB > 0 Then
                Me.LblAdresseAktuell.Text = AdressenLesen(intAdressenIdDB, False, False, True, True)
            Else
                Me.LblAdresseAktuell.Text = "offen"
            End If
            bolReAdrSelChange = True

            'Betrag in EZ CHF 
            If Math.Abs(Me.dblBetragEZFW) > 0 Then
                'wenn grosser Betrag in FW - aufteilung in CHF Beträge
                BerechnenAufteilungEZ(dblBetragEZFW)
            Else
                'sonst SUmme in CHF aufteilen basierend auf die Rapporte
                BerechnenAufteilungEZ(dblBetragEZ)
            End If

        Else
            Me.UneVonFakNr.Text = ""
            Me.LblAdresseAktuell.Text = ""
        End If

        ' Email sending is enabled for every shipping method except "Post".
        If Me.LblVersandart.Text = "Post" Then
            Me.BtnEmail.Enabled = False
        Else
            Me.BtnEmail.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Lists each language whose Status is NULL or "0". Rows with any other status are skipped, and
    ''' so are rows with a NULL name.
    ''' </summary>
    Private Sub PopulateSprache()
        'ein neues Formular öffnen und entsprechende Werte zurückgeben
        Me.UneSprache.Items.Clear()

        Dim strSQL As String
        Dim mySqlConnection As New SqlConnection
        Dim mySqlCommand As New SqlCommand
        Dim myDataReader As SqlDataReader

        strSQL = "SELECT SpracheName,Status from mSprache"

        mySqlConnection.ConnectionString = myConnectionString
        mySqlConnection.Open()
        Try
            mySqlCommand.Connection = mySqlConnection
            mySqlCommand.CommandText = strSQL
            myDataReader = mySqlCommand.ExecuteReader()

            While myDataReader.Read()
                If Not myDataReader.IsDBNull(0) Then
                    'fix zugeordnete Sprache überspringen
                    If Not myDataReader.IsDBNull(1) Then
                        ' GetString requires the Status column to hold text. A numeric column
                        ' would throw here.
                        If myDataReader.GetString(1) = "0" Then
                            Me.UneSprache.Items.Add(myDataReader.GetString(0))
                        End If
                    Else
                        Me.UneSprache.Items.Add(myDataReader.GetString(0))
                    End If
                End If
            End While
            myDataReader.Close()

        Catch mySqlExcp As SqlException
            MsgBox(mySqlExcp.Message)
        End Try

        mySqlConnection.Close()

    End Sub
    ''' <summary>
    ''' Lists the template .ini files by file name only. An empty entry is always added at the end.
    ''' </summary>
    Private Sub PopulateVorlagen()
        Dim arrFilePaths() As String
        Dim strSearchPath As String
        Dim i As Integer

        'combo leeren
        Me.UneVorlage.Items.Clear()
        ' The folder box always shows the documents path, even when the templates are taken from
        ' the installation folder.
        Me.TxtOrdner.Text = gstrHauptPfad

        'hole Vorlagen aus Dokumente
        strSearchPath = gstrHauptPfad & "Vorlagen\"

        'wenn dort kein SIEMI.DOCX vorhanden ist installationspfad verwenden, nicht registy, weil nur einmal verwendet
        If Not File.Exists(strSearchPath & "SIEMI.DOCX") Then
            strSearchPath = gPfadAnwendung & "Vorlagen\"
        End If

        If Directory.Exists(strSearchPath) Then
            arrFilePaths = Directory.GetFiles(strSearchPath)

            For i = LBound(arrFilePaths) To UBound(arrFilePaths)
                ' The extension is lower-cased first, so ".INI" files are listed as well.
                If LCase(Path.GetExtension(arrFilePaths(i))) = ".ini" Then
                    Me.UneVorlage.Items.Add(Path.GetFileName(arrFilePaths(i)))
                End If
            Next
        End If

        Me.UneVorlage.Items.Add("")

    End Sub
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the refill only when the combo has focus, that is on a user choice. Programmatic index
    ''' changes in Load and PopulateProjekte therefore do not trigger it.
    ''' </summary>
    Private Sub UneProjekteCode_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProjekteCode.SelectionChanged
        'die komplette SelectionChanged Prozedur nur bei manueller Auswahl fahren
        If Me.CmbProjekteCode.Focused Then
            SetProjekteNummerItem()
            ' Both combos share one data source, so copying the index selects the same project in
            ' the number combo.
            Me.CmbProjekteNummer.SelectedIndex = Me.CmbProjekteCode.SelectedIndex
            PopulateFakNr()
            VonProjektAnzeigen()
            BisProjektAnzeigen()
        End If
    End Sub
    ''' <summary>
    ''' Same focus guard as the code combo. The matching code item is set before the invoice numbers
    ''' are refilled.
    ''' </summary>
    Private Sub CmbProjekteNummer_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbProjekteNummer.SelectionChanged
        'die komplette SelectionChanged Prozedur nur bei manueller Auswahl fahren
        If Me.CmbProjekteNummer.Focused Then
            SetProjekteCodeItem()
            PopulateFakNr()
            VonProjektAnzeigen()
            BisProjektAnzeigen()
        End If
    End Sub
End Class
