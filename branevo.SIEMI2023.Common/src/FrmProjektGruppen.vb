' Lets the user choose project groups for a position-coded string and writes the choice back into
' strPProGru. On load, ProjektGruppenReturn turns the caller's pattern in strPProGru into a quoted
' list of codes. ProjektGruppenLesen uses that list to split the company's rows of
' mProjekteGruppen between LbSelected and LbAll. The buttons and double-clicks move entries
' between the two lists, and OK runs TestMehrfachWahl before ProGruppenZuString rebuilds the
' pattern. Each list entry is a code, a tab and a description, and the code's first two digits
' give its position in the pattern.
Imports System.Data.SqlClient

Public Class FrmProjektGruppen

  Private SqlString As String
  ''' <summary>
  ''' Only BtnOK_Click overwrites it, so after Abort it still holds the value it had when the form
  ''' loaded.
  ''' </summary>
  Public strPProGru As String
  Private MouseIsDown As Boolean = False

  Private Sub FrmProjektGruppen_Load(ByVal sender As Object, ByVal e As EventArgs) _
    Handles MyBase.Load
    Text = gProjektBezeichnungEW & "gruppen wählen"
    ' The lists come from whatever strPProGru holds at load time, so it has to be set before the
    ' form is shown.
    ProjektGruppenLesen(strPProGru)
  End Sub

  ''' <summary>
  ''' Fills both list boxes from the pattern: rows whose code is in the pattern go to LbSelected and
  ''' all other rows of the company go to LbAll.
  ''' </summary>
  Private Sub ProjektGruppenLesen(ByVal strProGru As String)
    Dim mySQLConnection As New SqlConnection
    Dim mySQLCommand As New SqlCommand
    Dim myDataReader As SqlDataReader
    Dim SqlInVal As String = ""
    ' An empty or missing pattern falls back to LeereProjektgruppe(), which is also the starting
    ' point that ProGruppenZuString writes into.
    If strProGru = "" Or strProGru Is Nothing Then
      strProGru = LeereProjektgruppe()
    End If
    If strProGru <> "" Then
      'Vorbereitung:
      SqlInVal = ProjektGruppenReturn(strProGru.Trim)
    End If
    ' A non-empty code list needs two queries, one with In and one with Not In, so every row lands
    ' in exactly one of the two lists.
    If SqlInVal <> "" Then                              'Wenn strPProGru nicht leerer String

      ' Projektgruppen für aktuelles Projekt zunächst lesen:
      SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
      SqlString &= "FirmaID = @FirmaId and Code In (" & SqlInVal & ") Order By Code"
      mySQLConnection.ConnectionString = myConnectionString
      mySQLConnection.Open()
      Try
        mySQLCommand.Connection = mySQLConnection
        mySQLCommand.CommandText = SqlString
        mySQLCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        myDataReader = mySQLCommand.ExecuteReader                 ' DataReader anfordern
        'List-Box leeren:
        LbSelected.Items.Clear()
        Dim EintragsListe As String
        Do While myDataReader.Read()                              ' alle Treffer durchlaufen.
          ' Column index 1 is Code, so each entry starts with the three-character code that
          ' ProGruppenZuString and TestMehrfachWahl later parse.
          EintragsListe = myDataReader.GetString(1)               ' ProjektGruppenId
          EintragsListe &= vbTab
          EintragsListe &= myDataReader.GetString(2)              ' ProjektGruppenBez
          LbSelected.Items.Add(EintragsListe)
        Loop
        myDataReader.Close()
      Catch SqlEx As SqlException                                 ' Fehlerbehandlung bei SQL-Fehler
        MsgBox(SqlEx.Message, MsgBoxStyle.Critical)
      Finally
        mySQLConnection.Close()
      End Try

      ' Projektgruppen lesen, die im aktuellen Projekt nicht enthalten sind:
      SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
      SqlString &= "FirmaID = @FirmaId2 and Code Not In (" & SqlInVal & ") Order By Code"
      mySQLConnection.ConnectionString = myConnectionString
      mySQLConnection.Open()
      Try
        mySQLCommand.Connection = mySQLConnection
        mySQLCommand.CommandText = SqlString
        ' The command object is reused and still carries @FirmaId from the first query, so a
        ' second name keeps the parameter from being declared twice.
        mySQLCommand.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        myDataReader = mySQLCommand.ExecuteReader                 ' DataReader anfordern
        'List-Box leeren:
        LbAll.Items.Clear()
        Dim EintragsListe As String
        Do While myDataReader.Read()                              ' alle Treffer durchlaufen.
          EintragsListe = myDataReader.GetString(1)               ' ProjektGruppenId
          EintragsListe &= vbTab
          EintragsListe &= myDataReader.GetString(2)              ' ProjektGruppenBez
          LbAll.Items.Add(EintragsListe)
        Loop
        myDataReader.Close()
      Catch SqlEx As SqlException                                 ' Fehlerbehandlung bei SQL-Fehler
        MsgBox(SqlEx.Message, MsgBoxStyle.Critical)
      Finally
        mySQLConnection.Close()
      End Try

    Else                                                '  Wenn strPProGru = leerer String
      'Liste leeren:
      LbSelected.Items.Clear()
      'Lesen aller Projekt-Gruppen
      SqlString = "Select ProjekteGruppenId, Code, Beschreibung From mProjekteGruppen Where "
      ' Without a code list, LbSelected stays empty and every group of the company is offered in
      ' LbAll.
      SqlString &= "FirmaID = @FirmaId Order By Code"
      mySQLConnection.ConnectionString = myConnectionString
      mySQLConnection.Open()
      Try
        mySQLCommand.Connection = mySQLConnection                 ' Objekt zu entsprechender Connection erzeugen.
        mySQLCommand.CommandText = SqlString                      ' ... mit SQL-String setzen
        mySQLCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
        myDataReader = mySQLCommand.ExecuteReader                 ' DataReader anfordern
        'List-Box leeren:
        LbAll.Items.Clear()
        Dim EintragsListe As String
        Do While myDataReader.Read()                              ' alle Treffer durchlaufen.
          EintragsListe = myDataReader.GetString(1)               ' ProjektGruppenId
          EintragsListe &= vbTab
          EintragsListe &= myDataReader.GetString(2)              ' ProjektGruppenBez
          LbAll.Items.Add(EintragsListe)
        Loop
        myDataReader.Close()
      Catch SqlEx As SqlException                                 ' Fehlerbehandlung bei SQL-Fehler
        MsgBox(SqlEx.Message, MsgBoxStyle.Critical)
      Finally
        mySQLConnection.Close()
      End Try

    End If                                              ' Ende, Wenn strPProGru nicht leerer String
  End Sub

  ''' <summary>
  ''' Builds the SQL In list from the pattern: each character that is not "." becomes a code made of
  ''' its 1-based position as two digits plus the character itself.
  ''' </summary>
  Private Function ProjektGruppenReturn(ByVal ProjektGruppen As String) As String
    ' Wandelt einen ProjektGruppenString (vorgegeben) in einen Projekt-Gruppen-Strings für die Liste (Return)
    ' Return = "'01', '02', '03', ... "
    Dim Eingabe As String = ProjektGruppen       ' ProjektGruppenString, der nicht mehr verändert wird
    Dim CharAkt As String
    Dim c As Integer
    Dim ProGruStr As String = ""
    Dim ProGruListenstring As String = ""

    For c = 0 To Eingabe.Length - 1                                 ' Durchlaufen bis Endes des ProjektGruppenStrings
      ' Right then Left picks the single character at index c.
      CharAkt = Strings.Right(Eingabe, Eingabe.Length - c)          ' String ab Char. c+1 bis Ende in CharAkt schreiben
      CharAkt = Strings.Left(CharAkt, 1)                            ' Vom linken Teilstring nur einzelnes Zeichen wählen
      If CharAkt <> "." Then
        ' Adding 100 forces three digits so that Right keeps two; for c = 2 and "B", Right("103",
        ' 2) gives "03" and the code is "03B".
        ProGruStr = Strings.Right((c + 1 + 100), 2) & CharAkt       ' Ergänze führende 0 wie bei Code-Erzeugung
        ' Single quotes inside the code are doubled so they stay inside the SQL literal.
        ProGruListenstring &= "'" & ProGruStr.Replace("'", "''") & "', "
      End If
    Next
    If ProGruListenstring.Trim <> "" Then
      ' For "A.B" the list is "'01A', '03B', "; Trim removes the trailing space and Left drops the
      ' final comma, giving "'01A', '03B'".
      ProjektGruppenReturn = Strings.Left(ProGruListenstring.Trim, Strings.Len(ProGruListenstring.Trim) - 1)
    Else
      ProjektGruppenReturn = ""
    End If

  End Function

  ''' <summary>
  ''' Moves the selected entries of LbAll to LbSelected.
  ''' </summary>
  Private Sub BtnSelOne_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BtnSelOne.Click
    If LbAll.SelectedIndices.Count > 0 And LbAll.SelectedItems.Count > 0 Then
      Dim ObjArr(LbAll.SelectedIndices.Count - 1) As Object
      ' The selection is copied first because removing items from LbAll changes SelectedItems
      ' while it is being walked.
      LbAll.SelectedItems.CopyTo(ObjArr, 0)
      Dim Obj2 As Object
      For Each objAkt As Object In ObjArr
        Obj2 = objAkt
        If Not Obj2 = Nothing Then
          LbSelected.Items.Add(Obj2)
          LbAll.Items.Remove(Obj2)
          ' Keeps LbSelected ordered by code after each addition.
          LbSelected.Sorted = True
        End If
      Next
    End If
  End Sub

  Private Sub BtnDelOne_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BtnDelOne.Click
    If LbSelected.SelectedIndices.Count > 0 And LbSelected.SelectedItems.Count > 0 Then
      Dim ObjArr(LbSelected.SelectedIndices.Count - 1) As Object
      LbSelected.SelectedItems.CopyTo(ObjArr, 0)
      Dim Obj2 As Object
      For Each objAkt As Object In ObjArr
        Obj2 = objAkt
        If Not Obj2 = Nothing Then
          LbAll.Items.Add(Obj2)
          LbSelected.Items.Remove(Obj2)
          LbAll.Sorted = True
        End If
      Next
    End If
  End Sub

  Private Sub BtnDelAll_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BtnDelAll.Click
    ' An empty string makes ProjektGruppenLesen start from LeereProjektgruppe() instead of
    ' strPProGru, which discards every move made in this dialog.
    ProjektGruppenLesen("")
  End Sub

  Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BtnQuit.Click
    ' Leaves strPProGru unchanged.
    DialogResult = DialogResult.Abort
    Close()
  End Sub

  Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) _
       Handles BtnOK.Click
    ' Umwandeln Liste in String:
    If TestMehrfachWahl() = False Then
      ' The pattern is rebuilt only when no position is chosen twice.
      strPProGru = ProGruppenZuString()
      DialogResult = DialogResult.OK
      Close()
    Else
      ' With a duplicate position, the dialog stays open so the user can correct the selection.
      DialogResult = Windows.Forms.DialogResult.None
    End If
  End Sub

  ''' <summary>
  ''' Writes the letter of each selected entry into a copy of the empty pattern at the position
  ''' given by the entry's first two digits.
  ''' </summary>
  Private Function ProGruppenZuString() As String
    Dim ProGruString As String = LeereProjektgruppe()
    Dim intPos As Integer = 0
    Dim NeuName As String = ""
    For X As Integer = 0 To LbSelected.Items.Count - 1
      If Not LbSelected.Items(X) = "" Then
        ' The two leading digits convert implicitly to an Integer, so "03B" gives 3.
        intPos = Strings.Left(LbSelected.Items(X), 2)           ' Mit welcher Zahl beginnt der Stamm?
        NeuName = Strings.Mid(LbSelected.Items(X), 3, 1)        ' Projektgruppe einsetzen
        ' For "03B" this keeps the first 2 characters, inserts "B" and appends the last 37; the
        ' result has 2 + 1 + 37 = 40 characters when the pattern has 40.
        ProGruString = Strings.Left(ProGruString, intPos - 1) & NeuName & Strings.Right(ProGruString, 40 - intPos)
      End If
    Next
    Return ProGruString
  End Function

  Private Sub LbAll_MouseDown( _
        ByVal sender As Object, ByVal e As MouseEventArgs) _
                Handles LbAll.MouseDown
    MouseIsDown = True
  End Sub

  Private Sub LbSelected_MouseDown( _
        ByVal sender As Object, ByVal e As MouseEventArgs) _
                Handles LbSelected.MouseDown
    MouseIsDown = True
  End Sub

  Private Sub LbAll_MouseUp( _
        ByVal sender As Object, ByVal e As MouseEventArgs) _
                Handles LbAll.MouseUp
    MouseIsDown = False
  End Sub

  Private Sub LbSelected_MouseUp( _
        ByVal sender As Object, ByVal e As MouseEventArgs) _
                Handles LbSelected.MouseUp
    MouseIsDown = False
  End Sub

  ''' <summary>
  ''' Two entries with the same two-digit prefix would write to the same position in
  ''' ProGruppenZuString, so any such pair blocks OK.
  ''' </summary>
  Private Function TestMehrfachWahl() As Boolean
    ' Rückgabe: True, wenn ein Element mehrfach in LbSelected vorkommt.
    ' Rückgabe: False, wenn kein Element mehrfach in LbSelected vorkommt.
    TestMehrfachWahl = False
    Dim a, b, Anzahl As Integer
    Dim SuchBuchstabe As String
    Anzahl = LbSelected.Items.Count

    ' Gehe Liste der gewählten Projekt-Gruppen für Stelle a durch
    For a = 0 To Anzahl - 1
      SuchBuchstabe = Strings.Left(LbSelected.Items(a), 2)  ' Suche erstes Element von LbSelected
      For b = 0 To Anzahl - 1                               ' Prüfe alle folgenden Elemente auf gleichen Eintrag
        ' Only pairs with b > a are compared, so each pair is reported once; three entries at one
        ' position give three messages.
        If b > a Then                                       ' Prüfe nur ab Position a
          If Strings.Left(LbSelected.Items(b), 2) = SuchBuchstabe Then
            MsgBox("Die Stelle '" & SuchBuchstabe & "' wurde mehrfach ausgewählt!", MsgBoxStyle.Exclamation, "SIEMI")
            ' This also keeps the dialog open when it is called from BtnOK_Click.
            DialogResult = Windows.Forms.DialogResult.None
            TestMehrfachWahl = True
          End If
        End If
      Next
    Next
  End Function

  ''' <summary>
  ''' A double-click behaves like the single-move buttons, using the current selection of that list.
  ''' </summary>
  Private Sub LbAll_DoubleClick(sender As Object, e As EventArgs) Handles LbAll.DoubleClick
    BtnSelOne_Click(sender, e)
  End Sub

  Private Sub LbSelected_DoubleClick(sender As Object, e As EventArgs) Handles LbSelected.DoubleClick
    BtnDelOne_Click(sender, e)
  End Sub


  Private Sub FrmProjektGruppen_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
  End Sub

  Private Sub BtnSelAll_Click(sender As Object, e As EventArgs) Handles BtnSelAll.Click

    System.Windows.Forms.Cursor.Current = Cursors.AppStarting
    ' Entries are appended without a duplicate check, so several letters for one position can end
    ' up selected until TestMehrfachWahl rejects them on OK.
    For i = 0 To LbAll.Items.Count - 1
      LbSelected.Items.Add(LbAll.Items(i))
    Next
    LbAll.Items.Clear()
    System.Windows.Forms.Cursor.Current = Cursors.Default
  End Sub

  Private Sub FrmProjektGruppen_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested
    ' The help topic is the form's Name plus ".htm" inside HilfeDatei.
    Dim strHtmlDatei As String = Me.Name & ".htm"
    Help.ShowHelp(Me.Parent, HilfeDatei, HelpNavigator.Topic, strHtmlDatei)
  End Sub

End Class
