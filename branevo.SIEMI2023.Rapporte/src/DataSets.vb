' Typed DataSets of the forms' designers. DsVonProjekt, dsVonProjekt1, dsBisProjekt and
' dsProjekte hold the table mProjekte (ProjekteId, FirmaId, ProjekteCode, ProjekteNummer) that
' the project combos are bound to (DataMember "mProjekte"); the forms' SqlDataAdapters and the
' mProjekteTableAdapter classes fill it from the database. dsRapport holds no table: the grid
' of FrmRapporteUebersichtProjekt gets its own.

''' <summary>
''' The DataSet with the table mProjekte that the project DataSets share.
''' </summary>
<System.ComponentModel.DesignerCategory("code")>
Public MustInherit Class ProjekteDataSet
    Inherits DataSet

    Private ReadOnly tablemProjekte As mProjekteDataTable

    Protected Sub New(ByVal strName As String)
        MyBase.New(strName)
        tablemProjekte = New mProjekteDataTable()
        Tables.Add(tablemProjekte)
    End Sub

    Public ReadOnly Property mProjekte() As mProjekteDataTable
        Get
            Return tablemProjekte
        End Get
    End Property

    ''' <summary>
    ''' The projects of a company: id, company, code and number.
    ''' </summary>
    Public Class mProjekteDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("mProjekte")
            Columns.Add("ProjekteId", GetType(Integer))
            Columns.Add("FirmaId", GetType(Integer))
            Columns.Add("ProjekteCode", GetType(String))
            Columns.Add("ProjekteNummer", GetType(String))
        End Sub
    End Class
End Class

Public Class DsVonProjekt
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsVonProjekt")
    End Sub
End Class

Public Class dsVonProjekt1
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsVonProjekt1")
    End Sub
End Class

Public Class dsBisProjekt
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsBisProjekt")
    End Sub
End Class

Public Class dsProjekte
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsProjekte")
    End Sub
End Class

<System.ComponentModel.DesignerCategory("code")>
Public Class dsRapport
    Inherits DataSet
    Public Sub New()
        MyBase.New("dsRapport")
    End Sub
End Class
