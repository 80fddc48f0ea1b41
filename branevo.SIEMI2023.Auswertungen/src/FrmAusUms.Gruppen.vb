' Converts the address and project group list boxes of the form between their displayed entries
' and fixed-width group strings, and builds group captions for the output. AdressGruppenLesen
' fills LbAdressgruppen from mAdressenGruppen for the current firm. The Anzeige functions turn
' list entries into a caption. The ZuString functions write each entry's one-character value into
' a blank group string at the position given by the entry's first two digits. The two list boxes
' are the shared state, so the converters and captions only reflect what was loaded into them
' beforehand.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Diagnostics.Eventing
Imports branevo.SIEMI2023.Common
Imports Infragistics.Win.UltraWinEditors

Partial Public Class FrmAusUms
    Inherits System.Windows.Forms.Form


#Region "Projektgruppen - Allgemeine Unterprogramme zur Verarbeitung der Projektgruppen in String-Form"

    ''' <summary>
    ''' Starts from the blank project group string. For each list entry it reads the first two
    ''' characters as a 1-based position and the third character as the value to place there. The
    ''' splice keeps Left(pos-1) and Right(40-pos). For a 40-character string and the entry "05X",
    ''' characters 1 to 4 are kept, X goes to position 5, and the last 35 are kept, so the length
    ''' stays 40.
    ''' </summary>
    Private Function ProjektGruppenZuString() As String

        '------------------------------------------------------------------------
        '---   Projektgruppen der Listbox als String zurückgeben
        '------------------------------------------------------------------------

        Dim i As Integer                                                'Zählvariable
        Dim intGruppenlaenge As Integer                                 'Länge einer eingelesenen Projektgruppe
        Dim strProjektgruppen As String                                 'Rückgabestring
        Dim strEinzelGruppe As String                                   'Einzelgruppe der Listbox

        strProjektgruppen = ModuleTools.LeereProjektgruppe()
        intGruppenlaenge = 0
        strEinzelGruppe = ""

        With Me.LbProjektGruppen
            For i = 0 To (.Items.Count - 1)
                If Not .Items(i) = "" Then
                    intGruppenlaenge = CInt(Strings.Left(.Items(i), 2))             'Länge einer Gruppen-ID
                    strEinzelGruppe = Mid(CStr(.Items(i)), 3, 1)                    'Wert der Projektgruppe an dieser Position
                End If

                'wieder zurück in den Projektgruppenstring eintragen
                strProjektgruppen = Strings.Left(strProjektgruppen, intGruppenlaenge - 1) & strEinzelGruppe & Strings.Right(strProjektgruppen, 40 - intGruppenlaenge)
            Next i
        End With
        ProjektGruppenZuString = strProjektgruppen

    End Function

    ''' <summary>
    ''' Works like ProjektGruppenZuString, but on LbAdressgruppen and the blank address group
    ''' string, with 60 in place of 40 in the right-hand part. For example, the entry "12A" keeps 11
    ''' characters, inserts A and keeps the last 48, giving 60 characters.
    ''' </summary>
    Private Function AdressGruppenZuString() As String

        '------------------------------------------------------------------------
        '---   Adressgruppen der Listbox als String zurückgeben
        '------------------------------------------------------------------------

        Dim i As Integer                                                'Zählvariable
        Dim intGruppenlaenge As Integer                                 'Länge einer eingelesenen Projektgruppe
        Dim strProjektgruppen As String                                 'Rückgabestring
        Dim strEinzelGruppe As String                                   'Einzelgruppe der Listbox

        strProjektgruppen = ModuleTools.LeereAdressgruppe()
        intGruppenlaenge = 0
        strEinzelGruppe = ""

        With Me.LbAdressgruppen
            For i = 0 To (.Items.Count - 1)
                If Not .Items(i) = "" Then
                    intGruppenlaenge = CInt(Strings.Left(.Items(i), 2))             'Länge einer Gruppen-ID
                    strEinzelGruppe = Mid(CStr(.Items(i)), 3, 1)                    'Wert der Projektgruppe an dieser Position
                End If

                'wieder zurück in den Projektgruppenstring eintragen
                strProjektgruppen = Strings.Left(strProjektgruppen, intGruppenlaenge - 1) & strEinzelGruppe & Strings.Right(strProjektgruppen, 60 - intGruppenlaenge)
            Next i
        End With
        AdressGruppenZuString = strProjektgruppen

    End Function

#End Region

