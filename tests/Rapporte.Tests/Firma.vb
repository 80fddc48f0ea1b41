Imports System.Data.SqlClient
Imports System.Reflection
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleTools

' Windows Forms under Mono is not thread-safe: the tests run one after another.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh company catalog on the SQL Server stand-in (SIEMI_SQLSERVER, default 127.0.0.1),
''' logged in as the program's login leaves it, with one project, the services invoicing needs
''' and a VAT rate of 8.1 % exclusive. The forms are reached through their own members.
''' </summary>
Public Class Firma

    ''' <summary>
    ''' The constructor writes shared globals, so every test sees the state of the most recently
    ''' built Firma. The culture is set first, which makes formatting inside the program follow
    ''' de-CH. The eight hex characters give each instance its own catalog name.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-CH")
        myServer = If(Environment.GetEnvironmentVariable("SIEMI_SQLSERVER"), "127.0.0.1")
        myDB = "RAPTEST_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        StartDBSQL()
        gFirma = 1 : gKurzz = "ADMIN" : gStatus = 1 : gStatusName = "Admin" : gUserId = 1
        gProjektBezeichnungEZ = "Projekt" : gProjektBezeichnungEW = "Projekt" : gProjektBezeichnungMZ = "Projekte"
        gBeginnGeschaeftsJahr = New Date(Date.Today.Year, 1, 1)
        gLeitWaehrung = "CHF" : gWoerterbuchAus = 1
        myArrColorBackColor = {255, 240, 251, 255} : myArrColorMarkierung1 = {255, 255, 200, 200}
        myArrColorMarkierung2 = {255, 200, 255, 200} : myArrColorMarkierung3 = {255, 0, 0, 255}
        Sql("DELETE FROM dMWST") ' the test's own rates in place of the seed's
        ' Code 1 is exclusive and code 2 inclusive, both at 8.1 %. Services 1 and 7 use them in
        ' that order.
        Sql("INSERT INTO dMWST (Mwstid, MWSTCode, Satz, Satz2, InklExkl, FirmaId) VALUES (1, 1, 8.1, 8.1, 'E', 1)")
        Sql("INSERT INTO dMWST (Mwstid, MWSTCode, Satz, Satz2, InklExkl, FirmaId) VALUES (2, 2, 8.1, 8.1, 'I', 1)")
        Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, StundenAnsatz1, StundenAnsatzNr, Faktor, MWSTId, Status) VALUES (1, 100100, 'Beratung', 1, '0', 'Std', 150, 1, 1, 1, '0')")
        Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, StundenAnsatz1, StundenAnsatzNr, Faktor, MWSTId, Status) VALUES (7, 100200, 'Beratung inkl.', 1, '0', 'Std', 150, 1, 1, 2, '0')")
        ' The five flat-rate services get consecutive ids: 700000→2, 700100→3, 700200→4, 700300→5,
        ' 700400→6. A test's "service 2" is therefore 700000.
        Dim intId As Integer = 2
        For Each intCode As Integer In New Integer() {700000, 700100, 700200, 700300, 700400}
            Sql("INSERT INTO mLeistungen (LeistungenId, LeistungenCode, Bezeichnung, FirmaId, gesperrt, Einheit, Faktor, MWSTId, Status) VALUES (" & intId & ", " & intCode & ", 'L" & intCode & "', 1, '0', 'Fr.', 1, 1, '0')")
            intId += 1
        Next
        ' Project 1 has MWSTBerechnen '0' and project 2 has '1'. Both bill address 1 in currency
        ' 1.
        Sql("INSERT INTO mProjekte (ProjekteId, ProjekteCode, ProjekteNummer, FirmaId, Gesperrt, AdressenId, WaehrungId, MWSTBerechnen, Status, ProjekteGruppen) VALUES (1, 'P1', '1001', 1, '0', 1, 1, '0', '0', '" & LeereProjektgruppe() & "')")
        Sql("INSERT INTO mProjekte (ProjekteId, ProjekteCode, ProjekteNummer, FirmaId, Gesperrt, AdressenId, WaehrungId, MWSTBerechnen, Status, ProjekteGruppen) VALUES (2, 'P2', '1002', 1, '0', 1, 1, '1', '0', '" & LeereProjektgruppe() & "')")
    End Sub

    ''' <summary>
    ''' Each statement opens its own connection and runs outside any transaction. SQL errors
    ''' propagate to the test as SqlException.
    ''' </summary>
    Public Shared Sub Sql(ByVal strSQL As String)
        Using con As New SqlConnection(myConnectionString)
            con.Open()
            Using cmd As New SqlCommand(strSQL, con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row. That is Nothing when there are no
    ''' rows, and DBNull when the value is NULL.
    ''' </summary>
    Public Shared Function Wert(ByVal strSQL As String) As Object
        Using con As New SqlConnection(myConnectionString)
            con.Open()
            Using cmd As New SqlCommand(strSQL, con)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>An open report of employee 1 (ADMIN) on project intProjekt, service intLeistung.</summary>
    Public Shared Sub Rapport(ByVal intId As Integer, ByVal intProjekt As Integer, ByVal intLeistung As Integer, ByVal dblAnzahl As Double, ByVal dblAnsatz As Double, ByVal dblRabatt As Double, Optional ByVal intMwst As Integer = 1)
        ' Str writes a period as the decimal point whatever the culture, with a leading space for
        ' non-negative values. For example, 2.5 becomes " 2.5", where de-CH formatting could give
        ' "2,5" and break the SQL. FakturenArt '0' leaves the report open.
        Sql("INSERT INTO mRapporte (RapporteId, LeistungenId, RapporteDatum, AnsatzNummer, Anzahl, FakturenArt, Kommentar, AnsatzBetrag, WaehrungId, ProAnzahl, Rabatt, ProjekteId, MitarbeiterId, RapporteNummer, LeistungenFaktor, MWSTId, WaehrungFaktor, AnzahlFW, Jahr) VALUES (" _
            & intId & ", " & intLeistung & ", '" & Date.Today.ToString("yyyy-MM-dd") & "', 1, " & Str(dblAnzahl) & ", '0', 'Arbeit', " & Str(dblAnsatz) & ", 1, 1, " & Str(dblRabatt) & ", " & intProjekt & ", 1, '1', 1, " & intMwst & ", 1, 0, '')")
    End Sub

    '''<summary>The repository's folder (the one that holds SIEMI2023), found from the test's own.</summary>
    Public Shared Function Wurzel() As String
        ' BaseDirectory ends with a separator. TrimEnd removes it so that GetDirectoryName moves
        ' up one level each pass.
        Dim strWurzel As String = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.Directory.Exists(IO.Path.Combine(strWurzel, "SIEMI2023"))
            strWurzel = IO.Path.GetDirectoryName(strWurzel.TrimEnd(IO.Path.DirectorySeparatorChar))
        End While
        Return strWurzel
    End Function

    ''' <summary>A form shown in a main window, as the program shows it.</summary>
    Public Shared Function Zeigen(Of T As Form)(ByVal frm As T) As T
        ' Each call makes its own MDI container. DoEvents lets the form's load and show handlers
        ' run before the test touches its controls.
        Dim mdi As New Form With {.IsMdiContainer = True}
        mdi.Show()
        frm.MdiParent = mdi
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Fields are searched first and then properties, level by level up the base types. Returning
    ''' Object lets callers set .Text, .Checked or .Value late-bound.
    ''' </summary>
    Public Shared Function Feld(ByVal o As Object, ByVal strName As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            ' Controls declared WithEvents are properties.
            Dim pi As PropertyInfo = t.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If pi IsNot Nothing Then Return pi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(strName)
    End Function

    ''' <summary>
    ''' Only fields are searched here, not properties.
    ''' </summary>
    Public Shared Sub Setzen(ByVal o As Object, ByVal strName As String, ByVal objWert As Object)
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then fi.SetValue(o, objWert) : Return
            t = t.BaseType
        End While
        Throw New MissingMemberException(strName)
    End Sub

    ''' <summary>
    ''' A method is matched by name and parameter count alone, with the most derived type searched
    ''' first. Exceptions from the method arrive wrapped in TargetInvocationException, and ByRef
    ''' results are copied back into args.
    ''' </summary>
    Public Shared Function Aufruf(ByVal o As Object, ByVal strName As String, ParamArray args() As Object) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            For Each mi As MethodInfo In t.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
                If mi.Name = strName AndAlso mi.GetParameters().Length = args.Length Then Return mi.Invoke(o, args)
            Next
            t = t.BaseType
        End While
        Throw New MissingMethodException(strName)
    End Function

    ''' <summary>Runs aufruf and answers each message box it shows with antwort; returns their texts.</summary>
    Public Shared Function MitMeldungen(ByVal aufruf As Action, Optional ByVal antwort As DialogResult = DialogResult.OK) As String
        Dim strText As String = ""
        ' The Windows Forms timer ticks on the UI thread while a modal message box pumps messages.
        ' That lets the tick find the box and close it by setting DialogResult.
        Dim objTimer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub()
                                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                          ' Mono's message box keeps its text in this field.
                                          Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                          ' Forms without this field are skipped, so the test's
                                          ' own windows stay open.
                                          If fi IsNot Nothing Then
                                              strText &= CStr(fi.GetValue(f)) & vbLf
                                              f.DialogResult = antwort
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        Try
            aufruf()
        Finally
            ' The timer is stopped in Finally, even when aufruf throws, so it cannot close forms
            ' of later tests.
            objTimer.Stop()
            objTimer.Dispose()
        End Try
        Return strText
    End Function

End Class
