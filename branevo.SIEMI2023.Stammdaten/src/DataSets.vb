' Typed DataSets of the forms' designers. dsAdressen, DsVonAdressen and DsBisAdressen hold the
' table mAdressen (AdressenId, FirmaId, Suchschluessel) that the address combos are bound to
' (DataMember "mAdressen"); dsVonProjekt and dsBisProjekt hold the table mProjekte (ProjekteId,
' FirmaId, ProjekteCode, ProjekteNummer) of the project combos. The forms' SqlDataAdapters fill
' them through their table mappings.

''' <summary>
''' The DataSet with the table mAdressen that the address DataSets share.
''' </summary>
<System.ComponentModel.DesignerCategory("code")>
Public MustInherit Class AdressenDataSet
    Inherits DataSet

    Private ReadOnly tablemAdressen As mAdressenDataTable

    Protected Sub New(ByVal strName As String)
        MyBase.New(strName)
        tablemAdressen = New mAdressenDataTable()
        Tables.Add(tablemAdressen)
    End Sub

    Public ReadOnly Property mAdressen() As mAdressenDataTable
        Get
            Return tablemAdressen
        End Get
    End Property

    ''' <summary>
    ''' The addresses of a company: id, company and search key.
    ''' </summary>
    Public Class mAdressenDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("mAdressen")
            Columns.Add("AdressenId", GetType(Integer))
            Columns.Add("FirmaId", GetType(Integer))
            Columns.Add("Suchschluessel", GetType(String))
        End Sub
    End Class
End Class

Public Class dsAdressen
    Inherits AdressenDataSet
    Public Sub New()
        MyBase.New("dsAdressen")
    End Sub
End Class

Public Class DsVonAdressen
    Inherits AdressenDataSet
    Public Sub New()
        MyBase.New("DsVonAdressen")
    End Sub
End Class

Public Class DsBisAdressen
    Inherits AdressenDataSet
    Public Sub New()
        MyBase.New("DsBisAdressen")
    End Sub
End Class

''' <summary>
''' The DataSet with the table mProjekte of the project combos.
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

Public Class dsVonProjekt
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsVonProjekt")
    End Sub
End Class

Public Class dsBisProjekt
    Inherits ProjekteDataSet
    Public Sub New()
        MyBase.New("dsBisProjekt")
    End Sub
End Class
