''' <summary>
''' Work statistics per employee (menu Auswertungen - Arbeitsstatistik - Mitarbeiter): the window
''' of the project statistics, summed per employee and service.
''' </summary>
Public Class FrmAusArbMit
    Inherits FrmAusArbPro1

    Public Sub New()
        MyBase.New()
        Name = "FrmAusArbMit"
        strArbGruppierung = "Mitarbeiter"
    End Sub

    Private Sub FrmAusArbMit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Auswertungen - Arbeitsstatistik - Mitarbeiter"
    End Sub
End Class
