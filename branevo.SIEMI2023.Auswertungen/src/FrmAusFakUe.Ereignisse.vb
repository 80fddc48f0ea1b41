' Event handlers and helpers for a form where the user picks criteria: a date field, from/to
' project ranges and a range of FakturenNummer values from mRechnung. The masked date fields
' select their day, month or year part on click and while typing. The shared field intLastField
' holds the tab index of the control last left, so a click only snaps the selection when the field
' is first entered. The paired project combos, one set by code and one by number, are kept in step
' by matching DataValue. Every change to the number range reloads both number combos through
' PopulateFakturen, and SetVonDatum derives the earliest date of an unsettled entry.
Imports branevo.SIEMI2023.Common
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ApplicationServices
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.DataRowExtensions
Imports Infragistics.Win

Partial Public Class FrmAusFakUe
    Inherits System.Windows.Forms.Form

#Region "Vom Designer verwaltete Windows Form Variablen"

#End Region

#Region "Usersteuerung"

    'Verhindert das Neustellen der MaskedEdit-Controls nach Mausklick

#End Region

#Region "MaskedEdit Controls"

#Region "DtpStichDatum"

    '11.06.10 Neudefinition des Eventhandlers mit HandlesClause
    Private Sub DtpBisDat_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick

        ' The segment is snapped only if this field was not the last one recorded in intLastField.
        ' Setting intLastField afterwards means later clicks inside the field leave the caret
        ' where the user put it.
        If intLastField <> DtpBisDat.TabIndex Then
            ' The positions assume a dd.mm.yyyy text: characters 0–1 are the day, 3–4 the month
            ' and 6–9 the year. For example, a click at position 4 selects the month, from
            ' position 3 with length 2.
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                ' Any position from 5 on selects the four-digit year starting at 6.
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If

    End Sub

#End Region

#Region "DtpStichDatum"

    '11.06.10 Anpassung der Deklaration
    Private Sub DtpStichDatum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpStichDatum.Enter
        'Positioniert den Kusor an den Anfang
        DtpStichDatum.SelectionStart = 0
        ' Selecting two characters from 0 highlights the day, so typing overwrites it.
        DtpStichDatum.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' An invalid value is replaced by today, and focus is pulled back with a beep. The tab index
    ''' is still recorded afterwards, so the next click inside this field does not snap the
    ''' selection.
    ''' </summary>
    Private Sub DtpStichDatum_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpStichDatum.Leave

        'Verhindert ein sporadisches Wechseln des Feldtabs 
        If IsDate(DtpStichDatum.Value) = False Then
            DtpStichDatum.Value = Today
            DtpStichDatum.Focus()
            Beep()
        End If
        ' sender is used late bound, so this relies on the runtime to resolve TabIndex.
        intLastField = sender.tabindex

    End Sub

    '11.06.10 Ursprüngliche Prozedur aus VB6 ersetzt
    Private Sub DtpStichDatum_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpStichDatum.KeyUp

        'Je nach Tastendruck zugehörigen Bereich selektieren
        If e.KeyCode = Keys.Left Then
            ' Pressing Left at the very start wraps around to the year segment.
            If DtpStichDatum.SelectionStart = 0 Then
                DtpStichDatum.SelectionStart = 6
                DtpStichDatum.SelectionLength = 10
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Right Then
            ' Pressing Right at the end (position 10) wraps back to the day. At positions 3 and 6
            ' only the length is widened to cover the month or the year.
            If DtpStichDatum.SelectionStart = 10 Then
                DtpStichDatum.SelectionStart = 0
                DtpStichDatum.SelectionLength = 2
                Exit Sub
            ElseIf DtpStichDatum.SelectionStart = 3 Then
                DtpStichDatum.SelectionLength = 2
                Exit Sub
            ElseIf DtpStichDatum.SelectionStart = 6 Then
                DtpStichDatum.SelectionLength = 4
                Exit Sub
            End If
        Else
            'Navigation mit Tastatur
            If DtpStichDatum.SelectionStart = 0 Then
                DtpStichDatum.SelectionLength = 2
                Exit Sub
            ElseIf DtpStichDatum.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpStichDatum.Text, 1, 1)) Then
                    DtpStichDatum.SelectionStart = 3
                    DtpStichDatum.SelectionLength = 2
                    Exit Sub
                End If
            ElseIf DtpStichDatum.SelectionStart = 3 Then
                DtpStichDatum.SelectionLength = 2
                Exit Sub
            ElseIf DtpStichDatum.SelectionStart = 5 Then
                If IsNumeric(Mid(DtpStichDatum.Text, 4, 1)) Then
                    DtpStichDatum.SelectionStart = 6
                    DtpStichDatum.SelectionLength = 4
                    Exit Sub
                End If
            ElseIf DtpStichDatum.SelectionStart = 6 Then
                DtpStichDatum.SelectionStart = 6
                DtpStichDatum.SelectionLength = 4
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' This uses the same click snapping as DtpBisDat, driven by the same intLastField check.
    ''' </summary>
    Private Sub DtpStichDatum_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DtpStichDatum.MouseClick

        If intLastField <> DtpStichDatum.TabIndex Then
            If DtpStichDatum.SelectionStart = 0 Or DtpStichDatum.SelectionStart = 1 Or DtpStichDatum.SelectionStart = 2 Then
                DtpStichDatum.SelectionStart = 0
                DtpStichDatum.SelectionLength = 2
            ElseIf DtpStichDatum.SelectionStart = 2 Or DtpStichDatum.SelectionStart = 3 Or DtpStichDatum.SelectionStart = 4 Then
                DtpStichDatum.SelectionStart = 3
                DtpStichDatum.SelectionLength = 2
            ElseIf DtpStichDatum.SelectionStart >= 5 Then
                DtpStichDatum.SelectionStart = 6
                DtpStichDatum.SelectionLength = 4
            End If
            intLastField = DtpStichDatum.TabIndex
        End If

    End Sub

