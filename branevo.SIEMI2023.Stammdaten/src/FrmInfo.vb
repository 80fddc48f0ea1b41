' Fills an info dialog on load with the background colour, status bar, version, licence, database,
' paths and employee counts, all taken from shared module values and helper functions. Loading
' also overwrites the shared documents path gstrHauptPfad. On close, it finds the IFormAction in
' the MDI parent's control chain and asks it to redisplay windows by this form's title.
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools


Public Class FrmInfo

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.BackColor = System.Drawing.Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))


        ' Splits the status bar 1:4:1. For example, width 600 gives 100, 382 and 100.
        ToolStripStatusLabel1.Width = Me.Width / 6
        ToolStripStatusLabel2.Width = (Me.Width / 6 * 4) - 18
        ToolStripStatusLabel3.Width = Me.Width / 6

        ToolStripStatusLabel1.Text = "Branevo AG"
        ToolStripStatusLabel2.Text = gFirmaName
        ToolStripStatusLabel3.Text = Date.Now

        gstrHauptPfad = LesenPfadDokumente()

        LblVersion.Text = "SIEMI " & gVersionAkutell & " " & GetLinie()
        LblLizenz.Text = gFirmaName
        LbRelease.Text = LesenReleaseNr.ToString

        LblDB.Text = myDB
        LblServer.Text = myServer

        LblPfadInst.Text = gPfadAnwendung
        LblPfadDokumente.Text = gstrHauptPfad

        AnzMitarbeiterAnzeigen()
    End Sub

    Private Sub BtnSchliessen_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub AnzMitarbeiterAnzeigen()
        Dim x() As Double

        x = AnzMitarbeiterLesen()
        ' x(0) is the count and x(1) the percentage, shown as is.
        LblAnzahlMitarbeiter.Text = CInt(x(0)) & " (" & x(1) & "%)"

        ' gAnzMit is a fraction, so 0.75 shows as "75%".
        LblAnzahlTotal.Text = (gAnzMit * 100) & "%"

    End Sub

    Private Sub FrmInfo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
        Catch ex As NotImplementedException
            MsgBox(ex.Message, vbInformation, "SIEMI")
        End Try
    End Sub
    Private Function GetMIDParent(ByVal ctrl As System.Windows.Forms.Control) As Common.IFormAction

        Dim myColor As Common.IFormAction = Nothing

        If TypeOf (ctrl) Is Common.IFormAction Then
            myColor = DirectCast(ctrl, Common.IFormAction)
        End If

        ' Recursion replaces any match found lower down, so only the topmost ancestor decides the
        ' result, or Nothing.
        If ctrl.Parent IsNot Nothing Then
            myColor = GetMIDParent(ctrl.Parent)
        End If

        GetMIDParent = myColor
    End Function

End Class
