''' <summary>
''' Hours check per employee (menu Auswertungen - Stundenkontrolle - Mitarbeiter): the window of
''' the project hours check, its reports sorted by employee and printed with StundenkontrolleMit.lst.
''' </summary>
Public Class FrmAusStuMit
    Inherits FrmAusStuPro

    Public Sub New()
        MyBase.New()
        Name = "FrmAusStuMit"
        strStuSortierung = "mMitarbeiter.Kurzzeichen, "
        strStuListe = "StundenkontrolleMit.lst"
    End Sub

    Private Sub FrmAusStuMit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Auswertungen - Stundenkontrolle - Mitarbeiter"
    End Sub
End Class
