''' <summary>
''' Invoicing the open work of one project (FrmFakturenFakturieren with one project chosen): the
''' project dialog FrmFakturenFakturierenProjekte, holding that project, under the names that
''' this caller sets. lngVonFakNr and lngBisFakNr are the invoice number range, which the caller
''' reads the new invoice number from afterwards.
''' </summary>
Public Class FrmFakturenFakturierenUeLst
    Inherits FrmFakturenFakturierenProjekte

    Public lngVonFakNr As Long
    Public lngBisFakNr As Long

    Public WriteOnly Property intProjekteId As Integer
        Set(value As Integer)
            strProjekteId = CStr(value)
        End Set
    End Property

    Public WriteOnly Property strMitarbeiter As String
        Set(value As String)
            strMitarbeiterId = value
        End Set
    End Property

    Public WriteOnly Property strLeistungen As String
        Set(value As String)
            strLeistungenId = value
        End Set
    End Property

    Public WriteOnly Property strRapJahr As String
        Set(value As String)
            strJahr = value
        End Set
    End Property

    Public WriteOnly Property dteVonDatum As Date
        Set(value As Date)
            dtVonDatum = value
        End Set
    End Property

    Public WriteOnly Property dteBisDatum As Date
        Set(value As Date)
            dtBisDatum = value
        End Set
    End Property

    Public WriteOnly Property dteFakDatum As Date
        Set(value As Date)
            dtFakDatum = value
        End Set
    End Property

End Class
