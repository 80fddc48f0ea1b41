Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Auswertungen

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' An evaluation as the menu runs it: the services list (FrmAusStaLeistung) reads the company's
''' services from the database and hands them to the report window FrmViewControlLL, whose
''' preview (the report stand-in's output) then lists those rows.
''' </summary>
Public Class AuswertungTests

    Private Const Katalog As String = "SIEMI_OUTSIDETEST"

    ' The main window the evaluation forms run in (MDI parent, notified through IFormAction).
    Private Class Hauptfenster
        Inherits Form
        Implements IFormAction
        Public ReadOnly Fenster As New List(Of String)
        Public Sub New()
            IsMdiContainer = True
        End Sub
        Public Sub MdiFensterDarstellen(strFenster As String) Implements IFormAction.MdiFensterDarstellen
            Fenster.Add(strFenster)
        End Sub
        Public Sub RapportErfassungAnzeigen() Implements IFormAction.RapportErfassungAnzeigen
        End Sub
        Public Sub PendenzenListeAnzeigen() Implements IFormAction.PendenzenListeAnzeigen
        End Sub
        Public Sub Zugriffsrechte() Implements IFormAction.Zugriffsrechte
        End Sub
        Public Sub AnzeigeAktuallisieren() Implements IFormAction.AnzeigeAktuallisieren
        End Sub
        Public Sub AnzeigeSchnittstelle() Implements IFormAction.AnzeigeSchnittstelle
        End Sub
        Public Sub AnzeigeFarbe() Implements IFormAction.AnzeigeFarbe
        End Sub
    End Class

    Private Shared Sub Sql(strSql As String, ParamArray werte() As Object)
        Using cnn As New SqlConnection(myConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
                For i = 0 To werte.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, werte(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LeistungslisteZeigtDieLeistungenDerFirma()
        ' The seed company of a catalog of the SQL Server stand-in (server from SIEMI_SQLSERVER).
        myServer = If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1")
        myDB = Katalog
        Assert.True(StartDBSQL())
        gFirma = 1

        ' GetAuswertung finds the report project beside the company's documents folder.
        Dim strBasis As String = Path.Combine(Path.GetTempPath(), "siemi-outside-tests")
        Directory.CreateDirectory(Path.Combine(strBasis, "Auswertungen"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "SIEMI2023", "src", "Auswertungen", "Leistungen1.lst"),
                  Path.Combine(strBasis, "Auswertungen", "Leistungen1.lst"), True)
        Sql("UPDATE mFirma2012 SET PfadDokumente = @p0 WHERE FirmaId = 1", strBasis & "\Dokumente\")

        Sql("DELETE FROM mLeistungen WHERE FirmaId = 1")
        Sql("INSERT INTO mLeistungen (FirmaId, LeistungenCode, Bezeichnung, gesperrt, Einheit) VALUES (1, @p0, @p1, '0', 'Std')", 100110, "Beratung vor Ort")
        Sql("INSERT INTO mLeistungen (FirmaId, LeistungenCode, Bezeichnung, gesperrt, Einheit) VALUES (1, @p0, @p1, '0', 'Std')", 100220, "Planung im Büro")

        Using haupt As New Hauptfenster
            haupt.Show()
            Dim frm As New FrmAusStaLeistung With {.MdiParent = haupt}
            frm.Show()
            Application.DoEvents()
            ' The list last chosen comes back from the registry; the overview is asked for here.
            CType(frm.Controls.Find("RbUeber", True)(0), RadioButton).Checked = True
            CType(frm.Controls.Find("BtnOK", True)(0), Button).PerformClick()
            Application.DoEvents()

            Dim viewer As FrmViewControlLL = haupt.MdiChildren.OfType(Of FrmViewControlLL)().Single()
            Dim vorschau = CType(viewer.Controls.Find("ListLabelPreviewControl1", True)(0), combit.Reporting.ListLabelPreviewControl)
            Dim text As String = File.ReadAllText(vorschau.FileName.Replace("\"c, Path.DirectorySeparatorChar))

            Assert.Contains("Leistungen1.lst", text)
            Assert.Contains("Anzahl = 2", text)
            Assert.Contains(vbTab & "100110" & vbTab & "Beratung vor Ort" & vbTab, text)
            Assert.Contains(vbTab & "100220" & vbTab & "Planung im Büro" & vbTab, text)
        End Using
    End Sub

End Class
