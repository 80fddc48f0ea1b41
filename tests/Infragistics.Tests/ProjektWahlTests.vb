Imports System.Data.SqlClient
Imports System.IO
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Stammdaten
Imports Infragistics.Win.UltraWinGrid

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Choosing a project in FrmProjekteSuchen against the SQL Server stand-in (server from
''' SIEMI_SQLSERVER, else 127.0.0.1): the grid lists the projects, and "Wählen" hands back the code
''' in the row the user made active.
''' </summary>
Public Class ProjektWahlTests

    ''' <summary>
    ''' The same catalog name is written into the company list file and typed into CmbFirma, so the
    ''' login picks the line just written.
    ''' </summary>
    Private Const Katalog As String = "SIEMI_INFRAGISTICSTEST"

    Private Shared Function Feld(Of T As Control)(frm As Control, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Sub Anmelden()
        ' A fixed file in the temp folder is overwritten on each run. It holds one line,
        ' "catalog;server", which FrmLogin.FirmenLesen reads to fill CmbFirma.
        gFirmenTxt = Path.Combine(Path.GetTempPath(), "siemi-infragistics-tests-Firmen.txt")
        File.WriteAllText(gFirmenTxt, Katalog & ";" & If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1") & vbCrLf)
        myArrColorBackColor = {255, 240, 251, 255, 0}
        Using frm As New FrmLogin
            frm.FirmenLesen()
            Feld(Of ComboBox)(frm, "CmbFirma").Text = Katalog
            Feld(Of TextBox)(frm, "TxtBenutzer").Text = "Admin"
            Feld(Of TextBox)(frm, "TxtPasswort").Text = "admin"
            ' The test takes an empty return from Anmelden as a successful login. Sql below uses
            ' myConnectionString, so it runs only after this.
            Assert.Equal("", frm.Anmelden())
        End Using
    End Sub

    ''' <summary>
    ''' All statements share one open connection and run in the given order, without parameters and
    ''' outside any transaction. The first failing statement throws and skips the rest.
    ''' </summary>
    Private Shared Sub Sql(ParamArray astrSql() As String)
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            For Each strSql As String In astrSql
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProjekteSuchen_WaehlenGibtDenCodeDerAktivenZeile()
        Anmelden()
        ' The fixed Ids are deleted first so that a repeated run can insert them again. The
        ' address 9801 is recreated before the projects that refer to it through AdressenId.
        Sql("DELETE FROM mProjekte WHERE ProjekteId IN (9801, 9802, 9803, 9804)", "DELETE FROM mAdressen WHERE AdressenId = 9801",
            "INSERT INTO mAdressen (AdressenId, FirmaId, Suchschluessel) VALUES (9801, 1, 'IGKUNDE')")
        For Each strProjekt In {"9801, 'IGZ'", "9802, 'IGA'", "9803, 'IGM'"}
            ' Each string supplies ProjekteId and ProjekteCode. All three rows get FirmaId 1,
            ' ProjekteNummer '1' and address 9801.
            Sql("INSERT INTO mProjekte (ProjekteId, ProjekteCode, FirmaId, ProjekteNummer, AdressenId, ProjekteGruppen, Gesperrt) VALUES (" & strProjekt & ", 1, '1', 9801, '', 0)")
        Next
        ' Another company's project is not offered.
        Sql("INSERT INTO mProjekte (ProjekteId, ProjekteCode, FirmaId, ProjekteNummer, AdressenId, ProjekteGruppen, Gesperrt) VALUES (9804, 'IGF', 2, '1', 9801, '', 0)")
        Using frm As New FrmProjekteSuchen
            frm.Show()
            ' DoEvents lets the messages queued by Show run, so the grid is filled before its rows
            ' are read.
            Application.DoEvents()
            Dim grid = frm.Controls.OfType(Of UltraGrid)().Single()
            ' The code is taken from the second cell (index 1) of each row, in the order the grid
            ' shows them. That order follows the saved sort, not the insert order.
            Dim astrCodes = Enumerable.Range(0, grid.Rows.Count).Select(Function(i) CStr(grid.DisplayLayout.Rows(i).Cells(1).Value)).ToList()
            Assert.Contains("IGA", astrCodes)
            Assert.Contains("IGZ", astrCodes)
            Assert.DoesNotContain("IGF", astrCodes)

            ' The user clicks the row of IGA (wherever the saved sort put it) and presses "Wählen".
            Dim row = grid.Rows(astrCodes.IndexOf("IGA"))
            ' The old selection is cleared, then the row is made active and selected, as a mouse
            ' click would do. BtnWahl then reads the code of the active row.
            grid.Selected.Rows.Clear()
            row.Activate()
            row.Selected = True
            Feld(Of Button)(frm, "BtnWahl").PerformClick()
            Assert.Equal("IGA", frm.strProjekteCode)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            frm.Close()
        End Using
    End Sub

End Class
