' Saves the bank shown on the form into two tables: dBank, whose rows carry a FirmaId plus
' address, customer and default-flag columns, and mBank, a master row keyed by BankCode.
' DatenSpeichern first runs DatenUeberpruefung, then either updates both tables for an existing
' bank ("Edit") or inserts into mBank, reads back its generated BankCode and inserts the matching
' dBank row ("Neu"). Each path uses one connection, may move the firm's default-bank flag after
' asking the user, and ends by calling Seite1Sperren and clearing strMode. FelderNeu blanks the
' form and zeroes intBankId before a new entry.
Imports System.Data.SqlClient
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
Imports branevo.SIEMI2023.Common.ModuleTools
Imports branevo.SIEMI2023.Common.ModuleVariablen
Imports branevo.SIEMI2023.Common.ModuleReports

Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Partial Public Class FrmBanken

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when validation fails, when the bank code is already taken, or when any
    ''' statement fails. A failed mBank update or default switch does not stop the later steps; it
    ''' only makes the result False. If strMode matches neither branch, nothing is written and True
    ''' comes back.
    ''' </summary>
    Public Function DatenSpeichern() As Boolean

        Dim strSQL As String
        Dim strSQL1 As String
        Dim MsgFrage As String
        ' Taken once, so every UpdatedDate written during this save carries the same time.
        Dim datetime As String = Date.Now
        ' Starts True. Failing secondary statements set it to False and the save carries on, so it
        ' reports whether every step succeeded.
        Dim bolBank As Boolean = True
        ' Becomes True only when the user agrees to replace the current default bank. Only then is
        ' the flag cleared on the previous default's rows.
        Dim bolDefault As Boolean = False
        Dim StandardText As String
        ' BankCode of the bank that held the default until now. It stays 0 when no other flagged
        ' bank is found, and then a checked box sets the flag without any question.
        Dim intBankcodeOld As Integer

        If DatenUeberpruefung() Then
            Cursor.Current = Cursors.AppStarting
            intBankcodeOld = 0
            ' Both conditions are needed. With intBankId at 0, as FelderNeu leaves it, an "Edit"
            ' mode takes neither branch and the function returns True without saving.
            If strMode = "Edit" And intBankId > 0 Then

                ' The code comes from the label, which the "Neu" branch fills with the code
                ' generated in mBank.
                intBankCode = FncInteger(LblBankCode.Text)
                ' Looks for another bank of the same firm using this code. The bank's own row is
                ' excluded by its BankId.
                strSQL1 = "SELECT BankId, BankCode from dBank where BankCode = @BankCode1 "
                strSQL1 = strSQL1 & " AND FirmaId = @FirmaId1 "
                strSQL1 = strSQL1 & " AND BankId <> @BankId1 "

                Dim myConnection1 As New SqlConnection
                Dim myCommand As New SqlCommand
                Dim myCommandSelect As New SqlCommand

                myConnection1.ConnectionString = myConnectionString
                myConnection1.Open()
                myCommandSelect.Connection = myConnection1
                myCommandSelect.CommandText = strSQL1
                myCommandSelect.Parameters.Add("@FirmaId1", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                myCommandSelect.Parameters.Add("@BankId1", SqlDbType.Int, 4, "BankId").Value = intBankId
                myCommandSelect.Parameters.Add("@BankCode1", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                ' ExecuteScalar yields the first column of the first row, the other bank's BankId.
                ' For example, code 5 already held by BankId 12 while editing BankId 7 gives 12 >
                ' 0 and the save is refused. With no matching row the check does not fire.
                If myCommandSelect.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Bank-Nr. bereits vorhanden!", MsgBoxStyle.Exclamation, "SIEMI")
                    myCommandSelect.Dispose()
                    myConnection1.Close()
                    Return False
                End If
                myCommandSelect.Dispose()

                ' Only a checked default box triggers the search for the firm's current default
                ' bank.
                If CbDefault.Checked Then
                    strSQL1 = "SELECT BankId, BankCode, BankNummer from dBank where BankFlag = 1"
                    strSQL1 = strSQL1 & " AND FirmaId = @FirmaId2 "
                    strSQL1 = strSQL1 & " AND BankId <> @BankId2 "

                    myCommandSelect.Connection = myConnection1
                    myCommandSelect.CommandText = strSQL1
                    myCommandSelect.Parameters.Add("@FirmaId2", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommandSelect.Parameters.Add("@BankId2", SqlDbType.Int, 4, "BankId").Value = intBankId
                    Dim SqlReaderCodesCheck As SqlDataReader = myCommandSelect.ExecuteReader
                    If SqlReaderCodesCheck.HasRows Then
                        ' Each other flagged bank gets its own question. With several,
                        ' intBankcodeOld keeps the code of the last one answered Yes. Any No
                        ' unchecks the box, so the update below writes BankFlag 0.
                        While SqlReaderCodesCheck.Read
                            ' Column 1 is the other bank's BankCode and column 2 its BankNummer;
                            ' both are shown in the question.
                            StandardText = SqlReaderCodesCheck.GetInt32(1) & " '" & SqlReaderCodesCheck.GetString(2) & "'"
                            MsgFrage = "Zur Zeit ist die Bank-Nr. " & StandardText & " als Standard gesetzt!" & Chr(13)
                            MsgFrage = MsgFrage & "Soll die Bank-Nr. '" & LblBankCode.Text & " '" & TxtBankNummer.Text & "' als neue Standard-Bank verwendet werden?"
                            If MsgBox(MsgFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                bolDefault = True
                                intBankcodeOld = SqlReaderCodesCheck.GetInt32(1)
                            Else
                                CbDefault.Checked = False
                            End If
                        End While
                    End If
                    myCommandSelect.Dispose()
                    SqlReaderCodesCheck.Close()
                End If

                ' Updates the dBank row by BankId. Datei is always reset to an empty string here.
                strSQL = "UPDATE dBank" & " Set BankCode = @BankCode3,"
                strSQL = strSQL & " BankNummer = @BankNummer3,"
                strSQL = strSQL & " Datei = '',"
                strSQL = strSQL & " Bank = @Bank3,"
                strSQL = strSQL & " IBAN = @IBAN3,"
                strSQL = strSQL & " ESR = @ESR3,"
                strSQL = strSQL & " ESR1 = @ESR1_3,"
                strSQL = strSQL & " Konto = @Konto3,"
                strSQL = strSQL & " BankPLZ = @BankPLZ3,"
                strSQL = strSQL & " BankOrt = @BankOrt3,"
                strSQL = strSQL & " KundenName = @KundenName3,"
                strSQL = strSQL & " KundenStrasse = @KundenStrasse3,"
                strSQL = strSQL & " KundenHausnummer = @KundenHausnummer3,"
                strSQL = strSQL & " KundenPLZ = @KundenPLZ3,"
                strSQL = strSQL & " KundenOrt = @KundenOrt3,"
                strSQL = strSQL & " UID = @UID3,"
                ' The flag becomes 1 when the box is still checked and either the user accepted
                ' the switch or no other default existed (intBankcodeOld = 0). An unchecked box,
                ' including one unchecked by a No answer above, writes 0.
                If CbDefault.Checked Then
                    If bolDefault Or intBankcodeOld = 0 Then
                        strSQL = strSQL & " BankFlag = 1,"
                    Else
                        strSQL = strSQL & " BankFlag = 0,"
                    End If
                Else
                    strSQL = strSQL & " BankFlag = 0,"
                End If
                strSQL = strSQL & " UpdatedBy = @UpdatedBy3," '' globale Variable gUserid In Login festlegen
                strSQL = strSQL & " UpdatedDate = @UpdatedDate3"
                strSQL = strSQL & " Where BankId = @BankId3"
                ' A failure here closes the connection, resets the cursor and returns False before
                ' mBank or any other bank's flag is touched.
                Try
                    myCommand.Connection = myConnection1
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@BankCode3", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                    myCommand.Parameters.Add("@BankNummer3", SqlDbType.VarChar, 20, "BankNummer").Value = FncText(TxtBankNummer.Text)
                    myCommand.Parameters.Add("@Bank3", SqlDbType.VarChar, 50, "Bank").Value = FncText(TxtBank.Text)
                    myCommand.Parameters.Add("@IBAN3", SqlDbType.VarChar, 42, "IBAN").Value = TxtIBAN.Text
                    myCommand.Parameters.Add("@ESR3", SqlDbType.VarChar, 20, "ESR").Value = FncText(TxtESR.Text)
                    myCommand.Parameters.Add("@ESR1_3", SqlDbType.VarChar, 20, "ESR1").Value = FncText(TxtESR1.Text)
                    myCommand.Parameters.Add("@Konto3", SqlDbType.VarChar, 20, "Konto").Value = FncText(TxtKonto.Text)
                    myCommand.Parameters.Add("@BankPLZ3", SqlDbType.VarChar, 10, "BankPLZ").Value = FncText(TxtBankPLZ.Text)
                    myCommand.Parameters.Add("@BankOrt3", SqlDbType.VarChar, 40, "BankOrt").Value = FncText(TxtBankOrt.Text)
                    myCommand.Parameters.Add("@KundenName3", SqlDbType.VarChar, 50, "KundenName").Value = FncText(TxtKundenName.Text)
                    myCommand.Parameters.Add("@KundenStrasse3", SqlDbType.VarChar, 30, "KundenStrasse").Value = FncText(TxtKundenStrasse.Text)
                    myCommand.Parameters.Add("@KundenHausnummer3", SqlDbType.VarChar, 5, "KundenHausnummer").Value = FncText(TxtKundenHausnummer.Text)
                    myCommand.Parameters.Add("@KundenPLZ3", SqlDbType.VarChar, 10, "KundenPLZ").Value = FncText(TxtKundenPLZ.Text)
                    myCommand.Parameters.Add("@KundenOrt3", SqlDbType.VarChar, 40, "KundenOrt").Value = FncText(TxtKundenOrt.Text)
                    myCommand.Parameters.Add("@UID3", SqlDbType.VarChar, 30, "UID").Value = FncText(TxtUID.Text)
                    myCommand.Parameters.Add("@UpdatedBy3", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate3", SqlDbType.DateTime, 8, "UpdatedDate").Value = datetime
                    myCommand.Parameters.Add("@BankId3", SqlDbType.Int, 4, "BankId").Value = intBankId
                    myCommand.ExecuteNonQuery()
                    ' The same command object serves every statement. Parameters are only added,
                    ' never removed, so each statement's names carry their own suffix (3, 4, 5) to
                    ' stay distinct.
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Speichern in dBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    myConnection1.Close()
                    Cursor.Current = Cursors.Default
                    Return False
                End Try

                ' Mirrors the five shared columns into the mBank master row with the same
                ' BankCode. The remaining dBank columns exist only in dBank.
                strSQL = "UPDATE mBank Set BankNummer = @BankNummer4, "
                strSQL = strSQL & " Bank = @Bank4, "
                strSQL = strSQL & " IBAN = @IBAN4, "
                strSQL = strSQL & " ESR = @ESR4, "
                strSQL = strSQL & " Konto = @Konto4 "
                strSQL = strSQL & " Where BankCode = @BankCode4 "
                Try
                    myCommand.Connection = myConnection1
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@BankNummer4", SqlDbType.VarChar, 20, "BankNummer").Value = FncText(TxtBankNummer.Text)
                    myCommand.Parameters.Add("@Bank4", SqlDbType.VarChar, 50, "Bank").Value = FncText(TxtBank.Text)
                    myCommand.Parameters.Add("@IBAN4", SqlDbType.VarChar, 50, "IBAN").Value = TxtIBAN.Text
                    myCommand.Parameters.Add("@ESR4", SqlDbType.VarChar, 50, "ESR").Value = FncText(TxtESR.Text)
                    myCommand.Parameters.Add("@Konto4", SqlDbType.VarChar, 50, "Konto").Value = FncText(TxtKonto.Text)
                    myCommand.Parameters.Add("@FirmaId4", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommand.Parameters.Add("@BankCode4", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                    myCommand.ExecuteNonQuery()
                Catch ex As SqlException
                    MsgBox("Fehler beim Speichern in mBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    bolBank = False
                End Try
                myCommand.Dispose()

                ' Runs only after a Yes above. It clears the flag on the rows with the previous
                ' default's code, so the bank just saved is left as the firm's default.
                If bolDefault Then
                    strSQL = "UPDATE dBank" & " Set "
                    strSQL = strSQL & " BankFlag = 0,"
                    strSQL = strSQL & " UpdatedBy = @Updatedby5, "
                    strSQL = strSQL & " UpdatedDate = @UpdatedDate5 "
                    strSQL = strSQL & " Where BankCode = @BankCode5 "
                    Try
                        myCommand.Connection = myConnection1
                        myCommand.CommandText = strSQL
                        myCommand.Parameters.Add("@Updatedby5", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        myCommand.Parameters.Add("@UpdatedDate5", SqlDbType.DateTime, 8, "UpdatedDate").Value = datetime
                        myCommand.Parameters.Add("@BankCode5", SqlDbType.Int, 4, "BankCode").Value = intBankcodeOld
                        myCommand.ExecuteNonQuery()
                        myCommand.Dispose()
                    Catch ex As SqlException
                        MsgBox("Fehler beim Wechseln der Standardbank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                        bolBank = False
                    End Try
                End If

                ' Seite1Sperren runs only after a save gets this far. The early returns above
                ' leave the page as it was.
                myConnection1.Close()
                myConnection1.Dispose()
                Seite1Sperren()

                ' Clearing the mode means a repeated call saves nothing until a mode is set again.
                strMode = ""

            ElseIf strMode = "Neu" Then

                ' After FelderNeu the label is empty. The value read here is replaced below by the
                ' code that mBank generates.
                intBankCode = FncInteger(LblBankCode.Text)
                ' Unlike the edit check, this one is not limited to a firm. The first column is
                ' the BankCode itself, so a found code such as 7 gives 7 > 0 and the save is
                ' refused.
                strSQL1 = "SELECT BankCode from dBank where BankCode = @BankCode3"
                Dim myConnection1 As New SqlConnection
                Dim myCommand As New SqlCommand
                Dim myCommandSelect As New SqlCommand
                myConnection1.ConnectionString = myConnectionString
                myConnection1.Open()
                myCommandSelect.Connection = myConnection1
                myCommandSelect.CommandText = strSQL1
                myCommandSelect.Parameters.Add("@BankCode3", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                If myCommandSelect.ExecuteScalar > 0 Then
                    Me.Refresh()
                    MsgBox("Bank-Nr. in einer Firma bereits vorhanden!", MsgBoxStyle.Critical, "SIEMI")
                    myCommandSelect.Dispose()
                    myConnection1.Close()
                    Return False
                End If

                ' Same default question as in the edit branch. After FelderNeu intBankId is 0, so
                ' the BankId condition excludes no existing bank.
                If CbDefault.Checked Then
                    strSQL1 = "SELECT BankId, BankCode, BankNummer from dBank where BankFlag = 1"
                    strSQL1 = strSQL1 & " AND FirmaId = @FirmaId3 " '' globale Variable gFirma mitgeben
                    strSQL1 = strSQL1 & " AND BankId <> @BankId3 "
                    myCommandSelect.Connection = myConnection1
                    myCommandSelect.CommandText = strSQL1
                    myCommandSelect.Parameters.Add("@FirmaId3", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommandSelect.Parameters.Add("@BankId3", SqlDbType.Int, 4, "BankId").Value = intBankId
                    Dim SqlReaderCodesCheck As SqlDataReader = myCommandSelect.ExecuteReader
                    If SqlReaderCodesCheck.HasRows Then
                        While SqlReaderCodesCheck.Read
                            StandardText = SqlReaderCodesCheck.GetInt32(1) & " '" & SqlReaderCodesCheck.GetString(2) & "'"
                            MsgFrage = "Zur Zeit ist die Bank-Nr. " & StandardText & " als Standard gesetzt!" & Chr(13)
                            MsgFrage = MsgFrage & "Soll die neue Bank '" & TxtBankNummer.Text & "' als neue Standard-Bank verwendet werden?"
                            If MsgBox(MsgFrage, MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then
                                bolDefault = True
                                intBankcodeOld = SqlReaderCodesCheck.GetInt32(1)
                            Else
                                CbDefault.Checked = False
                            End If
                        End While
                    End If
                    myCommandSelect.Dispose()
                    SqlReaderCodesCheck.Close()
                End If

                ' mBank is written first because its generated BankCode is the key that the dBank
                ' row must carry. Datei starts empty.
                strSQL = "Insert Into mBank (BankNummer, Bank, IBAN, ESR, Konto, Datei)"
                strSQL = strSQL & " Values (@BankNummer0, @Bank0, @IBAN0, @ESR0, @Konto0, @Datei0) "

                Dim myReader As SqlDataReader
                Try
                    myCommand.Connection = myConnection1
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@BankNummer0", SqlDbType.VarChar, 20, "BankNummer").Value = FncText(TxtBankNummer.Text)   '' da mBank code als primary key in diesem Fall kein intbanknummer übergeben!!!!
                    myCommand.Parameters.Add("@Bank0", SqlDbType.VarChar, 50, "Bank").Value = FncText(TxtBank.Text)
                    myCommand.Parameters.Add("@IBAN0", SqlDbType.VarChar, 42, "IBAN").Value = TxtIBAN.Text
                    myCommand.Parameters.Add("@ESR0", SqlDbType.VarChar, 20, "ESR").Value = FncText(TxtESR.Text)
                    myCommand.Parameters.Add("@Konto0", SqlDbType.VarChar, 20, "Konto").Value = FncText(TxtKonto.Text)
                    myCommand.Parameters.Add("@Datei0", SqlDbType.VarChar, 50, "Datei").Value = ""
                    myCommand.ExecuteNonQuery()
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Speichern in mBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    myCommand.Dispose()
                    myConnection1.Close()
                    Return False
                End Try

                ' mBank's BankCode is assigned by the database at insert, so it is read back as the
                ' identity this connection generated last (@@IDENTITY outlasts the insert's own
                ' statement), which is the row just inserted even when another row has the same
                ' BankNummer, Bank, ESR and Konto.
                strSQL = "Select BankCode from mBank where BankNummer = @BankNummer3 AND Bank = @Bank3 AND ESR = @ESR3 AND Konto = @Konto3 AND BankCode = @@IDENTITY"
                Try
                    myCommand.Connection = myConnection1
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@BankNummer3", SqlDbType.VarChar, 20, "BankNummer").Value = FncText(TxtBankNummer.Text)
                    myCommand.Parameters.Add("@Bank3", SqlDbType.VarChar, 50, "Bank").Value = FncText(TxtBank.Text)
                    myCommand.Parameters.Add("@ESR3", SqlDbType.VarChar, 20, "ESR").Value = FncText(TxtESR.Text)
                    myCommand.Parameters.Add("@Konto3", SqlDbType.VarChar, 20, "Konto").Value = FncText(TxtKonto.Text)
                    ' The loop keeps the value of the last row read. A NULL code becomes 0.
                    myReader = myCommand.ExecuteReader
                    While myReader.Read
                        If myReader.IsDBNull(0) Then
                            intBankCode = 0
                        Else
                            intBankCode = myReader.GetInt32(0)
                        End If
                    End While
                    myReader.Close()
                    myCommand.Dispose()
                Catch ex As SqlException
                    MsgBox("Fehler beim Lesen der Bank-Nr. aus mBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    myCommand.Dispose()
                    myConnection1.Close()
                    Return False
                End Try
                ' Shows the generated code. It is used for the duplicate check on a later edit and
                ' for the window title below.
                LblBankCode.Text = intBankCode
                ' The new dBank row is tied to the current firm (gFirma) and to the mBank code
                ' just read back.
                strSQL = "Insert Into dBank (FirmaId,BankCode, BankNummer, Datei, Bank, IBAN, ESR, ESR1, Konto, BankPLZ, BankOrt, KundenName, KundenStrasse, KundenHausnummer, KundenPLZ, KundenOrt, UID, BankFlag, UpdatedBy, UpdatedDate)"
                strSQL = strSQL & " Values (@FirmaId, @BankCode, @BankNummer, @Datei, @Bank, @IBAN, @ESR, @ESR1, @Konto, @BankPLZ, @BankOrt, @KundenName, @KundenStrasse, @KundenHausnummer, @KundenPLZ, @KundenOrt, @UID, @BankFlag, @UpdatedBy, @UpdatedDate) "

                Try
                    myCommand.Connection = myConnection1
                    myCommand.CommandText = strSQL
                    myCommand.Parameters.Add("@FirmaId", SqlDbType.Int, 4, "FirmaId").Value = gFirma
                    myCommand.Parameters.Add("@BankCode", SqlDbType.Int, 4, "BankCode").Value = intBankCode
                    myCommand.Parameters.Add("@BankNummer", SqlDbType.VarChar, 20, "BankNummer").Value = FncText(TxtBankNummer.Text)   '' da dBank code in diesem Fall kein intBank als Wert übergeben!!!!
                    myCommand.Parameters.Add("@Datei", SqlDbType.VarChar, 50, "Datei").Value = ""
                    myCommand.Parameters.Add("@Bank", SqlDbType.VarChar, 50, "Bank").Value = FncText(TxtBank.Text)
                    myCommand.Parameters.Add("@IBAN", SqlDbType.VarChar, 42, "IBAN").Value = TxtIBAN.Text
                    myCommand.Parameters.Add("@ESR", SqlDbType.VarChar, 20, "ESR").Value = FncText(TxtESR.Text)
                    myCommand.Parameters.Add("@ESR1", SqlDbType.VarChar, 20, "ESR1").Value = FncText(TxtESR1.Text)
                    myCommand.Parameters.Add("@Konto", SqlDbType.VarChar, 20, "Konto").Value = FncText(TxtKonto.Text)
                    myCommand.Parameters.Add("@BankPLZ", SqlDbType.VarChar, 10, "BankPLZ").Value = FncText(TxtBankPLZ.Text)
                    myCommand.Parameters.Add("@BankOrt", SqlDbType.VarChar, 40, "BankOrt").Value = FncText(TxtBankOrt.Text)
                    myCommand.Parameters.Add("@KundenName", SqlDbType.VarChar, 50, "KundenName").Value = FncText(TxtKundenName.Text)
                    myCommand.Parameters.Add("@KundenStrasse", SqlDbType.VarChar, 30, "KundenStrasse").Value = FncText(TxtKundenStrasse.Text)
                    myCommand.Parameters.Add("@KundenHausnummer", SqlDbType.VarChar, 5, "KundenHausnummer").Value = FncText(TxtKundenHausnummer.Text)
                    myCommand.Parameters.Add("@KundenPLZ", SqlDbType.VarChar, 10, "KundenPLZ").Value = FncText(TxtKundenPLZ.Text)
                    myCommand.Parameters.Add("@KundenOrt", SqlDbType.VarChar, 40, "KundenOrt").Value = FncText(TxtKundenOrt.Text)
                    myCommand.Parameters.Add("@UID", SqlDbType.VarChar, 30, "UID").Value = FncText(TxtUID.Text)
                    ' Same flag rule as in the edit branch: 1 when the box is still checked and
                    ' either the switch was accepted or no other default existed.
                    If CbDefault.Checked Then
                        If bolDefault Or intBankcodeOld = 0 Then
                            myCommand.Parameters.Add("@BankFlag", SqlDbType.VarChar, 1, "BankFlag").Value = "1"
                        Else
                            myCommand.Parameters.Add("@BankFlag", SqlDbType.VarChar, 1, "BankFlag").Value = "0"
                        End If
                    Else
                        myCommand.Parameters.Add("@BankFlag", SqlDbType.VarChar, 1, "BankFlag").Value = "0"
                    End If
                    myCommand.Parameters.Add("@Updatedby", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                    myCommand.Parameters.Add("@UpdatedDate", SqlDbType.DateTime, 8, "UpdatedDate").Value = datetime
                    myCommand.ExecuteNonQuery()
                    ' The new row's key, so that a change saved next updates this bank.
                    intBankId = BankIdLesen(intBankCode)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                Catch ex As SqlException
                    MsgBox("Fehler beim Speichern in dBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    ' Resetting bolDefault stops the switch below, so when the new row could not
                    ' be written, the old default keeps its flag.
                    bolBank = False
                    bolDefault = False
                End Try
                myCommand.Dispose()

                ' Same switch as in the edit branch. A failure here shows a warning and sets
                ' bolBank to False, so the save reports failure while two banks may carry the
                ' flag.
                If bolDefault Then
                    strSQL = "UPDATE dBank" & " Set "
                    strSQL = strSQL & " BankFlag = 0,"
                    strSQL = strSQL & " UpdatedBy = @Updatedby2, "
                    strSQL = strSQL & " UpdatedDate = @UpdatedDate2 "
                    strSQL = strSQL & " Where BankCode = @BankCode2 "
                    Try
                        myCommand.Connection = myConnection1
                        myCommand.CommandText = strSQL
                        myCommand.Parameters.Add("@Updatedby2", SqlDbType.Int, 4, "UpdatedBy").Value = gUserId
                        myCommand.Parameters.Add("@UpdatedDate2", SqlDbType.DateTime, 8, "UpdatedDate").Value = datetime
                        myCommand.Parameters.Add("@BankCode2", SqlDbType.Int, 4, "BankCode").Value = intBankcodeOld
                        myCommand.ExecuteNonQuery()
                        myCommand.Dispose()
                    Catch ex As SqlException
                        MsgBox("Fehler beim Wechseln der Standardbank: " & ex.Message, MsgBoxStyle.Exclamation, "SIEMI")
                        bolBank = False
                    End Try
                End If

                myConnection1.Close()
                myConnection1.Dispose()
                Seite1Sperren()

                strMode = ""

            End If

            ' Runs after either branch, and also when neither ran. It combines the label
            ' LblBankenNr with the bank code, which after a new save is the generated one.
            Text = "Banken bearbeiten - " & LblBankenNr.Text & " " & LblBankCode.Text

        Else
            ' Validation failed and DatenUeberpruefung has already shown the message, so nothing
            ' is written.
            bolBank = False
        End If

        Cursor.Current = Cursors.Default
        Return bolBank

    End Function

    ''' <summary>
    ''' Only BankNummer and Bank are required, checked in that order. Only the first missing one is
    ''' reported and focused, and a value of nothing but spaces counts as missing. Every other field
    ''' may be empty.
    ''' </summary>
    Private Function DatenUeberpruefung() As Boolean

        Dim functionReturnValue As Boolean = True

        If TxtBankNummer.Text.Trim.Length = 0 Then
            MsgBox("Bitte Fibu-Konto erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            TxtBankNummer.Focus()
            functionReturnValue = False
        ElseIf TxtBank.Text.Trim.Length = 0 Then
            MsgBox("Bitte Bank erfassen!", MsgBoxStyle.Exclamation, "SIEMI")
            TxtBank.Focus()
            functionReturnValue = False
        End If
        Return functionReturnValue

    End Function

    ' ****************************************************************
    ' Felder Neu initialisieren ******
    '  ****************************************************************

    Private Sub FelderNeu()

        ' bolChange is False for the whole clearing run and becomes True only after every field
        ' has been reset.
        bolChange = False
        LblBankCode.Text = ""
        TxtBankNummer.Text = ""
        TxtBank.Text = ""
        TxtIBAN.Text = ""
        TxtESR.Text = ""
        TxtESR1.Text = ""
        TxtKonto.Text = ""
        TxtBankPLZ.Text = ""
        TxtBankOrt.Text = ""
        TxtKundenName.Text = ""
        TxtKundenStrasse.Text = ""
        TxtKundenHausnummer.Text = ""
        TxtKundenPLZ.Text = ""
        TxtKundenOrt.Text = ""
        TxtUID.Text = ""
        CbDefault.Checked = False
        ' A zero id keeps the edit branch of DatenSpeichern from running. In the "Neu" branch it
        ' makes the default-bank search exclude no existing row.
        intBankId = 0
        bolChange = True

        ' The title drops the bank code. DatenSpeichern adds it back after a successful save.
        Me.Text = "Banken bearbeiten"

    End Sub

End Class 'FrmBanken
