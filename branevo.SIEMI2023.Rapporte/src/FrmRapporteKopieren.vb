' Copies all time entries (mRapporte rows) of one employee and report number into a new report
' number, possibly for a different employee, and shifts each entry's date into a chosen year plus
' a day offset. On load the form fills both employee combo boxes and sets starting values.
' BtnOK_Click runs DatenUeberpruefung, collects the matching source ids, then reads each row,
' inserts a copy and copies or moves its attachments. When the delete box is checked, the source
' entries whose copy succeeded are deleted afterwards in one statement. The other handlers manage
' text selection and focus tracking, and on close the form notifies the IFormAction found through
' GetMIDParent.
Option Explicit On

Imports System.Data.SqlClient
Imports Infragistics.Win
Imports branevo.SIEMI2023.Common
Imports branevo.SIEMI2023.Common.ModuleTools

Public Class FrmRapporteKopieren
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Holds the SQL text built in PopulateMitarbeiter; no other method here uses it.
  ''' </summary>
  Private SqlString As String
  ''' <summary>
  ''' Tab index of the editor or combo box that last lost focus, set by the Leave handlers.
  ''' On_MouseClick compares against it to select the text only on the first click into a field.
  ''' </summary>
  Private intLastField As Integer

#Region " Initialisierung "

  Private Sub FrmRapporteKopieren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.BackColor = Color.FromArgb(myArrColorBackColor(0), myArrColorBackColor(1), myArrColorBackColor(2), myArrColorBackColor(3))

    ' The combo boxes must be filled first, because PopulateMitarbeiter sets CmbVonMit.Text to
    ' gKurzz, and RapporteNrLesen below reads that text to preset the source report number.
    PopulateMitarbeiter()
    UneVonRapNr.Value = RapporteNrLesen(CmbVonMit.Text, "0"c, "1"c)
    UneNachRapNr.Value = 0
    UneJahr.Value = Year(Today())
    UneTage.Value = 0
  End Sub

  Private Sub PopulateMitarbeiter()
    'hier alle Mitarbeiter in die ComboBoxen einlesen
    Dim myConnection As New SqlConnection
    Dim mySqlCommand As New SqlCommand
    Dim myReader As SqlDataReader

    ' Loads the abbreviations of every employee of the current firm (gFirma), sorted, into both
    ' combo boxes at once, so both lists always hold the same entries.
    SqlString = "SELECT Kurzzeichen from mMitarbeiter where FirmaId = @FirmaId "
    SqlString &= " ORDER BY Kurzzeichen"

    myConnection.ConnectionString = myConnectionString
    myConnection.Open()
    Try
      mySqlCommand.Connection = myConnection
      mySqlCommand.CommandText = SqlString
      mySqlCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma

      myReader = mySqlCommand.ExecuteReader()

      CmbVonMit.Items.Clear()
      CmbNachMit.Items.Clear()
      Do While myReader.Read
        ' With gEigeneDaten set, only the row whose trimmed abbreviation equals gKurzz is added,
        ' so each list holds at most the user's own entry. Otherwise all rows are added untrimmed.
        If gEigeneDaten Then
          If myReader.GetString(0).Trim = gKurzz Then
            CmbVonMit.Items.Add(myReader.GetString(0))
            CmbNachMit.Items.Add(myReader.GetString(0))
          End If
        Else
          CmbVonMit.Items.Add(myReader.GetString(0))
          CmbNachMit.Items.Add(myReader.GetString(0))
        End If
      Loop

      myReader.Close()
    Catch myException As SqlException
      MsgBox(myException.Message, MsgBoxStyle.Critical, "SIEMI")
    End Try
    myConnection.Close()

    ' Both boxes start on the current user's abbreviation whether or not that entry was loaded.
    CmbVonMit.Text = gKurzz
    CmbNachMit.Text = gKurzz

  End Sub

#End Region

#Region " Buttons "

  Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
    Me.Close()
  End Sub

  Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
    'Copy rapporte
    Dim intMitarbeiterId1 As Integer
    Dim intRapportNr1 As Integer
    Dim intRapportNr2 As Integer
    Dim intProzent As Integer
    Dim strSql As String

    Dim datRapDatum As Date
    Dim datNeuesDatum As Date
    Dim i As Integer
    Dim b As Integer
    Dim IntLeistungenId As Integer
    Dim intRapporteId As Integer
    Dim intProjekteId As Integer
    Dim intAnsatzNr As Integer
    Dim intWaehrungId As Integer
    Dim intJoinRapId As Integer
    Dim intMitarbeiterId2 As Integer
    Dim strKommentar As String
    Dim strBemerkung As String
    Dim strZeitIn As String
    Dim strZeitOut As String
    Dim strJahr As String
    Dim dbAnsatzBetrag As Double
    Dim dbAnzahl As Double
    Dim dbProAnzahl As Double
    Dim dbRabatt As Double
    Dim dbAnzahlFW As Double
    Dim dbWaehrungFaktor As Double
    Dim dbLeistungenFaktor As Double
    Dim chrLeistungenFlag As Char
    Dim chrFWflag As Char
    Dim chrFaktArt1 As Char
    Dim chrFaktArt2 As Char
    Dim chrFaktArtNach As Char

    Dim strRapportIds As String
    Dim intLeistCount As Integer
    Dim intRapornCount As Integer
    Dim intRapporteIds() As Integer
    Dim strRapDate As String

    Dim myDataReader As SqlClient.SqlDataReader
    Dim myDataReader2 As SqlClient.SqlDataReader
    Dim myConnection1 As New SqlClient.SqlConnection
    Dim myCommand1 As New SqlClient.SqlCommand
    Dim myCommand2 As New SqlClient.SqlCommand

    Dim tstamp As String

    ' Nothing is read or written unless every input check passes and, when deleting, the user has
    ' confirmed.
    If DatenUeberpruefung() Then
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
      ' Starts a one-element array. The read loop below grows it one step ahead of intLeistCount,
      ' so only indexes 0 to intLeistCount-1 hold source ids.
      ReDim Preserve intRapporteIds(0)

      intRapporteIds(0) = 0

      ' Taken once before the loop, so every copy made in this run gets the same UpdatedDate.
      tstamp = Date.Now

      ' The source radio buttons choose two FakturenArt values for the search. The Aufgaben and
      ' Budget options repeat a single code ("8" or "9"), while the default option matches "0" or
      ' "1". The target option always writes one code.
      If RbVonAufgaben.Checked Then
        chrFaktArt1 = "8" : chrFaktArt2 = "8"
      ElseIf RbVonBudget.Checked Then
        chrFaktArt1 = "9" : chrFaktArt2 = "9"
      Else
        chrFaktArt1 = "0" : chrFaktArt2 = "1"
      End If
      If RbNachAufgaben.Checked Then
        chrFaktArtNach = "8"
      ElseIf RbNachBudget.Checked Then
        chrFaktArtNach = "9"
      Else
        chrFaktArtNach = "0"
      End If

      myConnection1.ConnectionString = myConnectionString
      myConnection1.Open()

      ' DatenUeberpruefung has already rejected abbreviations for which MitarbeiterIdLesen returns
      ' less than 1.
      intMitarbeiterId1 = MitarbeiterIdLesen(CmbVonMit.Text)
      intMitarbeiterId2 = MitarbeiterIdLesen(CmbNachMit.Text)

      ' Ordering by RapporteDatum makes the copies get inserted in date order.
      strSql = "SELECT RapporteId FROM mRapporte "
      strSql &= " WHERE MitarbeiterId = @MitarbeiterId1"
      strSql &= " AND mRapporte.RapporteNummer = @RapporteNummer1"
      strSql &= " AND (mRapporte.FakturenArt = @FakturenArt_1 or mRapporte.FakturenArt = @FakturenArt_2)"
      strSql &= " ORDER BY RapporteDatum"

      myCommand1.Connection = myConnection1
      myCommand1.CommandText = strSql
      myCommand1.Parameters.Add("@MitarbeiterId1", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId1
      myCommand1.Parameters.Add("@RapporteNummer1", SqlDbType.VarChar, 8, "RapporteNummer").Value = CType(UneVonRapNr.Value, String)
      myCommand1.Parameters.Add("@FakturenArt_1", SqlDbType.VarChar, 1, "FakturenArt").Value = chrFaktArt1
      myCommand1.Parameters.Add("@FakturenArt_2", SqlDbType.VarChar, 1, "FakturenArt").Value = chrFaktArt2
      intLeistCount = 0
      strRapportIds = ""
      myDataReader = myCommand1.ExecuteReader()

      Try
        Do While myDataReader.Read()
          If Not myDataReader.IsDBNull(0) Then
            ReDim Preserve intRapporteIds(intLeistCount + 1)
            intRapporteIds(intLeistCount) = myDataReader.GetValue(0)
            ' This builds the id list of the source entries, for example "12,15,20". The trailing
            ' comma is cut off below, and only when at least one id was read.
            strRapportIds = strRapportIds & CType(myDataReader.GetValue(0), String) & ","
            intLeistCount += 1
          End If
        Loop
        If strRapportIds.Trim.Length > 0 Then strRapportIds = Strings.Left(strRapportIds, strRapportIds.Length - 1)
      Catch myException As SqlException
        MsgBox("Fehler beim Lesen der Leistungen (RapporteId): " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
        myDataReader.Close()
        myConnection1.Close()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
      End Try
      ' The reader is closed before myCommand1 runs again, because a connection holds only one
      ' open SqlDataReader by default.
      myDataReader.Close()
      myCommand1.Dispose()

      ' With no matching source entry, only a message is shown and nothing is inserted or deleted.
      If intLeistCount > 0 Then

        ' The id list is rebuilt during copying, so that it ends up holding only the ids whose
        ' insert succeeded. The delete step uses this list.
        strRapportIds = ""
        For intRapornCount = 0 To intLeistCount - 1
          strSql = "SELECT RapporteDatum, ProjekteId, AnsatzNummer, AnsatzBetrag, LeistungenId, LeistungenFlag, LeistungenFaktor, Jahr, Anzahl, AnzahlFW, WaehrungId, WaehrungFaktor, Kommentar, ZeitIn, ZeitOut, MWSTId, FakturenArt, MitarbeiterId, ProAnzahl, Rabatt, Bemerkung "
          strSql &= " FROM mRapporte "
          ' Parameters added in earlier passes stay in myCommand1's collection, so the loop
          ' counter is appended to give each pass a distinct name. For example, the second pass
          ' uses @RapporteId1.
          strSql &= "WHERE RapporteId = @RapporteId" & intRapornCount

          myCommand1.Connection = myConnection1
          myCommand1.CommandText = strSql
          myCommand1.Parameters.Add("@RapporteId" & intRapornCount, SqlDbType.Int, 4, "RapporteId").Value = intRapporteIds(intRapornCount)
          myDataReader = myCommand1.ExecuteReader()

          'Get values...
          strJahr = ""
          strKommentar = ""
          strBemerkung = ""
          strZeitIn = ""
          strZeitOut = ""

          ' Reads the single row of this id. Null columns get defaults: today for the date, 1 for
          ' AnsatzNummer, "1" for LeistungenFlag, and 0 or an empty string elsewhere. MWSTId and
          ' FakturenArt are selected but not taken over.
          Try
            Do While myDataReader.Read()
              'RapporteDatum
              If myDataReader.IsDBNull(0) Then
                datRapDatum = Today
              Else
                datRapDatum = myDataReader.GetDateTime(0)
              End If

              'ProjekteId
              If myDataReader.IsDBNull(1) Then
                intProjekteId = 0
              Else
                intProjekteId = myDataReader.GetInt32(1)
              End If

              'AnsatznNummer
              If myDataReader.IsDBNull(2) Then
                intAnsatzNr = 1
              Else
                intAnsatzNr = myDataReader.GetInt32(2)
              End If

              'AnsatzBetrag
              If myDataReader.IsDBNull(3) Then
                dbAnsatzBetrag = 0.0
              Else
                dbAnsatzBetrag = myDataReader.GetDouble(3)
              End If

              'LeistungsId
              If myDataReader.IsDBNull(4) Then
                IntLeistungenId = 0
              Else
                IntLeistungenId = myDataReader.GetInt32(4)
              End If

              'LeistungsFlag
              If myDataReader.IsDBNull(5) Then
                chrLeistungenFlag = "1"
              Else
                chrLeistungenFlag = myDataReader.GetString(5)
              End If

              'LeistungsFaktor
              If myDataReader.IsDBNull(6) Then
                dbLeistungenFaktor = 0.0
              Else
                dbLeistungenFaktor = myDataReader.GetDouble(6)
              End If

              'Jahr
              If myDataReader.IsDBNull(7) Then
                strJahr = ""
              Else
                strJahr = myDataReader.GetString(7)
              End If

              'Anzahl
              If myDataReader.IsDBNull(8) Then
                dbAnzahl = 0.0
              Else
                dbAnzahl = myDataReader.GetDouble(8)
              End If

              'AnzahlFW
              If myDataReader.IsDBNull(9) Then
                dbAnzahlFW = 0.0
              Else
                dbAnzahlFW = myDataReader.GetDouble(9)
              End If

              'WaehrungId
              If myDataReader.IsDBNull(10) Then
                intWaehrungId = 0
              Else
                intWaehrungId = myDataReader.GetInt32(10)
              End If

              'WaehrungFaktor
              If myDataReader.IsDBNull(11) Then
                dbWaehrungFaktor = 0.0
              Else
                dbWaehrungFaktor = myDataReader.GetDouble(11)
              End If

              'Kommentar
              If myDataReader.IsDBNull(12) Then
                strKommentar = ""
              Else
                strKommentar = myDataReader.GetString(12)
              End If

              'ZeitIn
              If myDataReader.IsDBNull(13) Then
                strZeitIn = ""
              Else
                strZeitIn = myDataReader.GetString(13)
              End If

              'ZeitOut
              If myDataReader.IsDBNull(14) Then
                strZeitOut = ""
              Else
                strZeitOut = myDataReader.GetString(14)
              End If

              'MitarbeiterId
              If Not myDataReader.IsDBNull(17) Then
                intJoinRapId = myDataReader.GetInt32(17)
              End If

              'ProAnzahl
              If myDataReader.IsDBNull(18) Then
                dbProAnzahl = 0.0
              Else
                dbProAnzahl = myDataReader.GetDouble(18)
              End If

              'Rabatt
              If myDataReader.IsDBNull(19) Then
                dbRabatt = 0.0
              Else
                dbRabatt = myDataReader.GetDouble(19)
              End If

              'Bemerkung
              If myDataReader.IsDBNull(20) Then
                strBemerkung = ""
              Else
                strBemerkung = myDataReader.GetString(20)
              End If
            Loop
          Catch myException As SqlException
            MsgBox("Fehler beim Lesen der Leistung: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
            myDataReader.Close()
            ' A read error skips only this entry: it is neither copied nor added to the deletion
            ' list, and the loop goes on.
            Continue For
          End Try
          myDataReader.Close()

          ' Keeps day and month of the source date and takes the year from UneJahr, then adds
          ' UneTage days. For example, 15.3. with year 2024 and 7 days gives 22.3.2024. The string
          ' is parsed with the current culture's date rules.
          strRapDate = DateAndTime.Day(datRapDatum) & "." & Month(datRapDatum) & "." & UneJahr.Value()
          Try
            datNeuesDatum = CType(strRapDate, Date)
            intProzent = UneTage.Value()
            datNeuesDatum = datNeuesDatum.AddDays(intProzent)
          Catch myException As System.Exception
            MsgBox("Fehler beim Bestimmen des neuen Rapportdatums: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
            myConnection1.Close()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
          End Try

          ' Uses the same suffix scheme as above (@RapporteIdA0, @RapporteIdA1, ...) so the name
          ' does not clash with parameters already on myCommand1.
          strSql = "Select AnhangDatenId,RapporteId from mAnhang where RapporteId = @RapporteIdA" & intRapornCount
          myCommand1.Connection = myConnection1
          myCommand1.CommandText = strSql
          myCommand1.Parameters.Add("@RapporteIdA" & intRapornCount, SqlDbType.Int, 4, "RapporteId").Value = intRapporteIds(intRapornCount)
          myDataReader2 = myCommand1.ExecuteReader()

          Do While myDataReader2.Read()
            If Not myDataReader2.IsDBNull(0) Then
              Dim strAnhangDatenId As String = myDataReader2.GetValue(0)
            End If
          Loop
          myDataReader2.Close()

          ' A fresh command per entry keeps the fixed insert parameter names from colliding
          ' between passes.
          Dim myCommand As New SqlClient.SqlCommand
          strSql = "Insert Into mRapporte (RapporteNummer,MitarbeiterId,RapporteDatum,ProjekteId,AnsatzNummer,AnsatzBetrag,LeistungenId,LeistungenFlag,LeistungenFaktor,Jahr,Anzahl,ProAnzahl,Rabatt,AnzahlFW,WaehrungId,WaehrungFaktor,Kommentar,Bemerkung,ZeitIn,ZeitOut,FixSpesen,FakturenArt,SternFak,SessionId,Visum1,Visum2,Completed,UpdatedBy,UpdatedDate)"
          strSql &= " Values (@RapporteNummer,@MitarbeiterId,@RapporteDatum,@ProjekteId,@AnsatzNummer,@AnsatzBetrag,@LeistungenId,@LeistungenFlag,@LeistungenFaktor,@Jahr,@Anzahl,@ProAnzahl,@Rabatt,@AnzahlFW,@WaehrungId,@WaehrungFaktor,@Kommentar,@Bemerkung,@ZeitIn,@ZeitOut,@FixSpesen,@FakturenArt,@SternFak,@SessionId,@Visum1,@Visum2,@Completed,@UpdatedBy,@UpdatedDate) "

          Try
            myCommand.Connection = myConnection1
            myCommand.CommandText = strSql
            ' Every copy gets the same new report number and the target employee, whatever
            ' employee and number the source had.
            myCommand.Parameters.Add("@RapporteNummer", SqlDbType.VarChar, 8, "RapporteNummer").Value = UneNachRapNr.Value
            myCommand.Parameters.Add("@MitarbeiterId", SqlDbType.Int, 4, "MitarbeiterId").Value = intMitarbeiterId2
            myCommand.Parameters.Add("@RapporteDatum", SqlDbType.DateTime, 8, "RapporteDatum").Value = datNeuesDatum
            myCommand.Parameters.Add("@ProjekteId", SqlDbType.Int, 4, "ProjekteId").Value = intProjekteId
            myCommand.Parameters.Add("@AnsatzNummer", SqlDbType.Int, 4, "AnsatzNummer").Value = intAnsatzNr
            myCommand.Parameters.Add("@AnsatzBetrag", SqlDbType.Float, 6, "AnsatzBetrag").Value = dbAnsatzBetrag
            myCommand.Parameters.Add("@LeistungenId", SqlDbType.Int, 4, "intLeistungenId").Value = IntLeistungenId
            myCommand.Parameters.Add("@LeistungenFlag", SqlDbType.VarChar, 1, "LeistungenFlag").Value = chrLeistungenFlag
            myCommand.Parameters.Add("@LeistungenFaktor", SqlDbType.Float, 6, "LeistungenFaktor").Value = dbLeistungenFaktor
            myCommand.Parameters.Add("@Jahr", SqlDbType.VarChar, 6, "Jahr").Value = strJahr
            myCommand.Parameters.Add("@Anzahl", SqlDbType.Float, 6, "Anzahl").Value = dbAnzahl
            myCommand.Parameters.Add("@ProAnzahl", SqlDbType.Float, 6, "ProAnzahl").Value = dbProAnzahl
            myCommand.Parameters.Add("@Rabatt", SqlDbType.Float, 6, "Rabatt").Value = dbRabatt
            myCommand.Parameters.Add("@AnzahlFW", SqlDbType.Float, 6, "AnzahlFW").Value = dbAnzahlFW
            myCommand.Parameters.Add("@WaehrungId", SqlDbType.Int, 4, "WaehrungId").Value = intWaehrungId
            myCommand.Parameters.Add("@WaehrungFaktor", SqlDbType.Float, 6, "WaehrungFaktor").Value = dbWaehrungFaktor
            myCommand.Parameters.Add("@Kommentar", SqlDbType.VarChar, 3000, "Kommentar").Value = strKommentar.Trim
            myCommand.Parameters.Add("@Bemerkung", SqlDbType.VarChar, 3000, "Bemerkung").Value = strBemerkung.Trim
            myCommand.Parameters.Add("@ZeitIn", SqlDbType.VarChar, 8, "ZeitIn").Value = strZeitIn
            myCommand.Parameters.Add("@ZeitOut", SqlDbType.VarChar, 8, "ZeitOut").Value = strZeitOut
            ' Status fields are not taken from the source. The copy is inserted with FixSpesen
            ' "0", SternFak, SessionId and both Visum flags cleared, and Completed set to 1.
            myCommand.Parameters.Add("@FixSpesen", SqlDbType.VarChar, 1, "FixSpesen").Value = "0"
            myCommand.Parameters.Add("@FakturenArt", SqlDbType.VarChar, 1, "FakturenArt").Value = chrFaktArtNach
            myCommand.Parameters.Add("@SternFak", SqlDbType.Bit, 1, "SternFak").Value = 0
            myCommand.Parameters.Add("@SessionId", SqlDbType.VarChar, 100, "SessionId").Value = ""
            myCommand.Parameters.Add("@Visum1", SqlDbType.Bit, 1, "Visum1").Value = 0
            myCommand.Parameters.Add("@Visum2", SqlDbType.Bit, 1, "Visum2").Value = 0
            myCommand.Parameters.Add("@Completed", SqlDbType.Bit, 1, "Completed").Value = 1
            myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
            myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = tstamp

            myCommand.ExecuteNonQuery()
            intRapportNr2 = UneNachRapNr.Value
            ' RapporteIdLesen is called with the values just inserted, and its result b is the
            ' target for the source entry's attachments.
            b = RapporteIdLesen(intRapportNr2, intMitarbeiterId2, datNeuesDatum, intProjekteId, IntLeistungenId, dbAnzahl, strKommentar)
            ' When the sources will be deleted, attachments are moved, and only if b is positive.
            ' Otherwise they are copied, and that call is made regardless of b.
            If CbRapVonDel.Checked Then
              If b > 0 Then
                AnhangVerschieben(intRapporteIds(intRapornCount), b, "R")
              End If
            Else
              AnhangKopieren(intRapporteIds(intRapornCount), b, "R")
            End If
            ' Reached only when the insert did not raise a SqlException, so a failed copy never
            ' lands in the deletion list.
            strRapportIds = strRapportIds & CType(intRapporteIds(intRapornCount), String) & ","
          Catch myException As SqlException
            MsgBox("Fehler beim Speichern der neuen Leistung: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
          End Try


          myDataReader.Close()
          myCommand.Dispose()
          ' myCommand1 is reused in the next pass and for the delete step after this call.
          myCommand1.Dispose()


        Next intRapornCount
        ' Drops the trailing comma. When every copy failed the list stays empty, and the deletion
        ' below is skipped.
        If strRapportIds.Length > 0 Then strRapportIds = Strings.Left(strRapportIds, strRapportIds.Length - 1)

        ' Shown after the loop has run through, including when single entries were skipped with an
        ' error message above.
        MsgBox("Die Rapporte wurden erfolgreich kopiert!", MsgBoxStyle.Information, "SIEMI")

        ' The deletion runs once, after all copies, over the entries that were copied. It matches
        ' only chrFaktArt1, so with Rapporte as source, invoiced entries of type "1" are copied but
        ' not deleted.
        If CbRapVonDel.Checked AndAlso strRapportIds.Length > 0 Then
          strSql = "DELETE FROM mRapporte "
          strSql &= " WHERE RapporteId in (" & strRapportIds & ") "
          strSql &= " AND  mRapporte.FakturenArt = @FakturenArtDel"

          Try
            myCommand1.Connection = myConnection1
            myCommand1.CommandText = strSql
            ' The parameter is added to the same myCommand1 that still carries the earlier
            ' per-entry parameters, so it too needs a distinct name.
            myCommand1.Parameters.Add("@FakturenArtDel", SqlDbType.VarChar, 1, "FakturenArt").Value = chrFaktArt1.ToString()
            myCommand1.ExecuteNonQuery()
          Catch myException As SqlException
            MsgBox("Fehler beim Löschen der Leistungen: " & myException.Message, MsgBoxStyle.Critical, "SIEMI")
          End Try

          myCommand1.Dispose()
        End If
      Else
        MsgBox("Keine Leistungen mit diesen Kriterien zum Kopieren vorhanden!", MsgBoxStyle.Critical, "SIEMI")
      End If
      myConnection1.Close()
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End If
  End Sub

  ''' <summary>
  ''' Returns True when the input is usable, despite the variable name. Only the first failing check
  ''' is reported, in the order source employee, target employee, source number, target number, year
  ''' and then both employee ids.
  ''' </summary>
  Private Function DatenUeberpruefung() As Boolean
    Dim blnFehler As Boolean

    blnFehler = True
    'user input check  
    If CmbVonMit.Text.Trim.Length = 0 Then
      MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf CmbNachMit.Text.Trim.Length = 0 Then
      MsgBox("Bitte nach Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf UneVonRapNr.Value < 1 Then
      MsgBox("Von Rapport-Nr. nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf UneNachRapNr.Value < 1 Then
      MsgBox("Neue Rapport-Nr. nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf UneJahr.Value < 1900 Then
      MsgBox("Bitte ein gültiges Jahr eingeben!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf MitarbeiterIdLesen(CmbVonMit.Text) < 1 Then
      MsgBox("Von Mitarbeiter nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    ElseIf MitarbeiterIdLesen(CmbNachMit.Text) < 1 Then
      MsgBox("Nach Mitarbeiter nicht zugelassen!", MsgBoxStyle.Critical, "SIEMI")
      blnFehler = False
    End If

    ' Deleting needs an explicit Yes. Any other answer cancels the whole copy, not just the
    ' deletion.
    If (blnFehler) And (CbRapVonDel.Checked) Then
      If MsgBox("Sollen alle Leistungen von " & CmbVonMit.Text & " der Rapport-Nr. " & CType(UneVonRapNr.Value, String) & " definitiv gelöscht werden?", MsgBoxStyle.YesNo, "SIEMI") <> MsgBoxResult.Yes Then
        blnFehler = False
        MsgBox("Kopiervorgang abgebrochen!", MsgBoxStyle.Critical, "SIEMI")
      End If
    End If

    Return blnFehler

  End Function

#End Region

#Region " entering of numeric editors "

  Private Sub On_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneVonRapNr.Enter, UneNachRapNr.Enter, UneJahr.Enter, UneTage.Enter
    ' Called late-bound on the sender, so any control wired to this handler must offer SelectAll.
    sender.selectall()
  End Sub

  ''' <summary>
  ''' Also handles CmbVonMit.Leave and CmbNachMit.Leave, alongside their own Leave handlers, which
  ''' set the same value.
  ''' </summary>
  Private Sub On_leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UneVonRapNr.Leave, UneNachRapNr.Leave, UneJahr.Leave, UneTage.Leave, CbRapVonDel.Leave, CmbVonMit.Leave, CmbNachMit.Leave
    Me.intLastField = sender.tabindex
  End Sub


  Private Sub CmbVonMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.Leave
    ' An empty box falls back to the first employee in the list. Text that matches no list entry
    ' only raises a message and is left as typed.
    If CmbVonMit.Text Is "" Then
      If CmbVonMit.Items.Count > 0 Then
        MsgBox("Bitte von Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
        CmbVonMit.SelectedIndex = 0
      End If
    ElseIf CmbVonMit.SelectedIndex < 0 Then
      MsgBox("Von Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
    Else
      ' Replaces the typed text with the selected item's DisplayText so the box shows the list
      ' spelling.
      CmbVonMit.Text = CmbVonMit.Items.Item(CmbVonMit.SelectedIndex).DisplayText
      CmbVonMit.Refresh()
    End If
    Me.intLastField = sender.tabindex
  End Sub

  Private Sub CmbNachMit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbNachMit.Leave
    If CmbNachMit.Text Is "" Then
      If CmbNachMit.Items.Count > 0 Then
        MsgBox("Bitte nach Mitarbeiter wählen!", MsgBoxStyle.Critical, "SIEMI")
        ' An empty target box takes over the source box's selected index, so the target defaults
        ' to the same employee.
        CmbNachMit.SelectedIndex = CmbVonMit.SelectedIndex
      End If
    ElseIf CmbNachMit.SelectedIndex < 0 Then
      MsgBox("Nach Mitarbeiter nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI")
    Else
      CmbNachMit.Text = CmbNachMit.Items.Item(CmbNachMit.SelectedIndex).DisplayText
      CmbNachMit.Refresh()
    End If
    Me.intLastField = sender.tabindex
  End Sub

  Private Sub On_AfterEnterEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbVonMit.AfterEnterEditMode, CmbNachMit.AfterEnterEditMode
    sender.selectall()
  End Sub

  ''' <summary>
  ''' Text is selected only when the clicked field is not the one last recorded. Example: leaving
  ''' UneJahr with tab index 5 and clicking UneTage with index 7 selects all and stores 7. A second
  ''' click in UneTage then leaves the caret where it was clicked.
  ''' </summary>
  Private Sub On_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UneVonRapNr.MouseClick, UneNachRapNr.MouseClick, UneJahr.MouseClick, UneTage.MouseClick
    If intLastField <> sender.tabindex Then
      sender.selectall()
      Me.intLastField = sender.tabindex
    End If
  End Sub

#End Region

#Region " Close Form "

  Private Sub FrmRapporteKopieren_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Try
      ' Passes the form's caption to the IFormAction found from the MDI parent. Only
      ' NotImplementedException from that call is caught and shown.
      GetMIDParent(Me.MdiParent).MdiFensterDarstellen(Me.Text)
    Catch enotImplemnted As NotImplementedException
      MsgBox(enotImplemnted.Message, MsgBoxStyle.Information, "SIEMI")
    End Try

  End Sub

  ''' <summary>
  ''' Walks up the Parent chain recursively. Whenever a Parent exists, the deeper result overwrites
  ''' this level's match, so only the topmost control of the chain decides the result: that control
  ''' cast to IFormAction, or Nothing.
  ''' </summary>
  Private Function GetMIDParent(ByVal ctrl As Control) As IFormAction
    Dim result As IFormAction = Nothing
    If TypeOf ctrl Is IFormAction Then
      result = CType(ctrl, IFormAction)
    End If
    If Not ctrl.Parent Is Nothing Then
      result = GetMIDParent(ctrl.Parent)
    End If
    Return result
  End Function


#End Region

End Class
