''' <summary>
''' Work statistics in total (menu Auswertungen - Arbeitsstatistik - Gesamt): the window of the
''' project statistics, summed per service over all chosen projects and employees.
''' </summary>
Public Class FrmAusArbGesamt
    Inherits FrmAusArbPro1

    Public Sub New()
        MyBase.New()
        Name = "FrmAusArbGesamt"
        strArbGruppierung = "Gesamt"
    End Sub

    Private Sub FrmAusArbGesamt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Auswertungen - Arbeitsstatistik - Gesamt"
    End Sub
End Class
