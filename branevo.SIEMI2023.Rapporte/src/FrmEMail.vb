Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

''' <summary>
''' E-mail of an invoice (FrmFakturenBearbeiten, BtnEmail): recipient, subject and text are
''' proposed from the invoice address, the attachments are the invoice documents, the sender is one
''' of the Outlook accounts, and Senden hands the mail to Outlook (SendEmailViaOutlook).
''' </summary>
Public Class FrmEMail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before the form is shown, because Load reads the invoice address from it and may
    ''' put it in the subject.
    ''' </summary>
    Public intFakturaNr As Integer
    Public bolBetreffMitRe As Boolean
    Public bolohneAnrede As Boolean
    ''' <summary>
    ''' Load lists only the attachments that are not Nothing and not blank, in the order 1 to 4, and
    ''' Senden passes them on in that order.
    ''' </summary>
    Public strAnhang1 As String = ""
    Public strAnhang2 As String = ""
    Public strAnhang3 As String = ""
    Public strAnhang4 As String = ""
    ''' <summary>
    ''' Passed unchanged to SendEmailViaOutlook.
    ''' </summary>
    Public strSignatur As String = ""
    Public strFont As String = ""

    ''' <summary>
    ''' DropDownList keeps the sender to the Outlook accounts filled in by Load; with no accounts
    ''' its Text stays empty.
    ''' </summary>
    Private ReadOnly CmbVon As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly TxtAn As New TextBox()
    Private ReadOnly TxtCc As New TextBox()
    Private ReadOnly TxtBetreff As New TextBox()
    Private ReadOnly TxtText As New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Private ReadOnly LbAnhaenge As New ListBox()
    Private WithEvents BtnSenden As New Button() With {.Text = "&Senden"}
    Private WithEvents BtnAbbrechen As New Button() With {.Text = "&Abbrechen"}

    ''' <summary>
    ''' Row i of the four label and field pairs sits at y = 10 + i * 28, so Betreff lands at y = 94
    ''' and the mail text starts below it at 124.
    ''' </summary>
    Public Sub New()
        Text = "E-Mail Rechnung"
        ClientSize = New Size(600, 460)
        StartPosition = FormStartPosition.CenterParent
        Dim arrLabel() As String = {"Von", "An", "Cc", "Betreff"}
        Dim arrFeld() As Control = {CmbVon, TxtAn, TxtCc, TxtBetreff}
        For i As Integer = 0 To 3
            Controls.Add(New Label() With {.Text = arrLabel(i), .Location = New Point(8, 12 + i * 28), .Size = New Size(70, 20)})
            arrFeld(i).Location = New Point(80, 10 + i * 28)
            arrFeld(i).Size = New Size(510, 21)
            Controls.Add(arrFeld(i))
        Next
        TxtText.Location = New Point(8, 124)
        TxtText.Size = New Size(582, 202)
        LbAnhaenge.Location = New Point(8, 332)
        LbAnhaenge.Size = New Size(582, 80)
        BtnSenden.Location = New Point(400, 422)
        BtnSenden.Size = New Size(90, 28)
        BtnAbbrechen.Location = New Point(500, 422)
        BtnAbbrechen.Size = New Size(90, 28)
        Controls.AddRange(New Control() {TxtText, LbAnhaenge, BtnSenden, BtnAbbrechen})
        AcceptButton = BtnSenden
        CancelButton = BtnAbbrechen
    End Sub

    Private Sub FrmEMail_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The first array element is the alpha value, the next three are red, green and blue.
        BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))
        ' Outlook sends only from one of its accounts (SendEmailViaOutlook matches the sender to them).
        For Each objKonto As Microsoft.Office.Interop.Outlook.Account In New Microsoft.Office.Interop.Outlook.Application().Session.Accounts
            CmbVon.Items.Add(objKonto.SmtpAddress)
        Next
        If CmbVon.Items.Count > 0 Then CmbVon.SelectedIndex = 0
        ' The recipient and the salutation both come from this one address id, each read with the
        ' code "R".
        Dim intAdressenId As Integer = LesenFakturenAdressenIdDB(intFakturaNr)
        TxtAn.Text = AdressenEMailLesen(intAdressenId, "R")
        ' With bolBetreffMitRe set and invoice 1050 the subject is "Rechnung Nr. 1050"; otherwise
        ' it is just "Rechnung".
        TxtBetreff.Text = "Rechnung" & If(bolBetreffMitRe, " Nr. " & intFakturaNr, "")
        Dim strText As String = ""
        ' Unless bolohneAnrede is set, the salutation is followed by a blank line before the
        ' standard sentence.
        If Not bolohneAnrede Then strText = AdressenBetreffLesen(intAdressenId, "R") & vbCrLf & vbCrLf
        TxtText.Text = strText & "Beiliegend erhalten Sie unsere Rechnung." & vbCrLf & vbCrLf & gFirmaName
        For Each strAnhang As String In New String() {strAnhang1, strAnhang2, strAnhang3, strAnhang4}
            If strAnhang IsNot Nothing AndAlso strAnhang.Trim.Length > 0 Then LbAnhaenge.Items.Add(strAnhang)
        Next
    End Sub

    Private Sub BtnSenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSenden.Click
        ' Only the recipient is required. An empty Cc or subject is sent as it is, and here the
        ' dialog stays open with focus on TxtAn.
        If TxtAn.Text.Trim.Length = 0 Then
            MsgBox("Bitte E-Mail Empfängeradresse(n) erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            TxtAn.Focus()
            Exit Sub
        End If
        Dim lstAnhaenge As New List(Of String)
        For Each strAnhang As String In LbAnhaenge.Items
            lstAnhaenge.Add(strAnhang)
        Next
        ' DialogResult is set to OK only after this call returns, so an exception from it leaves
        ' the dialog open.
        SendEmailViaOutlook(CmbVon.Text, TxtAn.Text, TxtCc.Text, "", TxtBetreff.Text, TxtText.Text, lstAnhaenge, strSignatur, strFont)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnAbbrechen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAbbrechen.Click
        ' Setting DialogResult closes the modal dialog without sending anything.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
