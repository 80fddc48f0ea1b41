' Computes the hours of a report entry from its start and end times, keeps the decimal-hours field
' in step with the split hours and minutes fields, and expands text templates into the comment and
' remark fields. Leaving the end-time field runs ZeitBerechnen. It measures the entered span and
' subtracts the time of the same employee's other reports on that date that lie fully inside it.
' It then rounds up to a 3-minute step and writes the result as decimal hours. The Leave handlers
' of the hour, minute and quantity fields convert between decimal hours and hours plus minutes, so
' the field edited last drives the others, and each records the sender's tab index in
' intLastField. Ctrl+W in several fields restores the value held in a matching ...Last field.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result is always a multiple of 3 minutes, stored as hours in UneAnzahl. dblZeit first
    ''' sums the seconds of contained reports and is later reused for the hours value.
    ''' </summary>
    Private Sub ZeitBerechnen()
        Dim lngTimeDiffSec As Long
        Dim dblZeit As Double
        ' Rounding step in minutes. The loop below raises it in steps of 3 until it covers the
        ' span.
        Dim intMinZeit As Integer = 3
        Dim intHilf As Integer
        Dim fwo As Boolean = True
        ' Nothing is changed when either time field is empty or holds only the colon.
        If TxtZeitVon.Text.Trim <> ":" And TxtZeitBis.Text.Trim <> ":" And TxtZeitVon.Text.Trim <> "" And TxtZeitBis.Text.Trim <> "" Then
            Dim strSQLString As String
            Dim dblAnsatzBetrag As Double = 0
            Dim strZeitVon As String
            Dim strZeitBis As String
            Dim dteRapDat As Date = CType(DtpRapDat.Value, Date)
            'Teilzeiten addieren
            If dteRapDat > gdtpLeer And dteRapDat < CType("01.01.2099", Date) Then
                ' Fetches the times of the same employee's reports on the report date, limited to
                ' service codes 100000–399999 and 900000–999999. The query only runs for a report
                ' date after gdtpLeer and before 2099.
                strSQLString = "SELECT AnsatzBetrag, ZeitIn, ZeitOut from mRapporte "
                strSQLString &= " inner join mLeistungen on mRapporte.LeistungenId=mLeistungen.LeistungenId"
                strSQLString &= " where mRapporte.MitarbeiterId = @MitarbeiterId "
                strSQLString &= " and mRapporte.RapporteDatum = @RapporteDatum "
                ' A FakturenArt of "0" matches both kinds 0 and 1 and needs no parameter; any
                ' other value is bound as @FakturenArt.
                If CStr(gFakturenArt) = "0" Then
                    strSQLString &= " and (mRapporte.FakturenArt = 0 or mRapporte.FakturenArt = 1)"
                Else
                    strSQLString &= " and mRapporte.FakturenArt = @FakturenArt "
                End If
                strSQLString &= " and ((mLeistungen.LeistungenCode between 100000 and 399999) or (mLeistungen.LeistungenCode between 900000 and 999999))"
                ' Excludes the report being edited, so its own stored times are not subtracted
                ' from the entered span.
                If gRapporteId > 0 Then strSQLString &= " and RapporteId <> @RapporteId "
                Dim myConnection As New SqlConnection
                Dim myCommand As New SqlCommand
                Dim RapporteReader As SqlDataReader = Nothing
                myConnection.ConnectionString = myConnectionString
                myConnection.Open()
                Try
                    dblZeit = 0
                    myCommand.Connection = myConnection
                    myCommand.CommandText = strSQLString
                    myCommand.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = dteRapDat
                    myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId
                    If CStr(gFakturenArt) <> "0" Then
                        myCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = gFakturenArt
                    End If
                    If gRapporteId > 0 Then
                        myCommand.Parameters.Add("@RapporteId", SqlDbType.Int, 4, "RapporteId").Value = gRapporteId
                    End If
                    RapporteReader = myCommand.ExecuteReader()
                    While RapporteReader.Read
                        If Not RapporteReader.IsDBNull(0) Then dblAnsatzBetrag = CDbl(RapporteReader.GetDouble(0))
                        If Not RapporteReader.IsDBNull(1) Then strZeitVon = RapporteReader.GetString(1).Trim Else strZeitVon = ""
                        If Not RapporteReader.IsDBNull(2) Then strZeitBis = RapporteReader.GetString(2).Trim Else strZeitBis = ""
                        ' Rows whose times are empty or only a colon add nothing.
                        If strZeitVon <> ":" And strZeitBis <> ":" And strZeitVon <> "" And strZeitBis <> "" Then
                            Try
                                lngTimeDiffSec = 0
                                ' A stored span counts only when both spans run forward and it
                                ' lies entirely inside the entered span, so partly overlapping or
                                ' midnight-crossing spans add nothing. Example: entered
                                ' 08:00–12:00 with stored 09:00–10:00 adds 3600 seconds.
                                If (CDate(TxtZeitVon.Text) < CDate(TxtZeitBis.Text) And _
                                   CDate(strZeitVon) < CDate(strZeitBis)) AndAlso _
                                   (CDate(strZeitVon) >= CDate(TxtZeitVon.Text) And _
                                   CDate(strZeitBis) <= CDate(TxtZeitBis.Text)) Then
                                    lngTimeDiffSec = DateDiff(DateInterval.Second, CDate(strZeitVon), CDate(strZeitBis))
                                End If
                            Catch DataExc As Exception When TypeOf DataExc Is DataException OrElse TypeOf DataExc Is InvalidCastException
                                lngTimeDiffSec = 0
                            End Try
                            dblZeit += lngTimeDiffSec
                        End If
                    End While
                    RapporteReader.Close()
                Catch DataExc As DataException
                    MsgBox("Fehler bei der Berechnung des Tagestotales: " & DataExc.Message, MsgBoxStyle.Critical, "SIEMI")
                Finally
                    ' Closes the reader when an exception skipped the Close in the Try block; the
                    ' connection is closed and disposed in every case.
                    If RapporteReader IsNot Nothing Then RapporteReader.Close()
                    myConnection.Close()
                    myConnection.Dispose()
                End Try
            End If
            ' If the end is not after the start, the span wraps past midnight. For example, 22:00
            ' to 02:00 gives 7199 + 7201 = 14400 seconds. Equal times take this branch too.
            Try
                ' This overwrites the value left from the loop above. An unparseable start or end
                ' time goes to the Catch, which returns focus to the end-time field without
                ' changing any value.
                If CDate(TxtZeitVon.Text) < CDate(TxtZeitBis.Text) Then
                    lngTimeDiffSec = DateDiff(DateInterval.Second, CDate(TxtZeitVon.Text), CDate(TxtZeitBis.Text))
                Else
                    lngTimeDiffSec = DateDiff(DateInterval.Second, CDate(TxtZeitVon.Text), CDate("23:59:59"))
                    lngTimeDiffSec += DateDiff(DateInterval.Second, CDate("00:00:00"), CDate(TxtZeitBis.Text)) + 1
                End If
            Catch DataExc As Exception When TypeOf DataExc Is DataException OrElse TypeOf DataExc Is InvalidCastException
                MsgBox("Bitte gültige Zeit erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
                TxtZeitBis.SelectAll()
                TxtZeitBis.Focus()
                Exit Sub
            End Try
            ' Example: 08:00–12:00 with a 3600-second report inside leaves 10800 seconds, and a
            ' message tells the user about the deduction.
            If dblZeit > 0 Then
                lngTimeDiffSec = CLng(lngTimeDiffSec - dblZeit)
                MsgBox("Teilzeit(en) im gleichen Zeitraum abgezogen!", MsgBoxStyle.Exclamation, "SIEMI")
            End If
            ' Rounds up to the next 3-minute step. 3000 seconds (50 minutes) first fits at 51
            ' minutes, giving 51/60 = 0.85 hours. A span of 180 seconds or less, including zero or
            ' negative after the deduction, gives 0.05 hours.
            While fwo
                intHilf = intMinZeit * 60
                If lngTimeDiffSec <= intHilf Then
                    UneAnzahl.Value = intMinZeit / 60
                    fwo = False
                    ' SeiteGeaendert is called only while one of the two time fields still has
                    ' focus.
                    If TxtZeitVon.Focused = True Or TxtZeitBis.Focused = True Then SeiteGeaendert()
                Else
                    intMinZeit += 3
                End If
            End While
            ' When gZeitStdMin is set, the decimal hours are also split: 0.85 gives 0 hours and 51
            ' minutes, and -1.25 gives -1 hours and -15 minutes, so both parts carry the same
            ' sign.
            If gZeitStdMin = True Then
                dblZeit = CType(UneAnzahl.Value, Double)
                If dblZeit < 0 Then
                    dblZeit = Math.Abs(dblZeit)
                    UneStunden.Value = -Math.Floor(dblZeit)
                    UneMinuten.Value = -Math.Round(((dblZeit - Math.Abs(UneStunden.Value)) * 60), 0)
                Else
                    UneStunden.Value = Math.Floor(dblZeit)
                    UneMinuten.Value = Math.Round(((dblZeit - UneStunden.Value) * 60), 0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Combines hours and minutes into decimal hours with the minutes rounded to twentieths of an
    ''' hour (3 minutes). For 1 hour 50 minutes, 50/60*20 = 16.67 rounds to 17, giving 1.85.
    ''' Math.Round rounds exact halves to even.
    ''' </summary>
    Private Sub UneStunden_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneStunden.Leave
        Dim dblZeit As Double
        Try
            dblZeit = UneStunden.Value + Math.Round((UneMinuten.Value / 60) * 20) / 20
            UneAnzahl.Value = dblZeit
        Catch DataExc As DataException
            MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            UneStunden.SelectAll()
            UneStunden.Focus()
        End Try
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' Same conversion as UneStunden_Leave, run when the minutes field is left; on error focus
    ''' returns to the minutes field instead.
    ''' </summary>
    Private Sub UneMinuten_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneMinuten.Leave
        Dim dblZeit As Double
        Try
            dblZeit = UneStunden.Value + Math.Round((UneMinuten.Value / 60) * 20) / 20
            UneAnzahl.Value = dblZeit
        Catch DataExc As DataException
            MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            UneMinuten.SelectAll()
            UneMinuten.Focus()
        End Try
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' Validates the decimal hours and, unless the service code excludes it, refreshes hours and
    ''' minutes from them.
    ''' </summary>
    Private Sub UneAnzahl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UneAnzahl.Leave
        Dim dblZeit As Double
        Dim intLstCode As Integer = 0
        Try
            If CmbLeistungsCode.Text.Trim.Length > 0 Then
                ' intLstCode stays 0 when the box is empty or the code fails LeistungenCodeOK, so
                ' the split below still runs.
                If LeistungenCodeOK(CmbLeistungsCode.Text, "") Then intLstCode = CInt(Strings.Left(CmbLeistungsCode.Text, 6))
            End If
            ' An empty value is replaced by 0.
            If UneAnzahl.Value = Nothing Then
                UneAnzahl.Value = 0 : dblZeit = 0
            Else
                If IsNumeric(UneAnzahl.Value) Then
                    dblZeit = CDbl(UneAnzahl.Value)
                Else
                    ' After this message the handler continues, so the split below still reads the
                    ' field's value.
                    MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
                    UneAnzahl.SelectAll()
                    UneAnzahl.Focus()
                End If
            End If
            ' Codes 400000 to 899999 skip the split, leaving hours and minutes as they are.
            ' Otherwise the split matches the one in ZeitBerechnen.
            If gZeitStdMin = True AndAlso (intLstCode < 400000 Or intLstCode > 899999) Then
                dblZeit = CType(UneAnzahl.Value, Double)
                If dblZeit < 0 Then
                    dblZeit = Math.Abs(dblZeit)
                    UneStunden.Value = -Math.Floor(dblZeit)
                    UneMinuten.Value = -Math.Round(((dblZeit - Math.Abs(UneStunden.Value)) * 60), 0)
                Else
                    UneStunden.Value = Math.Floor(dblZeit)
                    UneMinuten.Value = Math.Round(((dblZeit - UneStunden.Value) * 60), 0)
                End If
            End If
        Catch DataExc As DataException
            MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "SIEMI")
            UneAnzahl.SelectAll()
            UneAnzahl.Focus()
        End Try
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' A trimmed entry of 1 to 9 characters is taken as a template name. When TextKonserveLesen
    ''' returns text, it replaces the field content, and focus returns with all text selected for
    ''' review. Longer entries or an empty lookup result leave the field unchanged.
    ''' </summary>
    Private Sub TxtKommentar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKommentar.Leave
        Dim strKons As String
        Dim strText As String
        strKons = TxtKommentar.Text.Trim
        If strKons.Length > 0 And strKons.Length < 10 Then
            strText = TextKonserveLesen(strKons)
            If strText.Length > 0 Then
                ' Each placeholder becomes the current year shifted by the given amount, so
                ' <Jahr-1> yields last year's number.
                strText = Replace(strText, "<Jahr+2>", CStr(Year(Today) + 2))
                strText = Replace(strText, "<Jahr+1>", CStr(Year(Today) + 1))
                strText = Replace(strText, "<Jahr-1>", CStr(Year(Today) - 1))
                strText = Replace(strText, "<Jahr-2>", CStr(Year(Today) - 2))
                strText = Replace(strText, "<Jahr>", Year(Today))
                TxtKommentar.Clear()
                TxtKommentar.Text = strText
                TxtKommentar.SelectAll()
                TxtKommentar.Focus()
            End If
        End If
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' Same template expansion as TxtKommentar_Leave, applied to the remark field.
    ''' </summary>
    Private Sub TxtBemerkung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBemerkung.Leave
        Dim strKons As String
        Dim strText As String
        strKons = TxtBemerkung.Text.Trim
        If strKons.Length > 0 And strKons.Length < 10 Then
            strText = TextKonserveLesen(strKons)
            If strText.Length > 0 Then
                strText = Replace(strText, "<Jahr+2>", CStr(Year(Today) + 2))
                strText = Replace(strText, "<Jahr+1>", CStr(Year(Today) + 1))
                strText = Replace(strText, "<Jahr-1>", CStr(Year(Today) - 1))
                strText = Replace(strText, "<Jahr-2>", CStr(Year(Today) - 2))
                strText = Replace(strText, "<Jahr>", Year(Today))
                TxtBemerkung.Clear()
                TxtBemerkung.Text = strText
                TxtBemerkung.SelectAll()
                TxtBemerkung.Focus()
            End If
        End If
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' Ctrl+W replaces the comment with the value held in strKommentarLast.
    ''' </summary>
    Private Sub TxtKommentar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtKommentar.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control = True Then
            TxtKommentar.Clear()
            TxtKommentar.Text = strKommentarLast
        End If
    End Sub
    ''' <summary>
    ''' Ctrl+W replaces the remark with the value held in strBemerkungLast.
    ''' </summary>
    Private Sub TxtBemerkung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBemerkung.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control = True Then
            TxtBemerkung.Clear()
            TxtBemerkung.Text = strBemerkungLast
        End If
    End Sub
    ''' <summary>
    ''' Ctrl+W restores dblAnzahlLast and selects the first 14 characters of the editor text, so
    ''' typing overwrites it.
    ''' </summary>
    Private Sub UneAnzahl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UneAnzahl.KeyDown
        If e.KeyCode = Keys.W AndAlso e.Control = True Then
            UneAnzahl.Value = dblAnzahlLast
            UneAnzahl.Editor.SelectionStart = 0
            UneAnzahl.Editor.SelectionLength = 14
        End If
    End Sub
    ''' <summary>
    ''' Ctrl+W puts strLeistungLast into the service-code box.
    ''' </summary>
    Private Sub CmbLeistungsCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.W AndAlso e.Control = True Then CmbLeistungsCode.Text = strLeistungLast
    End Sub
    ''' <summary>
    ''' Leaving the end-time field is what triggers the full time calculation.
    ''' </summary>
    Private Sub TxtZeitBis_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtZeitBis.Leave
        ZeitBerechnen()
        intLastField = CType(sender.tabindex, Short)
    End Sub
    ''' <summary>
    ''' Handles both template buttons. A sender Tag of "Kom" sends the chosen text to the comment
    ''' field; any other Tag sends it to the remark field.
    ''' </summary>
    Private Sub BtnTextKons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnTextKons.Click, BtnTextKonsBem.Click
        Cursor.Current = Cursors.AppStarting
        ' gLstCode is set before the selection dialog is created. It takes the first 6 characters
        ' of the service code when the description has more than 4 characters, otherwise "0".
        If CmbLeistungsbezeichnung.Text.Trim.Length > 4 Then
            gLstCode = Mid(CmbLeistungsCode.Text, 1, 6)
        Else
            gLstCode = "0"
        End If
        Dim fOK As New Stammdaten.FrmTextKonsWahl
        Dim myConsName As String
        Dim myText As String
        fOK.Refresh()
        Cursor.Current = Cursors.Default
        If fOK.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            myConsName = fOK.strTextKonserve
            myText = TextKonserveLesen(myConsName)
            If myText.Length > 0 Then
                ' Year placeholders are filled the same way as in the Leave handlers.
                myText = Replace(myText, "<Jahr+2>", CStr(Year(Today) + 2))
                myText = Replace(myText, "<Jahr+1>", CStr(Year(Today) + 1))
                myText = Replace(myText, "<Jahr-1>", CStr(Year(Today) - 1))
                myText = Replace(myText, "<Jahr-2>", CStr(Year(Today) - 2))
                myText = Replace(myText, "<Jahr>", Year(Today))
                If sender.Tag = "Kom" Then
                    TxtKommentar.Clear()
                    TxtKommentar.Text = myText
                    TxtKommentar.SelectAll()
                    TxtKommentar.Focus()
                    ' A quantity from FunkAnzahl is applied only while UneAnzahl is still 0, so an
                    ' entered value is kept.
                    If UneAnzahl.Value = 0 Then
                        UneAnzahl.Value = FunkAnzahl(myConsName)
                    End If
                Else
                    TxtBemerkung.Clear()
                    TxtBemerkung.Text = myText
                    TxtBemerkung.SelectAll()
                    TxtBemerkung.Focus()
                End If
            End If
            ' Marks the page as changed whenever the dialog returns OK, even if the template text
            ' was empty.
            SeiteGeaendert()
        End If
        ' The dialog is disposed whether or not it returned OK.
        fOK.Dispose()
    End Sub
End Class
