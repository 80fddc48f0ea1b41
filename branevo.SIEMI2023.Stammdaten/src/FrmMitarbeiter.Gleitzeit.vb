' Computes an employee's flextime balance for one fiscal year and fills the fiscal-year combo box
' of the employee form. GleitzeitGuthabenLesen opens its own connection and runs two queries on
' one command object. The first sums the booked hours, and the second reads the yearly Soll-Ist
' row with monthly employment percentages and monthly target hours. PopulateGJahr loads the years
' for the current firm into CmbGJahr and preselects the newest one. Both methods build their SQL
' in the shared SqlString variable and report SqlExceptions in a message box instead of rethrowing
' them.
Imports System.Data.SqlClient
Imports branevo.SIEMI2023.Common

Partial Public Class FrmMitarbeiter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns booked hours plus the Vorjahr column minus the weighted yearly target. It returns 0
    ''' when strGJ is not numeric. Example: 1700 booked, 20 carried over, 160 target hours at 100%
    ''' in all twelve months gives 1700 + 20 - 1920 = -200.
    ''' </summary>
    Private Function GleitzeitGuthabenLesen(intMitId As Integer, strGJ As String, strSollIstJahr As String) As Double

        Dim intG As Integer
        Dim dblGSumme As Double
        Dim dblGFerienJahr As Double
        Dim dblGSollZeit As Double
        Dim dbGSollZeitYear(11) As Double
        Dim dbGSollZeitMonth(11) As Double
        Dim dblGVon As Date                                     'Von Datum
        Dim dblGBis As Date                                     'Bis Datum
        Dim myConnection As New SqlConnection                   'Datenbankconnection
        Dim myCommand As New SqlCommand                         'Datenbankcommand
        Dim myReader As SqlClient.SqlDataReader                 'Datenbankdreader
        If Not IsNumeric(strGJ) Then Return 0
        ' The bounds are built as day.month.year strings and converted implicitly to Date, so the
        ' query covers the whole year inclusively.
        dblGVon = "01.01." & strGJ
        dblGBis = "31.12." & strGJ
        myConnection.ConnectionString = ModuleVariablen.myConnectionString      'Datenbankverbindung aufbauen
        myConnection.Open()                                     'Datenbankverbindung öffnen

        'Summieren der Anzahl aus mRapporte für die Leistungen mit Code 100000 bis 399999 und 900000 bis 999999
        SqlString = "SELECT Sum(Anzahl)AS SumAnzahl from mrapporte,mLeistungen"
        SqlString += " where MitarbeiterId = @MitarbeiterId "
        SqlString += " and (RapporteDatum >= @RapporteDatumVon "
        SqlString += " and RapporteDatum <= @RapporteDatumBis )"
        SqlString += " and (FakturenArt = 0 or FakturenArt = 1)"
        SqlString += " and mrapporte.LeistungenId=mLeistungen.LeistungenId"
        SqlString += " and ((mLeistungen.LeistungenCode between 100000 and 399999) or (mLeistungen.LeistungenCode between 900000 and 999999))"

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
            myCommand.Parameters.Add("@RapporteDatumVon", SqlDbType.SmallDateTime, 8, "RapporteDatum").Value = dblGVon
            myCommand.Parameters.Add("@RapporteDatumBis", SqlDbType.SmallDateTime, 8, "RapporteDatum").Value = dblGBis
            myReader = myCommand.ExecuteReader
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    ' SUM yields one row, which is NULL when no report matches; in that case
                    ' dblGSumme stays 0.
                    dblGSumme = myReader.GetDouble(0)
                End If
            Loop
            myReader.Close()
            ' FormatNumber rounds to two decimals through a formatted string, which is converted
            ' back to Double on assignment.
            dblGSumme = FormatNumber(dblGSumme, 2, , , )
        Catch dbex As SqlException
            ' On a database error the sum stays 0 and the method carries on with the target query.
            MsgBox("Fehler bei der Berechnung der Ist-Zeit für das Gleitzeitsaldo: " + dbex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try

        'Addieren von Gleitzeitguthaben aus gemass der Manuellen Übertragung in des 
        SqlString = "Select mMitarbeiterSollIst.Anstellung1, mMitarbeiterSollIst.Anstellung2, mMitarbeiterSollIst.Anstellung3, mMitarbeiterSollIst.Anstellung4, mMitarbeiterSollIst.Anstellung5, mMitarbeiterSollIst.Anstellung6, mMitarbeiterSollIst.Anstellung7, mMitarbeiterSollIst.Anstellung8, mMitarbeiterSollIst.Anstellung9, mMitarbeiterSollIst.Anstellung10, mMitarbeiterSollIst.Anstellung11, mMitarbeiterSollIst.Anstellung12,"
        SqlString += " mMitarbeiterSollIst.Ferien,mMitarbeiterSollIst.FerienVJ,mMitarbeiterSollIst.Vorjahr,mMitarbeiterSollIst.Frei1,mMitarbeiterSollIst.Frei2,"
        SqlString += " mSollZeit.Month1,mSollZeit.Month2,mSollZeit.Month3,mSollZeit.Month4,mSollZeit.Month5,mSollZeit.Month6,"
        SqlString += " mSollZeit.Month7,mSollZeit.Month8,mSollZeit.Month9,mSollZeit.Month10,mSollZeit.Month11,mSollZeit.Month12, mMitarbeiterSollIst.Anstellung "
        SqlString += " FROM mMitarbeiterSollIst Inner Join mSollZeit ON mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId"
        SqlString += " Where mMitarbeiterSollIst.GJahr = @GJahr2 "
        SqlString += " AND mMitarbeiterSollIst.MitarbeiterId = @MitarbeiterId2 "
        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            'Für dieses Jahr auslesen
            myCommand.Parameters.Add("@GJahr2", SqlDbType.VarChar, 10, "GJahr").Value = strGJ.Trim
            myCommand.Parameters.Add("@MitarbeiterId2", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitId
            myReader = myCommand.ExecuteReader
            'Mitarbeiterstammdaten
            Do While myReader.Read
                For intG = 0 To 11
                    If Not myReader.IsDBNull(intG) Then

                        ' Columns 0 to 11 are Anstellung1 to Anstellung12, the employment
                        ' percentage for each month.
                        dbGSollZeitYear(intG) = myReader.GetDouble(intG)
                    End If
                Next
                'Vorjahr
                If Not myReader.IsDBNull(14) Then
                    ' Index 14 is mMitarbeiterSollIst.Vorjahr in the select list, the carried-over
                    ' balance, even though the variable name says holidays.
                    dblGFerienJahr = myReader.GetDouble(14)
                End If
                'SollZeiten
                For intG = 0 To 11
                    If Not myReader.IsDBNull(17 + intG) Then

                        ' Columns 17 to 28 are Month1 to Month12 of mSollZeit, the target hours
                        ' for each month.
                        dbGSollZeitMonth(intG) = myReader.GetDouble(17 + intG)
                    End If
                Next
            Loop
            ' With no matching row both arrays stay zero, so the target is 0 and the result is
            ' just sum plus carry-over. Example: 170 hours at 80% adds 136.
            For intG = 0 To 11
                dblGSollZeit += (dbGSollZeitMonth(intG) * dbGSollZeitYear(intG)) / 100
            Next
            myReader.Close()
            dblGSollZeit = FormatNumber(dblGSollZeit, 2, , , )
        Catch dbex As SqlException
            MsgBox("Fehler beim Einlesen der Stammdaten des Mitarbeiters: " + dbex.Message, MsgBoxStyle.Critical, "SIEMI")
        End Try
        myConnection.Close()                                    'Datenbankverbinung getrennt

        ' A failed query leaves its part at 0, so the result can be partial rather than an error.
        Return dblGSumme + dblGFerienJahr - dblGSollZeit
    End Function

    ''' <summary>
    ''' Lists the distinct fiscal years of the current firm (ModuleVariablen.gFirma) whose
    ''' target-time record has Status '0', newest first.
    ''' </summary>
    Private Sub PopulateGJahr()
        Dim myConnection As New SqlConnection                   'Datenbankconnection
        Dim myCommand As New SqlCommand                         'Datenbankcommand
        Dim myReader As SqlDataReader

        SqlString = "Select distinct gJahr from mMitarbeiterSollist inner join mSollZeit on mMitarbeiterSollIst.SollZeitId = mSollZeit.SollZeitId where mMitarbeiterSollIst.FirmaId = @FirmaId and mSollZeit.Status='0' Order By gJahr desc"

        myConnection.ConnectionString = ModuleVariablen.myConnectionString      'Datenbankverbindung aufbauen
        myConnection.Open()                                     'Datenbankverbindung öffnen

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = SqlString
            myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = ModuleVariablen.gFirma
            myReader = myCommand.ExecuteReader
            CmbGJahr.Items.Clear()                              'Liste löschen
            ' The empty first entry lets the user select no year, and it pushes the newest year to
            ' index 1.
            CmbGJahr.Items.Add("")
            Do While myReader.Read
                If Not myReader.IsDBNull(0) Then
                    CmbGJahr.Items.Add(myReader.GetString(0))
                End If
            Loop
            myReader.Close()
        Catch dbex As SqlException
            MsgBox("Fehler beim Einlesen der Abteilungen :" & dbex.Message)
        End Try
        myConnection.Close()                                    'Datenbankverbinung getrennt
        ' Example: rows 2024 and 2023 give the items "", "2024", "2023", and index 1 selects 2024.
        If CmbGJahr.Items.Count > 1 Then                        'Combobox Gültigkeitsjahr letzten Eintrag Aktiv
            CmbGJahr.SelectedIndex = 1
        Else                                                    'ohne Eintrag cmb Gültigkeitsjahr mit dem aktuellen Jahr vorbesetzung
            ' When no year was found, or the query failed, the current calendar year is appended
            ' and selected so the combo box always has a valid year.
            CmbGJahr.Items.Add(CStr(DateAndTime.Year(Date.Today)))       'Jahr aufbauen. und eintragen
            CmbGJahr.SelectedIndex = CmbGJahr.Items.Count - 1
        End If

    End Sub

End Class