#End Region

#End Region

#Region "Usersteuerung"

    ''' <summary>
    ''' Selecting the whole text on entering edit mode lets typing replace the current entry. The
    ''' handler works only because sender is late bound and each of these combos exposes
    ''' SelectionStart and Text.
    ''' </summary>
    Private Sub On_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CmbVonProNr.AfterEnterEditMode, _
       CmbBisProNr.AfterEnterEditMode, _
       CmbVonPro.AfterEnterEditMode, CmbBisPro.AfterEnterEditMode, _
       CmbAbteilung.AfterEnterEditMode, ComboInstalledPrinters.AfterEnterEditMode, _
       CmbBanken.AfterEnterEditMode
        sender.SelectionStart = 0
        sender.SelectionLength = sender.Text.Length
    End Sub

    ''' <summary>
    ''' The Focused check limits syncing to changes the user makes. Changes set from code, such as
    ''' those in the Set… helpers, do not cascade back. After syncing, the to-combos take the
    ''' from-combos' indexes, which points at the same project only if the von and bis lists hold
    ''' their items in the same order.
    ''' </summary>
    Private Sub CmbVonPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonPro.SelectionChanged

        If CmbVonPro.Focused = True Then
            SetVonProjekteNummerItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If

    End Sub

    Private Sub CmbVonProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonProNr.SelectionChanged

        If CmbVonProNr.Focused = True Then
            SetVonProjekteCodeItem()
            CmbBisPro.SelectedIndex = CmbVonPro.SelectedIndex
            CmbBisProNr.SelectedIndex = CmbVonProNr.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Changing the upper bound only syncs its partner combo and leaves the lower bound untouched.
    ''' </summary>
    Private Sub CmbBisPro_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisPro.SelectionChanged

        If CmbBisPro.Focused = True Then
            SetBisProjekteNummerItem()
        End If

    End Sub

    Private Sub CmbBisProNr_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBisProNr.SelectionChanged

        If CmbBisProNr.Focused = True Then
            SetbisProjekteCodeItem()
        End If

    End Sub


    ''' <summary>
    ''' Recording the tab index of the control being left is what the MouseClick handlers compare
    ''' against to detect a fresh entry.
    ''' </summary>
    Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles GroupBox2.Leave, CbKomm.Leave, CbNurProNr.Leave, GbSort.Leave, _
       CbohneSpZa.Leave, _
                CbDirekt.Leave, CbGruProjekte.Leave, UneVonBetrag.Leave, UneBisBetrag.Leave

        intLastField = sender.tabindex

    End Sub

    ''' <summary>
    ''' A change to either bound reloads both number combos, so the lists always match the current
    ''' range.
    ''' </summary>
    Private Sub UneFakNrKreisBis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneFakNrKreisBis.ValueChanged, UneFakNrKreisVon.ValueChanged
        PopulateFakturen()
    End Sub

    ''' <summary>
    ''' A value of 0 means no bound in PopulateFakturen. The explicit reload covers the case where
    ''' both values were already 0 and no ValueChanged event fires.
    ''' </summary>
    Private Sub BtnAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlle.Click

        Cursor.Current = Cursors.AppStarting
        UneFakNrKreisVon.Value = 0
        UneFakNrKreisBis.Value = 0

        PopulateFakturen()

    End Sub

    ''' <summary>
    ''' On close, the IFormAction found through GetMIDParent is asked to update its window display
    ''' for this form's title. Only NotImplementedException is caught and shown.
    ''' </summary>
    Private Sub FrmAusFakUe_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, MsgBoxStyle.Information, "SIEMI")
        End Try


    End Sub

    ''' <summary>
    ''' The dialog returns strSQLText as "from-to". For example, "1000-1999" sets the bounds to 1000
    ''' and 1999. A non-numeric part leaves its bound at 0, meaning open, and text that does not
    ''' split into exactly two parts leaves both bounds at 0.
    ''' </summary>
    Private Sub BtnWahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWahl.Click

        Dim strSQLAdrNrTmp() As String

        Cursor.Current = Cursors.AppStarting
        Dim goon As New FrmAdressenWahlSQLSuchen
        goon.Text = "Nummernkreise"

        goon.strFenster = Me.Name
        goon.Refresh()

        Cursor.Current = Cursors.Default
        If goon.ShowDialog(Me) = DialogResult.OK Then
            UneFakNrKreisVon.Value = 0
            UneFakNrKreisBis.Value = 0

            strSQLAdrNrTmp = Split(goon.strSQLText, "-")
            If strSQLAdrNrTmp.Length = 2 Then
                If IsNumeric(strSQLAdrNrTmp(0)) Then
                    UneFakNrKreisVon.Value = CInt(strSQLAdrNrTmp(0))
                End If

                If IsNumeric(strSQLAdrNrTmp(1)) Then
                    UneFakNrKreisBis.Value = CInt(strSQLAdrNrTmp(1))
                End If
            End If
        End If

        ' The list is reloaded even when the dialog is cancelled, in which case the bounds keep
        ' their earlier values.
        PopulateFakturen()

        ' A form shown with ShowDialog is not disposed on close, so it is disposed here
        ' explicitly.
        goon.Dispose()

    End Sub

    ''' <summary>
    ''' Clicking the label switches sorting to project code: the label gets the highlight colour and
    ''' the number label is reset. Color.FromArgb takes alpha, red, green and blue in that order
    ''' from myArrColorMarkierung3. The block acts only while the label still has the default
    ''' colour, so a repeated click does nothing.
    ''' </summary>
    Private Sub LblVonPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonPro.Click
        If LblVonPro.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            LblVonPro.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))

            LblVonProNr.ForeColor = SystemColors.ControlText

            ' The tab indexes 103 and 104 move the number combos far back in tab order. The
            ' number-sort handler sets them to 3 and 4 instead.
            CmbVonProNr.TabIndex = 103
            CmbBisProNr.TabIndex = 104

            strSortPro = "pro"
        End If
    End Sub
    ''' <summary>
    ''' This mirrors LblVonPro_Click: it selects sorting by number, highlights this label and gives
    ''' the number combos the low tab indexes 3 and 4.
    ''' </summary>
    Private Sub LblVonProNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblVonProNr.Click
        If LblVonProNr.ForeColor.ToArgb = System.Drawing.SystemColors.ControlText.ToArgb Then
            LblVonProNr.ForeColor = Color.FromArgb(myArrColorMarkierung3(0), myArrColorMarkierung3(1), myArrColorMarkierung3(2), myArrColorMarkierung3(3))

            LblVonPro.ForeColor = SystemColors.ControlText

            CmbVonProNr.TabIndex = 3
            CmbBisProNr.TabIndex = 4

            strSortPro = "pronr"
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button that is unchecked and the one that is checked, so
    ''' AnzeigeAnpassen runs twice per switch.
    ''' </summary>
    Private Sub Rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbFaellig.CheckedChanged, RbAlle.CheckedChanged, RbBezahlt.CheckedChanged, RbOffen.CheckedChanged, RbVereinnahmt.CheckedChanged, RbVereinbart.CheckedChanged
        AnzeigeAnpassen()
    End Sub

#End Region

#Region "Subrotuinen"

    ''' <summary>
    ''' Linear search for the item in CmbVonPro whose DataValue equals the one selected in
    ''' CmbVonProNr. A match must exist, otherwise the index runs past the end of Items. With no
    ''' selection, focus returns to the number combo and nothing changes.
    ''' </summary>
    Private Sub SetVonProjekteCodeItem()

        Dim intZaehler As Integer
        Dim intci_DataValue As Integer

        '03.05.10 Richstellen der Fehlermeldung
        If IsNothing(CmbVonProNr.SelectedItem) = False Then

            ' DataValue is converted implicitly to Integer, so both lists must carry numeric keys.
            intci_DataValue = CmbVonProNr.SelectedItem.DataValue
            intZaehler = 0
            Do While CmbVonPro.Items(intZaehler).DataValue <> intci_DataValue
                intZaehler = intZaehler + 1
            Loop

            CmbVonPro.SelectedItem = CmbVonPro.Items(intZaehler)
        Else
            CmbVonProNr.Focus()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' This mirrors SetVonProjekteCodeItem in the other direction: the code combo's DataValue picks
    ''' the item in the number combo.
    ''' </summary>
    Private Sub SetVonProjekteNummerItem()

        Dim intZaehler As Integer
        Dim intci_DataValue As Integer

        '03.05.10 Richstellen der Fehlermeldung
        If Not IsNothing(CmbVonPro.SelectedItem) Then
            intci_DataValue = CmbVonPro.SelectedItem.DataValue
            intZaehler = 0
            Do While CmbVonProNr.Items(intZaehler).DataValue <> intci_DataValue
                intZaehler = intZaehler + 1
            Loop
            CmbVonProNr.SelectedItem = CmbVonProNr.Items(intZaehler)
        Else
            CmbVonPro.Focus()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' The same DataValue match as the helpers above, applied from CmbBisProNr to CmbBisPro.
    ''' </summary>
    Private Sub SetbisProjekteCodeItem()

        Dim intZaehler As Integer
        Dim intci_DataValue As Integer

        '03.05.10 Richstellen der Fehlermeldung
        If Not IsNothing(CmbBisProNr.SelectedItem) Then
            intci_DataValue = CmbBisProNr.SelectedItem.DataValue
            intZaehler = 0
            Do While CmbBisPro.Items(intZaehler).DataValue <> intci_DataValue
                intZaehler = intZaehler + 1
            Loop

            CmbBisPro.SelectedItem = CmbBisPro.Items(intZaehler)
        Else
            CmbBisProNr.Focus()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' The same DataValue match, applied from CmbBisPro to CmbBisProNr.
    ''' </summary>
    Private Sub SetBisProjekteNummerItem()

        Dim intZaehler As Integer
        Dim intci_DataValue As Integer

        '03.05.10 Richstellen der Fehlermeldung
        If Not IsNothing(CmbBisPro.SelectedItem) Then
            intci_DataValue = CmbBisPro.SelectedItem.DataValue
            intZaehler = 0
            Do While CmbBisProNr.Items(intZaehler).DataValue <> intci_DataValue
                intZaehler = intZaehler + 1
            Loop

            CmbBisProNr.SelectedItem = CmbBisProNr.Items(intZaehler)
        Else
            CmbBisPro.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns the earliest FakturenDatum among entries whose balance is still open. It starts from
    ''' gBeginnGeschaeftsJahr, so the result is never later than that date. The query returns one
    ''' row per mRechnung row of the company, each carrying the subtotals of its FakturenNummer, so
    ''' a number repeats, which does not change the minimum.
    ''' </summary>
    Private Function SetVonDatum() As Date

        Dim dtStichDatum As Date
        Dim ri_FakturenDatum As DateTime
        Dim currSaldo As Double

        dtStichDatum = gBeginnGeschaeftsJahr

        Dim sqlQuery As String

        sqlQuery = "SELECT A.FakturenNummer, A.FakturenDatum, "
        sqlQuery += "(select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt in ('1','2') ) as Bill,  "
        sqlQuery += "(select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '3' and FakturenBetrag < 0) as Abzuege,  "
        sqlQuery += "(select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenBetrag > 0 and FakturenArt ='3') as Zahlungen,  "
        sqlQuery += "(select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and (FakturenArt = '4' or FakturenArt = '5')) as Zuschlaege, "
        sqlQuery += "(select sum(Fakturenbetrag) From mRechnung where FakturenNummer = A.FakturenNummer and FakturenArt = '6') as Gutschriften "
        sqlQuery += "From mRechnung as A "
        sqlQuery += "Inner Join mProjekte on A.ProjekteId = mProjekte.ProjekteId Where FirmaId = @FirmaId "

        Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader = Nothing

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlQuery
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            myReader = myCommand.ExecuteReader()
            Do While myReader.Read

                currSaldo = 0.0
                ' The balance is Bill (types 1, 2) plus Abzuege (negative type 3) minus Zahlungen
                ' (positive type 3) plus Gutschriften (type 6). Example: 1000 + (-50) - 900 = 50,
                ' which is above 0.01 and so counts as open.
                If myReader.IsDBNull(2) = False Then currSaldo += myReader.GetValue(2)
                If myReader.IsDBNull(3) = False Then currSaldo += myReader.GetValue(3)
                If myReader.IsDBNull(4) = False Then currSaldo -= myReader.GetValue(4)
                If myReader.IsDBNull(6) = False Then currSaldo += myReader.GetValue(6)
                'Falls die Faktur nicht beglichen wurde
                If currSaldo > 0.01 Then
                    ' The 0.01 threshold ignores rounding remainders. A missing date counts as
                    ' today, so it can only lower the result if today is earlier than the current
                    ' minimum.
                    If myReader.IsDBNull(1) Then
                        ri_FakturenDatum = Today
                    Else
                        ri_FakturenDatum = myReader.GetDateTime(1)
                    End If
                    If ri_FakturenDatum < dtStichDatum Then
                        dtStichDatum = ri_FakturenDatum
                    End If
                End If
            Loop
            myReader.Close()
        Catch ex As DataException
            MsgBox("Fehler beim Einlesen der ältesten Leistung! " + ex.Message)
        Finally
            ' Closing in Finally also covers exceptions during reading. Closing an already closed
            ' SqlDataReader has no effect.
            If myReader IsNot Nothing Then myReader.Close()
            myCommand.Dispose()
            myConnection.Close()
        End Try

        Return dtStichDatum

    End Function

    ''' <summary>
    ''' Clears both FakturenNummer combos, reads the distinct numbers for gFirma within the current
    ''' bounds in ascending order, and fills both combos with the same list.
    ''' </summary>
    Sub PopulateFakturen()
        '02.07.14 Für den Fakturennummernkreis gelten nun auch die Nummernkreise

        Dim myConnection As New SqlConnection
        Dim myCommand As New SqlCommand()

        CmbVonFakNr.Items.Clear()
        CmbBisFakNr.Items.Clear()
        CmbVonFakNr.Text = ""
        CmbBisFakNr.Text = ""

        myConnection.ConnectionString = myConnectionString
        myConnection.Open()

        ' sqlString is not a local here, so its value stays after the call.
        sqlString = "SELECT DISTINCT FakturenNummer from mRechnung "
        sqlString &= "Inner Join mProjekte on mRechnung.ProjekteId = mProjekte.ProjekteId"
        sqlString &= " Where FirmaId = @FirmaId "
        If UneFakNrKreisVon.Value > 0 Then
            ' The parenthesis opened here or in the else branch is closed in the ORDER BY part.
            ' Example: from 0 and to 500 yields "And (FakturenNummer >= 0 And FakturenNummer <=
            ' @FakturenNummerBis )".
            sqlString &= " And (FakturenNummer >= @FakturenNummerVon "
        Else
            sqlString &= " And (FakturenNummer >= 0 "
        End If

        If UneFakNrKreisBis.Value > 0 Then
            sqlString &= " And FakturenNummer <= @FakturenNummerBis "
        End If

        sqlString &= ") order by FakturenNummer Asc"

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString

            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
            ' Parameters are added only under the same conditions that put their placeholders into
            ' the text, so the command never has an unused or missing parameter.
            If UneFakNrKreisVon.Value > 0 Then
                myCommand.Parameters.Add("@FakturenNummerVon", SqlDbType.Int, 4, "FakturenNummer").Value = UneFakNrKreisVon.Value
            End If

            If UneFakNrKreisBis.Value > 0 Then
                myCommand.Parameters.Add("@FakturenNummerBis", SqlDbType.Int, 4, "FakturenNummer").Value = UneFakNrKreisBis.Value
            End If
            Dim myReader As SqlClient.SqlDataReader

            myReader = myCommand.ExecuteReader()
            While myReader.Read
                If myReader.IsDBNull(0) = False Then
                    CmbVonFakNr.Items.Add(myReader.GetInt32(0))
                    CmbBisFakNr.Items.Add(myReader.GetInt32(0))
                End If
            End While
            myReader.Close()
        Catch ex As DataException
            MsgBox("Fehler beim Einlesen der Fakturen: " + ex.Message)
        Finally
            myCommand.Dispose()
            myConnection.Close()
        End Try

        ' The lowest number becomes the from value and the highest the to value, covering the
        ' whole list. LimitToList is set only when items exist, so empty combos still accept typed
        ' input.
        If CmbVonFakNr.Items.Count > 0 Then
            CmbVonFakNr.SelectedIndex = 0
            CmbBisFakNr.SelectedIndex = CmbBisFakNr.Items.Count - 1

            CmbVonFakNr.LimitToList = True
            CmbBisFakNr.LimitToList = True
        Else
            CmbVonFakNr.LimitToList = False
            CmbBisFakNr.LimitToList = False
        End If

    End Sub

    ''' <summary>
    ''' Walks up the Parent chain recursively. Whenever a parent exists, its result replaces any
    ''' match found lower down, even if that result is Nothing. So a value is returned only when the
    ''' topmost control in the chain implements IFormAction.
    ''' </summary>
    Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
        Dim rc As IFormAction
        Dim midctrl As IFormAction = Nothing

        If TypeOf ctrl Is IFormAction Then
            midctrl = ctrl
        End If
        If Not (ctrl.Parent Is Nothing) Then
            midctrl = GetMIDParent(ctrl.Parent)
        End If
        rc = midctrl

        Return rc
    End Function


#End Region

End Class
