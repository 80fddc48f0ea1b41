Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleVariablen

''' <summary>
''' The project choice that the evaluation windows share: the project range (by code or by number)
''' with an optional department, then the project and address group filters, as FrmAusStuPro does
''' it. Returns the chosen ProjekteIds as a comma list, "" when none is left.
''' </summary>
Friend Module ModuleAuswahl

    Friend Function ProjekteAuswahl(bolNachNummer As Boolean, strVon As String, strBis As String, intAbteilungId As Integer,
                                    strProGru As String, strAdrGru As String) As String
        Dim strProjektId As String = ""
        Using cn As New SqlConnection(myConnectionString)
            cn.Open()
            Dim cmd As New SqlCommand("", cn)
            If bolNachNummer Then
                cmd.CommandText = "SELECT ProjekteId FROM mProjekte WHERE FirmaId = @FirmaId AND ProjekteNummer >= @von AND ProjekteNummer <= @bis "
            Else
                cmd.CommandText = "SELECT ProjekteId FROM mProjekte WHERE FirmaId = @FirmaId AND ProjekteCode >= @von AND ProjekteCode <= @bis "
            End If
            cmd.Parameters.Add("@FirmaId", SqlDbType.Int).Value = gFirma
            cmd.Parameters.Add("@von", SqlDbType.VarChar, 50).Value = strVon.Trim
            cmd.Parameters.Add("@bis", SqlDbType.VarChar, 50).Value = strBis.Trim
            If intAbteilungId > 0 Then
                cmd.CommandText &= " AND AbteilungId = @AbteilungId "
                cmd.Parameters.Add("@AbteilungId", SqlDbType.Int).Value = intAbteilungId
            End If
            strProjektId = IdListe(cmd)

            ' Project groups: the projects whose groups hold every chosen group.
            If strProjektId.Length > 0 And strProGru.Length > 0 Then
                strProjektId = GruppenFiltern(cn, "SELECT ProjekteId, ProjekteGruppen FROM mProjekte WHERE ProjekteId IN (" & strProjektId & ")", strProGru)
            End If
            ' Address groups: the projects whose address holds every chosen group.
            If strProjektId.Length > 0 And strAdrGru.Length > 0 Then
                Dim strAdressen As String = GruppenFiltern(cn, "SELECT DISTINCT mAdressen.AdressenId, mAdressen.AdressenGruppen FROM mAdressen, mProjekte WHERE mAdressen.AdressenId = mProjekte.AdressenId AND mProjekte.ProjekteId IN (" & strProjektId & ")", strAdrGru)
                If strAdressen.Length = 0 Then Return ""
                cmd = New SqlCommand("SELECT DISTINCT ProjekteId FROM mProjekte WHERE ProjekteId IN (" & strProjektId & ") AND AdressenId IN (" & strAdressen & ")", cn)
                strProjektId = IdListe(cmd)
            End If
        End Using
        Return strProjektId
    End Function

    ''' <summary>
    ''' The ids of the first column as "1,2,3".
    ''' </summary>
    Private Function IdListe(cmd As SqlCommand) As String
        Dim lst As New List(Of String)
        Using rdr As SqlDataReader = cmd.ExecuteReader()
            While rdr.Read()
                If Not rdr.IsDBNull(0) Then lst.Add(CStr(rdr.GetInt32(0)))
            End While
        End Using
        Return String.Join(",", lst)
    End Function

    Private Function GruppenFiltern(cn As SqlConnection, strSql As String, strGruppen As String) As String
        Dim lstId As New List(Of Integer)
        Dim lstGru As New List(Of String)
        Using rdr As SqlDataReader = New SqlCommand(strSql, cn).ExecuteReader()
            While rdr.Read()
                lstId.Add(rdr.GetInt32(0))
                lstGru.Add(If(rdr.IsDBNull(1), "", rdr.GetString(1)))
            End While
        End Using
        ' GruppenText leaves out the last slot, as the forms' grown arrays always end in an empty one.
        lstId.Add(0)
        lstGru.Add("")
        Dim strIds As String = ModuleTools.GruppenText(lstId.ToArray, lstGru.ToArray, strGruppen, False)
        Return strIds.TrimEnd(","c)
    End Function

End Module