#Region "Mandanten-Projektgruppen lesen und eintragen"

    ''' <summary>
    ''' Replaces the contents of LbAdressgruppen with the address groups coded in strAdressGruppen.
    ''' An empty argument is first replaced by the blank address group string, and
    ''' ProjektGruppenReturn turns the trimmed string into the text used inside the SQL IN list.
    ''' </summary>
    Private Sub AdressGruppenLesen(ByVal strAdressGruppen As String)

        '------------------------------------------------------------------------
        '---    Adressgruppen lesen in LbAdressgruppen
        '------------------------------------------------------------------------

        Dim sqlConnect As New SqlConnection
        Dim sqlCmd As New SqlCommand
        Dim sqlReader As SqlDataReader
        Dim strSql As String
        Dim strGroupInList As String
        Dim strGroup As String

        strGroup = ""
        If strAdressGruppen = "" Then strAdressGruppen = LeereAdressgruppe()
        If strAdressGruppen <> "" Then
            strGroup = ProjektGruppenReturn(strAdressGruppen.Trim)
        End If

        ' When ProjektGruppenReturn yields an empty string, no query runs and the list is simply
        ' emptied.
        If Not strGroup = "" Then       'zu lesen vorhanden

            strSql = "Select AdressenGruppenId, Code, Beschreibung From mAdressenGruppen Where "
            ' The firm is bound as a parameter while the group codes are inserted as text, and
            ' ordering by Code sets the order of the list entries.
            strSql = strSql & "FirmaID = @FirmaID and Code In (" & strGroup & ") Order By Code"

            sqlConnect.ConnectionString = myConnectionString
            ' The connection is opened outside the Try, so a failure to open is not caught here
            ' and reaches the caller.
            sqlConnect.Open()
            Try

                sqlCmd.Connection = sqlConnect
                sqlCmd.CommandText = strSql
                sqlCmd.Parameters.AddWithValue("@FirmaID", gFirma)
                sqlReader = sqlCmd.ExecuteReader

                ' The list is cleared only after ExecuteReader has succeeded, so a SqlException
                ' from the query leaves the previous entries in place.
                Me.LbAdressgruppen.Items.Clear()
                Do While (sqlReader.Read())
                    ' Each entry is the code, a tab and the description, and the Anzeige functions
                    ' drop the first four characters of this text.
                    strGroupInList = sqlReader.GetString(1)     ''Adressengruppe mit führenden Nullen
                    strGroupInList = strGroupInList & vbTab & sqlReader.GetString(2) ''Description Adressengruppe
                    Me.LbAdressgruppen.Items.Add(strGroupInList)
                Loop
                sqlReader.Close()

            Catch objException As SqlException
                MsgBox(objException.Message)
            Finally
                sqlCmd.Dispose()                          'SQL-Ojekt freigeben
                sqlConnect.Close()
            End Try
        Else    'Keine Adressgruppen
            Me.LbAdressgruppen.Items.Clear()                    'Alle Einträge löschen
        End If

        ' Repeated after the If so the command and connection are also released on the branch that
        ' never opened them.
        sqlCmd.Dispose()                          'SQL-Ojekt freigeben
        sqlConnect.Close()
    End Sub

    ''' <summary>
    ''' Returns an empty string when the list has no entries. Otherwise it joins the text from the
    ''' fifth character onward of each entry with " / " after the label. For example, "001" &amp;
    ''' vbTab &amp; "Bau" and "002" &amp; vbTab &amp; "Handel" give "Adressgruppe(n): Bau / Handel".
    ''' </summary>
    Private Function AdressGruppenAnzeige() As String

        '------------------------------------------------------------------------
        '--- Adressgruppen-String für die Ausgabe erzeugen
        '-------------------------------------------------------------------------

        Dim Anzeige As String = ""

        If Me.LbAdressgruppen.Items.Count > 0 Then          'mindestens eine Adressgruppe
            With Me.LbAdressgruppen
                Dim strPGroup As String
                Dim i As Integer

                For i = 0 To (.Items.Count - 1)
                    strPGroup = .Items(i)                               'Adressgruppe holen
                    ' The current length decides whether the label is still needed, so it appears
                    ' once, before the first group.
                    If Anzeige.Length > 0 Then
                        Anzeige = Anzeige & " / " & Mid(strPGroup, 5, strPGroup.Length - 4)
                    Else
                        Anzeige = Anzeige & "Adressgruppe(n): " & Mid(strPGroup, 5, strPGroup.Length - 4)
                    End If
                Next
            End With
        End If

        AdressGruppenAnzeige = Anzeige
    End Function

    ''' <summary>
    ''' Same as AdressGruppenAnzeige, but for LbProjektGruppen and with the label Projektgruppe(n).
    ''' </summary>
    Private Function ProjektGruppenAnzeige() As String

        '------------------------------------------------------------------------
        '--- Projektgruppen-String für die Ausgabe erzeugen
        '-------------------------------------------------------------------------

        Dim Anzeige As String = ""

        If Me.LbProjektGruppen.Items.Count > 0 Then          'mindestens eine Projektgruppe
            With Me.LbProjektGruppen
                Dim strPGroup As String
                Dim i As Integer

                For i = 0 To (.Items.Count - 1)
                    strPGroup = .Items(i)                               'Projektgruppe holen
                    If Anzeige.Length > 0 Then
                        Anzeige = Anzeige & " / " & Mid(strPGroup, 5, strPGroup.Length - 4)
                    Else
                        Anzeige = Anzeige & "Projektgruppe(n): " & Mid(strPGroup, 5, strPGroup.Length - 4)
                    End If
                Next
            End With
        End If

        ProjektGruppenAnzeige = Anzeige
    End Function

#End Region

    ''' <summary>
    ''' Closes the form; this handler does no saving or checks of its own.
    ''' </summary>
    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

End Class
