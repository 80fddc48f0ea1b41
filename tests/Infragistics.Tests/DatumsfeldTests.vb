Imports System.Reflection
Imports branevo.SIEMI2023.Auswertungen
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' The date fields of the evaluation forms: what the user typed is read back as a date, and a text
''' that is no date is replaced by the start of the business year when the field is left.
''' </summary>
Public Class DatumsfeldTests

    Private Shared Function Feld(Of T As Control)(frm As Control, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Leaves the field as the user does (the form handles its Leave event).</summary>
    Private Shared Sub Verlassen(ctl As Control)
        GetType(Control).GetMethod("OnLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub AusArbPro_VonDatum_GetipptesDatumBleibtUngueltigesWirdGeschaeftsjahrbeginn()
        gBeginnGeschaeftsJahr = #1/1/2023#
        Using frm As New FrmAusArbPro1
            Dim dtpVon = Feld(Of UltraDateTimeEditor)(frm, "DtpVonDat")

            dtpVon.Text = "15.03.2023"
            Verlassen(dtpVon)
            Assert.Equal(#3/15/2023#, dtpVon.Value)

            ' 31 February is no date: the form puts the start of the business year in its place.
            dtpVon.Text = "31.02.2023"
            Verlassen(dtpVon)
            Assert.Equal(#1/1/2023#, dtpVon.Value)
            Assert.Equal("01.01.2023", dtpVon.Text)
        End Using
    End Sub

End Class
