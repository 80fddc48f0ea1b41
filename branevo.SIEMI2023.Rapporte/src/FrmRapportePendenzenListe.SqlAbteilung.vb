' Builds the SQL text for the department view of the pending-items list. A fixed SELECT joins each
' item to its type, to staff twice (as recorder and as responsible person), and to its project and
' department. A WHERE clause is then chosen from the department combo and the which-items combo.
' The text is written to the shared SqlString field and also returned. Every branch keeps only
' items with Status '0'.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports branevo.SIEMI2023.Stammdaten
Imports branevo.SIEMI2023.Common.ImportHelper
Imports branevo.SIEMI2023.Common

Partial Public Class FrmRapportePendenzenListe
    Inherits System.Windows.Forms.Form

    ' In diesen Variablen werden verschiedene Parameter gespeichert
    ' von diesen Feldern wird die SQL-Bedingung zusammengebaut


    Private Function SqlStringPendenzenListeAbt() As String
        SqlString = "SELECT L.PendenzenListeId, P.ProjekteCode, P.ProjekteNummer, A.Art, L.Jahr, L.FallNr, M.Kurzzeichen, L.Kommentar, L.DatumEingang, L.DatumErfassung, L.DatumFrist, L.Prioritaet, L.DatumErledigt, L.Monat2, L.Monat1, L.WiederholungAnzMte, L.UpdatedDate, L.DatumNeu, L.AusblendenNachTage, T.AbteilungName, L.ProzentErledigt, L.gelesen, M2.Kurzzeichen, L.FristIntern, L.Dauer "
        ' The inner join drops items with no matching type, while the outer joins leave the staff,
        ' project or department columns null.
        SqlString += " from mPendenzenListe L inner Join mPendenzArten as A on L.PendenzArtenId = A.PendenzArtenId "
        SqlString += " left outer join mMitarbeiter M on L.MitarbeiterId = M.MitarbeiterId "
        SqlString += " Left outer join mMitarbeiter M2 on L.VerantwortlicherId = M2.MitarbeiterId  "
        SqlString += " left outer join mProjekte P on L.ProjekteId = P.ProjekteId "
        SqlString += " left outer join mAbteilung T on L.AbteilungId = T.AbteilungId "

        ' A blank department skips the name filter, and doubled apostrophes keep the name inside
        ' its SQL literal.
        If CmbAbteilung3.Text.Trim.Length > 0 Then
            SqlString += " Where T.AbteilungName = '" & CmbAbteilung3.Text.Trim.Replace("'", "''") & "' "

            If CmbWelchePendenzen3.SelectedIndex = 1 Then
                SqlString += " AND (L.DatumErledigt Is Null "
                ' Open items are shown, and finished items stay visible for AusblendenNachTage
                ' days after DatumErledigt; for example, an item finished on the 10th with 5 days
                ' shows through the 15th.
                SqlString += " OR (L.DatumErledigt Is Not Null AND  '" & Date.Today & "' <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"

            ElseIf CmbWelchePendenzen3.SelectedIndex = 2 Then
                SqlString += " AND (L.DatumErledigt Is Null "
                SqlString += " OR (L.DatumErledigt Is Not Null AND  '" & Date.Today & "' <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"
                ' The deadline must also be null or fall within AnzeigeTageVorher days from today.
                SqlString += " And ((DATEADD (Day, CONVERT(INT, L.AnzeigeTageVorher), '" & Date.Today & "') >= L.DatumFrist) or L.DatumFrist is Null) "
            End If

            SqlString += " AND L.Status = '0'"

        ElseIf CmbWelchePendenzen3.SelectedIndex = 1 Then
            SqlString += " Where (L.DatumErledigt Is Null "
            SqlString += " OR (L.DatumErledigt Is Not Null AND  '" & Date.Today & "' <= (DATEADD(Day, CONVERT(INT, L.AusblendenNachTage) , L.DatumErledigt))))"
            SqlString += " AND L.Status = '0'"

        ElseIf CmbWelchePendenzen3.SelectedIndex = 2 Then
            ' Without a department, this choice shows open items only, with no grace period after
            ' completion.
            SqlString += " Where (L.DatumErledigt Is Null "
            SqlString += " And ((DATEADD (Day, CONVERT(INT, L.AnzeigeTageVorher), '" & Date.Today & "') >= L.DatumFrist) or L.DatumFrist is Null)) "
            SqlString += " AND L.Status = '0'"

        Else
            SqlString += " Where L.Status = '0'"
        End If

        ' This also combines with any department chosen above.
        If gEigeneDaten = True Then
            SqlString += " And T.AbteilungName = '" & Replace(strAbteilungMitarbeiter, "'", "''") & "' "
        End If

        Return SqlString
    End Function

End Class
