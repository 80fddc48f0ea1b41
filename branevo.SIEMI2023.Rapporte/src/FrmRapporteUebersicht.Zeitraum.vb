' Manages the date-range and time fields of the report overview form. Keyboard and mouse input in
' the date fields keeps the selection on one segment of the date text at a time, and time entries
' are checked when they lose focus. The shared field intLastField holds the tab index of the field
' last left or clicked, so click handlers reset the selection only on the first click after focus
' arrives from another field. Leaving any of the eight time fields stores the from/to times
' through ZeitvonBisSpeichern and then recomputes the balance through ZeitVonBisSaldo. With Option
' Strict Off, calls such as eventSender.tabindex are resolved at run time.
Option Strict Off
Option Explicit On

Imports branevo.SIEMI2023.Common
Imports GemBox.Document
Imports GemBox.Document.Tables
Imports System.Drawing.Printing

Partial Public Class FrmRapporteUebersicht
    Inherits System.Windows.Forms.Form

#Region "Fenster- und Steuerelement-Ereignisse"
    ''' <summary>
    ''' On an invalid start date, falls back to gBeginnGeschaeftsJahr and pulls focus back so the
    ''' user must correct it. The tab index is recorded either way, so the next click in another
    ''' field counts as a first click there.
    ''' </summary>
    Private Sub DtpVonDat_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpVonDat.Leave
        If Not IsDate(DtpVonDat.Value) Then
            DtpVonDat.Value = gBeginnGeschaeftsJahr
            DtpVonDat.Focus()
            Beep()
        End If
        intLastField = eventSender.tabindex
    End Sub
    ''' <summary>
    ''' Moves the selection between the three segments of the date text, which begin at positions 0,
    ''' 3 and 6 with lengths 2, 2 and 4, with separators at 2 and 5.
    ''' </summary>
    Private Sub DtpVonDat_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DtpVonDat.KeyUp
        ' The left arrow at the very start wraps to the last segment.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 10
            End If
        ElseIf eventArgs.KeyCode = System.Windows.Forms.Keys.Right Then
            ' The right arrow at position 10, the end of the text, wraps back to the first
            ' segment; at 3 or 6 only the length is set to cover that segment.
            If DtpVonDat.SelectionStart = 10 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 3 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 6 Then
                DtpVonDat.SelectionLength = 4
            End If
        Else
            ' For any other key, typing leaves the caret just behind a segment. For example, after
            ' two digits in the first segment the caret is at 2, and if the first character is a
            ' digit the selection jumps to start 3 with length 2.
            If DtpVonDat.SelectionStart = 0 Then
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpVonDat.Text, 1, 1)) Then
                    DtpVonDat.SelectionStart = 3
                    DtpVonDat.SelectionLength = 2
                End If
            Else
                If DtpVonDat.SelectionStart = 3 Then
                    DtpVonDat.SelectionLength = 2
                ElseIf DtpVonDat.SelectionStart = 5 Then
                    ' The same step at the second separator checks the fourth character before
                    ' jumping to the four-character segment at 6.
                    If IsNumeric(Mid(DtpVonDat.Text, 4, 1)) Then
                        DtpVonDat.SelectionStart = 6
                        DtpVonDat.SelectionLength = 4
                    End If
                ElseIf DtpVonDat.SelectionStart = 6 Then
                    DtpVonDat.SelectionStart = 6
                    DtpVonDat.SelectionLength = 4
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Only the first click after arriving from another field snaps to a segment: positions 0 to 2
    ''' pick the first segment, 3 to 4 the second, and 5 or beyond the last.
    ''' </summary>
    Private Sub DtpVonDat_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DtpVonDat.MouseClick
        If intLastField <> DtpVonDat.TabIndex Then
            If DtpVonDat.SelectionStart = 0 Or DtpVonDat.SelectionStart = 1 Or DtpVonDat.SelectionStart = 2 Then
                DtpVonDat.SelectionStart = 0
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart = 2 Or DtpVonDat.SelectionStart = 3 Or DtpVonDat.SelectionStart = 4 Then
                DtpVonDat.SelectionStart = 3
                DtpVonDat.SelectionLength = 2
            ElseIf DtpVonDat.SelectionStart >= 5 Then
                DtpVonDat.SelectionStart = 6
                DtpVonDat.SelectionLength = 4
            End If
            ' Setting intLastField lets later clicks in the same field leave the caret where the
            ' user put it.
            intLastField = DtpVonDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Entering the end date starts with the first segment selected.
    ''' </summary>
    Private Sub DtpBisDat_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpBisDat.Enter
        DtpBisDat.SelectionStart = 0
        DtpBisDat.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' Same check as for the start date, but the fallback is today's date.
    ''' </summary>
    Private Sub DtpBisDat_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpBisDat.Leave
        If Not IsDate(DtpBisDat.Value) Then
            DtpBisDat.Value = Date.Today
            DtpBisDat.Focus()
            Beep()
        End If
        intLastField = eventSender.tabindex
    End Sub
    ''' <summary>
    ''' Mirrors DtpVonDat_KeyUp segment for segment for the end date.
    ''' </summary>
    Private Sub DtpBisDat_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DtpBisDat.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Left Then
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 10
            End If
        ElseIf eventArgs.KeyCode = System.Windows.Forms.Keys.Right Then
            If DtpBisDat.SelectionStart = 10 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 3 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 6 Then
                DtpBisDat.SelectionLength = 4
            End If
        Else
            If DtpBisDat.SelectionStart = 0 Then
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Then
                If IsNumeric(Mid(DtpBisDat.Text, 1, 1)) Then
                    DtpBisDat.SelectionStart = 3
                    DtpBisDat.SelectionLength = 2
                End If
            Else
                If DtpBisDat.SelectionStart = 3 Then
                    DtpBisDat.SelectionLength = 2
                ElseIf DtpBisDat.SelectionStart = 5 Then
                    If IsNumeric(Mid(DtpBisDat.Text, 4, 1)) Then
                        DtpBisDat.SelectionStart = 6
                        DtpBisDat.SelectionLength = 4
                    End If
                ElseIf DtpBisDat.SelectionStart = 6 Then
                    DtpBisDat.SelectionStart = 6
                    DtpBisDat.SelectionLength = 4
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Same first-click snapping as DtpVonDat_MouseClick.
    ''' </summary>
    Private Sub DtpBisDat_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DtpBisDat.MouseClick
        If intLastField <> DtpBisDat.TabIndex Then
            If DtpBisDat.SelectionStart = 0 Or DtpBisDat.SelectionStart = 1 Or DtpBisDat.SelectionStart = 2 Then
                DtpBisDat.SelectionStart = 0
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart = 2 Or DtpBisDat.SelectionStart = 3 Or DtpBisDat.SelectionStart = 4 Then
                DtpBisDat.SelectionStart = 3
                DtpBisDat.SelectionLength = 2
            ElseIf DtpBisDat.SelectionStart >= 5 Then
                DtpBisDat.SelectionStart = 6
                DtpBisDat.SelectionLength = 4
            End If
            intLastField = DtpBisDat.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' For the two report-number fields, the whole text is selected only on the first click after
    ''' coming from another field, so a second click can place the caret.
    ''' </summary>
    Private Sub On_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles UneRapNr.MouseClick, UneRapNr1.MouseClick
        If intLastField <> eventSender.tabindex Then
            eventSender.selectall()
            intLastField = eventSender.tabindex
        End If
    End Sub

    ''' <summary>
    ''' Trims the entry, then skips the check when only the ":" separator is left or at most one
    ''' character remains, so an empty time passes.
    ''' </summary>
    Private Sub UltraMaskEdit_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtZeit2b.Leave, TxtZeit2v.Leave, TxtZeit1b.Leave, TxtZeit1v.Leave, TxtZeit4b.Leave, TxtZeit4v.Leave, TxtZeit3b.Leave, TxtZeit3v.Leave
        eventSender.Text = Trim(eventSender.text)
        If eventSender.Text <> ":" Then
            If eventSender.text.Trim.length > 1 Then
                Try
                    ' CDate throws InvalidCastException for text that is not a time, which
                    ' triggers the message and the refocus; the converted value itself is not
                    ' used.
                    Dim dtmZeit As Date = CDate(eventSender.Text)
                Catch exc As InvalidCastException
                    MsgBox("Bitte gültige Zeit erfassen!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SIEMI")
                    eventSender.SelectAll()
                    eventSender.Focus()
                End Try
            End If
        End If
        ' Runs on every exit, whether or not the time was valid: the times are stored first, then
        ' the balance is recomputed.
        ZeitvonBisSpeichern()
        ' The balance passed on is the first five characters of TxtSaldo if they form a number; a
        ' value starting with letters, for example, gives 0.
        If IsNumeric(Strings.Left(TxtSaldo.Value, 5)) Then
            ZeitVonBisSaldo(CDbl(Strings.Left(TxtSaldo.Value, 5)))
        Else
            ZeitVonBisSaldo(0)
        End If
        intLastField = eventSender.tabindex
    End Sub

    ''' <summary>
    ''' Selecting all on enter and on click lets a new time replace the old one in a single entry.
    ''' </summary>
    Private Sub UltraMaskEdit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtZeit2b.Enter, TxtZeit2v.Enter, TxtZeit1b.Enter, TxtZeit1v.Enter, TxtZeit4b.Enter, TxtZeit4v.Enter, TxtZeit3b.Enter, TxtZeit3v.Enter
        eventSender.selectAll()
    End Sub

    Private Sub UltraMask_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtZeit2b.MouseClick, TxtZeit2v.MouseClick, TxtZeit1b.MouseClick, TxtZeit1v.MouseClick, TxtZeit4b.MouseClick, TxtZeit4v.MouseClick, TxtZeit3b.MouseClick, TxtZeit3v.MouseClick
        eventSender.selectAll()
    End Sub

#End Region
End Class
